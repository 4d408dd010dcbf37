''' <summary>
''' Builds the snow-load chapter of a calculation note and draws snow loads on roofs and frames onto
''' a Graphics surface. GenereNdCNeige writes the note in a fixed order: headers, cover page,
''' parameters, load cases with per-frame tables, an optional table of contents, then legal text.
''' Load values come from the calculation routines (CalculChargesNeige, CalculMajorationNeige,
''' CalculChargesNeige_AcroterePignon, ActionNeigeSurPortique), which read the module-level
''' MyBatiment; the writers and drawing routines only format or scale those results. Localized
''' labels live in the shared Bloc dictionary, which InitialiseBlocNDC must fill before any writer
''' or DrawActionsNeigePortique looks a label up. Each table pairs a header writer with a row writer
''' that take the same column widths and total width.
''' </summary>
Module Mod_NoteCalculNeige
    ''' <summary>
    ''' Row height given to InitLigneTableauNdC for every body row of the tables below.
    ''' </summary>
    Private Const HLIGNETABLE As Single = 1.4
    ''' <summary>
    ''' Header row height. Every Entete routine writes two rows at this height: a symbol row that
    ''' carries the top rule, then a unit row that carries the bottom rule.
    ''' </summary>
    Private Const HLIGNEENTETETABLE As Single = 1.8
    ''' <summary>
    ''' Prefix strings placed in front of note lines and passed unchanged to AddLigneNDC. Changing
    ''' one changes the layout of every line that uses it.
    ''' </summary>
    Private Const TABW2 As String = "\TW2"
    Private Const TABW3 As String = "\TW3"
    Private Const TAB1 As String = "\T50"
    Private Const TABE As String = "\T57="
    Private Const TAB2 As String = "\T60"
    Private Const SP As String = " "
    ''' <summary>
    ''' Localized text keyed by tag, shared by all writers and by the legend in
    ''' DrawActionsNeigePortique. The Dictionary indexer throws KeyNotFoundException for an absent
    ''' key, so every Bloc("...") outside the Try in InitialiseBlocNDC needs its key in the language
    ''' file.
    ''' </summary>
    Private Bloc As Generic.Dictionary(Of String, String) = New Generic.Dictionary(Of String, String)

    ''' <summary>
    ''' Builds the whole snow note. lFrenchNA selects the French national-annex branches of every
    ''' writer, and Langue selects the language file. MyNote and MyBatiment are module-level state
    ''' read here and by every writer, so MyBatiment must already hold the building when this runs.
    ''' </summary>
    Public Sub GenereNdCNeige(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean, ByVal Langue As String)
        MyNote.Clear()
        ' With an empty company the main header is the user alone; otherwise the two are joined,
        ' e.g. company "X" and user "Y" give "X - Y". Trim makes a company of blanks count as
        ' empty. The second header follows the same rule with project and building ID.
        If MyBatiment.InfoSociete.Trim = "" Then MyNote.EntetePrincipal = MyBatiment.InfoUtilisateur Else MyNote.EntetePrincipal = MyBatiment.InfoSociete & " - " & MyBatiment.InfoUtilisateur
        If MyBatiment.InfoProjet.Trim = "" Then MyNote.EnteteSecond = MyBatiment.InfoBatimentID Else MyNote.EnteteSecond = MyBatiment.InfoProjet & " - " & MyBatiment.InfoBatimentID

        ' Must run before the first Bloc lookup, because the cover-page labels just below read
        ' from it.
        InitialiseBlocNDC(Langue)
        ' Cover-page grid: column 0 holds the localized label and column 1 the matching building
        ' value, one row per item.
        MyNote.EtiquetteLigne(0, 0) = Bloc("USER")
        MyNote.EtiquetteLigne(1, 0) = Bloc("SOCIETE")
        MyNote.EtiquetteLigne(2, 0) = Bloc("PROJET")
        MyNote.EtiquetteLigne(3, 0) = Bloc("BUILDING")
        MyNote.EtiquetteLigne(4, 0) = Bloc("COMMENT")
        MyNote.EtiquetteLigne(5, 0) = Bloc("FILE")
        MyNote.EtiquetteLigne(0, 1) = MyBatiment.InfoUtilisateur
        MyNote.EtiquetteLigne(1, 1) = MyBatiment.InfoSociete
        MyNote.EtiquetteLigne(2, 1) = MyBatiment.InfoProjet
        MyNote.EtiquetteLigne(3, 1) = MyBatiment.InfoBatimentID
        MyNote.EtiquetteLigne(4, 1) = MyBatiment.InfoCommentaire
        MyNote.EtiquetteLigne(5, 1) = MyBatiment.FileName

        MyNote.lPageGarde = False
        EditionPageDeGarde(True, Bloc("TITLES"), MyBatiment)

        ' The page break ends the cover page so the body starts on a fresh page; ReInit runs
        ' between cover and body.
        SautePageNdC()

        MyNote.ReInit()
        EditeNdCNeigeParametres(MyNeige, lFrenchNA)

        EditeCasChargeNeige(MyNeige, lFrenchNA)

        ' GetTitles fills the title, type and page arrays and returns their count in IndTable. A
        ' table of contents is built only when the note already runs past two pages, and it is
        ' appended after the body on a new page.
        Dim IndTable As Integer = Nothing
        If MyNote.NombrePages > 2 Then
            Dim TitleTable(-1) As String
            Dim TypeTable(-1) As Integer, IndPToc(-1) As Integer
            MyNote.GetTitles(TitleTable, TypeTable, IndPToc, IndTable)

            SautePageNdC()
            SauteLigneNdC()
            AddLigneNDC("\L50" & Bloc("TABLEOFCONTENTS").ToUpper)
            SauteLigneNdC()

            ' Each title type gets its own markup, and types other than 1 and 2 take the last
            ' form. The page printed is IndPToc - 1, so a title recorded on page 5 is listed as
            ' "p.4".
            For i As Integer = 0 To IndTable - 1
                If TypeTable(i) = 1 Then
                    AddLigneNDC(TABW2 & "\G" & TitleTable(i) & "\T80p." & IndPToc(i) - 1 & "\g")
                ElseIf TypeTable(i) = 2 Then
                    AddLigneNDC(TABW3 & "\G\I" & TitleTable(i) & "\T80p." & IndPToc(i) - 1 & "\i\g")
                Else
                    AddLigneNDC(TABW3 & "\I" & TitleTable(i) & "\T80p." & IndPToc(i) - 1 & "\i")
                End If
            Next
        End If

        ' Legal text always closes the note, after the table of contents when one was written.
        EditionTextJuridique(Langue)
    End Sub
    ''' <summary>
    ''' Fills Bloc in two passes over the same language file: first section #NDCWARNING for the
    ''' software notice, then #NDCNEIGE. Both passes add into the shared dictionary that every
    ''' writer reads.
    ''' </summary>
    Private Sub InitialiseBlocNDC(ByVal Langue As String)
        Dim LngFile As String = GetNoteLNGFromLangue(Langue)
        ' English defaults are set before the lookups. When a key is missing, the empty Catch
        ' swallows the KeyNotFoundException and the remaining fields keep their defaults. Fields
        ' assigned before the failing key keep their localized values, because the assignments run
        ' in order.
        MyNote.TextCondition = "Software use conditions apply"
        MyNote.TextDeveloppement = "This software has been developed by ELNEVIK in collaboration with PriroNor"
        MyNote.TextSoftware = "Software"


        Dim MyLngF As cls_LinesOfFile = New cls_LinesOfFile(LngFile, "#NDCWARNING")
        MyLngF.CreationBloc(Bloc)
        Try
            MyNote.TextCondition = Bloc("CONDITION")
            MyNote.TextDeveloppement = Bloc("DEVELOPMENT")
            MyNote.TextSoftware = Bloc("SOFTWARE")
        Catch ex As Exception
        End Try

        ' The second section goes into the same dictionary; the writers then read their labels
        ' from Bloc whichever section supplied them.
        MyLngF = New cls_LinesOfFile(LngFile, "#NDCNEIGE")
        MyLngF.CreationBloc(Bloc)

    End Sub

    ''' <summary>
    ''' Writes the parameter section. Snow values are held in N/m² and divided by Z = 1000 to print
    ''' in kN/m², e.g. 4500 prints as 4.5. There are three layouts: French NA with specific data
    ''' (region, altitude, sk given directly), French NA without specific data (sk split into a base
    ''' value and an altitude term), and EN, which prints only sk. Ce and Ct follow in every layout,
    ''' then exceptional-snow lines under rules that differ per branch.
    ''' </summary>
    Private Sub EditeNdCNeigeParametres(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean)
        Dim Z As Double = 1000.0#
        Dim Us As String = "kN/m\+2\="

        ' The parameter section always starts on a fresh page.
        SautePageNdC()

        AddTitreNdC(1, Bloc("PARAMETERS"))
        AddTitreNdC(2, Bloc("BASICPARAMETERS"))

        If lFrenchNA Then
            AddLigneNDC(TABW2 & "\G" & Bloc("FROMFRENCHNA") & "\g")
        Else
            AddLigneNDC(TABW2 & "\G" & Bloc("FROMEN") & "\g")
        End If

        SauteLigneNdC()

        ' SkC is the final characteristic value. SkOr and DS are used only in the French branch
        ' without specific data.
        Dim SkOr As Double, SkC As Double, DS As Double
        If lFrenchNA Then
            SkC = MyNeige.ValeurCaracteristique
            ' With specific data, sk is printed as given, and the exceptional line depends only on
            ' PriseEnCompteChutteExceptionnelle. The later region test is skipped for this case.
            If MyNeige.lSpecificFNA Then
                AddLigneNDC(TABW2 & Bloc("SNOWREGION") & TAB2 & MyNeige.RegionNeige)
                AddLigneNDC(TABW2 & Bloc("ALTITUDE") & TAB1 & "A" & TABE & TAB2 & GetStringInUnit(MyNeige.Altitude, enu_TypeVariable.SansDimension, 4, 0, False) & " m")

                AddLigneNDC(TABW2 & Bloc("SPECIFICDATA"))
                AddLigneNDC(TABW2 & Bloc("SKBRUT") & TAB1 & "s\-k\=" & TABE & TAB2 & GetStringInUnit(SkC / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                If MyNeige.PriseEnCompteChutteExceptionnelle Then
                    AddLigneNDC(TABW2 & Bloc("EXCEPTIONALSL") & TAB1 & "s\-Ad\=" & TABE & TAB2 & GetStringInUnit(MyNeige.ValeurExceptionnelle / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                Else
                    AddLigneNDC(TABW2 & Bloc("NOEXCEPTIONALSL"))
                End If
                SauteLigneNdC()
            Else
                AddLigneNDC(TABW2 & Bloc("SNOWREGION") & TAB2 & MyNeige.RegionNeige)
                AddLigneNDC(TABW2 & Bloc("ALTITUDE") & TAB1 & "A" & TABE & TAB2 & GetStringInUnit(MyNeige.Altitude, enu_TypeVariable.SansDimension, 4, 0, False) & " m")
                ' DeltaVariationAltitude is the altitude part of sk, and the raw value printed
                ' first is SkC minus it. Example: SkC = 5000 and delta = 500 print raw sk 4.5,
                ' delta 0.5 and final sk 5.0 kN/m².
                SkOr = MyNeige.DeltaVariationAltitude
                DS = SkC - SkOr
                AddLigneNDC(TABW2 & Bloc("SKBRUT") & TAB1 & "s\-k\=" & TABE & TAB2 & GetStringInUnit(DS / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                ' At altitude 200 or less, only the NODELTA sentence is written and the final sk
                ' line is omitted. Above 200, both the delta and the final sk are printed.
                If MyNeige.Altitude <= 200.0# Then
                    AddLigneNDC(TABW2 & Bloc("NODELTA"))
                Else
                    ' Subscript index of the delta symbol: "1" for every region except "E", which
                    ' gets "2".
                    Dim sK As String = "1"
                    If MyNeige.RegionNeige = "E" Then sK = "2"
                    AddLigneNDC(TABW2 & Bloc("DELTA") & TAB1 & "\SD\ss\-" & sK & "\=" & TABE & TAB2 & GetStringInUnit(SkOr / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                    AddLigneNDC(TABW2 & Bloc("SK") & TAB1 & "s\-k\=" & TABE & TAB2 & GetStringInUnit(SkC / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                End If
            End If
        Else
            ' EN branch: a single sk line taken straight from ValeurCaracteristique.
            AddLigneNDC(TABW2 & Bloc("SKBRUT") & TAB1 & "s\-k\=" & TABE & TAB2 & GetStringInUnit(MyNeige.ValeurCaracteristique / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
        End If

        ' Ce and Ct are printed in every branch as plain coefficients, without the /1000 scaling
        ' applied to loads.
        AddLigneNDC(TABW2 & Bloc("EXPOSURECOEF") & TAB1 & "C\-e\=" & TABE & TAB2 & GetStringInUnit(MyNeige.CoefCe, enu_TypeVariable.SansDimension, 4, 2, False))
        AddLigneNDC(TABW2 & Bloc("THERMALCOEF") & TAB1 & "C\-t\=" & TABE & TAB2 & GetStringInUnit(MyNeige.CoefCt, enu_TypeVariable.SansDimension, 4, 2, False))
        If lFrenchNA Then
            If Not MyNeige.lSpecificFNA Then
                ' French NA without specific data: regions A1, C1 and E get the no-exceptional
                ' sentence, and every other region prints ValeurExceptionnelle. The specific-data
                ' case already wrote its exceptional line above, so nothing is added for it here.
                Select Case MyNeige.RegionNeige
                    Case "A1", "C1", "E"
                        AddLigneNDC(TABW2 & Bloc("NOEXCEPTIONALSL"))
                    Case Else
                        AddLigneNDC(TABW2 & Bloc("EXCEPTIONALSL") & TAB1 & "s\-Ad\=" & TABE & TAB2 & GetStringInUnit(MyNeige.ValeurExceptionnelle / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
                End Select

            End If
        Else
            ' EN with exceptional fall: prints its coefficient CoefESL and then the resulting
            ' exceptional value.
            If MyNeige.PriseEnCompteChutteExceptionnelle Then
                AddLigneNDC(TABW2 & Bloc("COEFEXCEPTIONAL") & TAB1 & "C\-esl\=" & TABE & TAB2 & GetStringInUnit(MyNeige.CoefESL, enu_TypeVariable.SansDimension, 4, 2, False))
                AddLigneNDC(TABW2 & Bloc("EXCEPTIONALSL") & TAB1 & "s\-Ad\=" & TABE & TAB2 & GetStringInUnit(MyNeige.ValeurExceptionnelle / Z, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Us)
            End If

            ' The no-exceptional sentence appears only when neither exceptional fall nor
            ' exceptional accumulation is taken into account. With exceptional accumulation alone,
            ' nothing is printed here.
            If Not MyNeige.PriseEnCompteChutteExceptionnelle AndAlso Not MyNeige.PriseEnCompteAccumulationExceptionnelle Then
                AddLigneNDC(TABW2 & Bloc("NOEXCEPTIONALSL"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Allocates the two per-slope load arrays, one list per slope, with two slopes per bay (slopes
    ''' 2i and 2i+1 of bay i, as everywhere in this module). Both arrays are ByRef, so the caller's
    ''' arrays are replaced. For nbTravees = 3 each gets indices 0 to 5 holding empty lists; for
    ''' nbTravees = 0 the bounds 0 To -1 give empty arrays.
    ''' </summary>
    Public Sub InitialiseChargesPoutres(ByVal MyBuilding As Cls_Batiment, ByRef LoadB As Generic.List(Of struc_ChargeRepartie)(), ByRef LoadBAc As Generic.List(Of struc_ChargeRepartie)())

        ReDim LoadB(0 To 2 * MyBuilding.nbTravees - 1)
        ReDim LoadBAc(0 To 2 * MyBuilding.nbTravees - 1)

        For i As Integer = 0 To 2 * MyBuilding.nbTravees - 1

            LoadB(i) = New Generic.List(Of struc_ChargeRepartie)
            LoadBAc(i) = New Generic.List(Of struc_ChargeRepartie)
        Next

    End Sub

    ''' <summary>
    ''' For frame IndPortique, builds a piecewise-linear load per slope by merging the base roof
    ''' load with the extra loads from CalculMajorationNeige, then scales it to a line load on the
    ''' frame. DemiLG and DemiLD come back ByRef from LongueursInfluencePortique, and their sum is
    ''' the width this frame carries. Each LoadB(jV) must already exist (see
    ''' InitialiseChargesPoutres), because it is cleared here, not created.
    ''' </summary>
    Public Sub OldActionNeigeSurPortique(ByVal IndPortique As Integer, ByVal AnglesV() As Double, ByVal LongueursV() As Double, ByVal ChargesT As Generic.List(Of struc_ChargeRepartieToiture), ByVal ChargesTMaj As Generic.List(Of struc_ChargeRepartie), ByVal IndVLoad As Generic.List(Of Integer), ByVal IndLGlobal() As Integer, ByRef LoadB As Generic.List(Of struc_ChargeRepartie)(), ByRef DemiLG As Double, ByRef DemiLD As Double)
        MyBatiment.LongueursInfluencePortique(IndPortique, DemiLG, DemiLD)

        For jV As Integer = 0 To 2 * MyBatiment.nbTravees - 1
            ' LoadV starts as a single segment covering the whole slope. iV is its live length and
            ' grows by one at each split.
            Dim LoadV(0 To 0) As struc_ChargeRepartie, iV As Integer = 1
            ' Slope lengths are horizontal; dividing by |cos| gives the length along the slope,
            ' e.g. 10 m at 30° gives 10 / 0.866 = 11.55 m. Extra-load positions are converted the
            ' same way below, so all positions share one axis.
            Dim CosA As Double = Math.Cos(AnglesV(jV) * Math.PI / 180)

            LoadV(0).Pos1 = 0.0#
            LoadV(0).Pos2 = LongueursV(jV) / Math.Abs(CosA)
            ' Only the first base charge of the slope seeds the segment; the slope's other base
            ' charges are not merged here.
            LoadV(0).q1 = ChargesT(jV).Charges(0).q1
            LoadV(0).q2 = ChargesT(jV).Charges(0).q2

            For ic As Integer = 0 To ChargesTMaj.Count - 1
                If IndVLoad(ic) = jV Then
                    ' The extra load that IndLGlobal marks for this slope is added to every
                    ' existing segment, with no splitting.
                    If IndLGlobal(jV) = ic Then
                        For i As Integer = 0 To iV - 1
                            LoadV(i).q1 = LoadV(i).q1 + ChargesTMaj(ic).q1
                            LoadV(i).q2 = LoadV(i).q2 + ChargesTMaj(ic).q2
                        Next
                    Else
                        ' A partial extra load from P1 to P2 needs segment boundaries at both
                        ' ends. The code finds the segments holding P1 and P2, splits each one
                        ' unless the point is already a boundary (within 0.01), then adds the load
                        ' on every segment in between.
                        Dim lInsert As Boolean = False, iInsert As Integer = 0
                        Dim P1 As Double = ChargesTMaj(ic).Pos1 / Math.Abs(CosA)
                        Dim P2 As Double = ChargesTMaj(ic).Pos2 / Math.Abs(CosA)
                        Dim Ip1 As Integer, lStartInsert As Boolean, Ip2 As Integer, lEndInsert As Boolean

                        ' Start search: finds the segment with Pos1 - 0.01 <= P1 < Pos2. A P1
                        ' within 0.01 of that segment's start reuses the existing boundary, so no
                        ' split is needed.
                        While iInsert <= iV - 1 AndAlso Not lInsert
                            If P1 < LoadV(iInsert).Pos2 AndAlso P1 >= LoadV(iInsert).Pos1 - 0.01 Then
                                lInsert = True
                                Ip1 = iInsert
                                If Math.Abs(LoadV(iInsert).Pos1 - P1) < 0.01 Then
                                    lStartInsert = False
                                Else
                                    lStartInsert = True
                                End If
                            Else
                                iInsert = iInsert + 1
                            End If
                        End While

                        ' The end search resumes at the start segment, because P2 cannot lie
                        ' before P1. It takes the first segment with Pos1 < P2 <= Pos2 + 0.01, and
                        ' an end within 0.01 of Pos2 needs no split.
                        lInsert = False
                        ' Recherche de l'indice où insérer la fin de charge 
                        While iInsert <= iV - 1 AndAlso Not lInsert
                            If P2 > LoadV(iInsert).Pos1 AndAlso P2 <= LoadV(iInsert).Pos2 + 0.01 Then
                                lInsert = True
                                Ip2 = iInsert
                                If Math.Abs(LoadV(iInsert).Pos2 - P2) < 0.01 Then
                                    lEndInsert = False
                                Else
                                    lEndInsert = True
                                End If
                            Else
                                iInsert = iInsert + 1
                            End If
                        End While

                        ' Split at P1: the array grows by one and the entries after Ip1 shift
                        ' right, walking down so none is overwritten. The new segment Ip1+1 runs
                        ' from P1 to the old end, starting at the value interpolated at P1, and
                        ' segment Ip1 is cut to end at P1. Both indices then move up one. Example:
                        ' one segment 0–10 m with P1 = 4 and P2 = 7 becomes 0–4 and 4–10, with Ip1
                        ' = Ip2 = 1.
                        If lStartInsert Then
                            iV = iV + 1
                            ReDim Preserve LoadV(0 To iV - 1)
                            For i As Integer = iV - 1 To Ip1 + 2 Step -1
                                LoadV(i) = LoadV(i - 1)
                            Next
                            Dim QInter As Double = InterpoleLineaire(LoadV(Ip1).q1, LoadV(Ip1).q2, LoadV(Ip1).Pos1, LoadV(Ip1).Pos2, P1)
                            LoadV(Ip1 + 1).Pos1 = P1
                            LoadV(Ip1 + 1).Pos2 = LoadV(Ip1).Pos2
                            LoadV(Ip1 + 1).q2 = LoadV(Ip1).q2
                            LoadV(Ip1 + 1).q1 = QInter

                            LoadV(Ip1).Pos2 = P1
                            LoadV(Ip1).q2 = QInter
                            Ip1 = Ip1 + 1
                            Ip2 = Ip2 + 1
                        End If
                        ' Same split at P2 inside segment Ip2. Continuing the example, 4–10
                        ' becomes 4–7 and 7–10, so only segment 1 (4–7) lies between Ip1 and Ip2.
                        If lEndInsert Then
                            iV = iV + 1
                            ReDim Preserve LoadV(0 To iV - 1)
                            For i As Integer = iV - 1 To Ip2 + 2 Step -1
                                LoadV(i) = LoadV(i - 1)
                            Next
                            Dim QInter As Double = InterpoleLineaire(LoadV(Ip2).q1, LoadV(Ip2).q2, LoadV(Ip2).Pos1, LoadV(Ip2).Pos2, P2)
                            LoadV(Ip2 + 1).Pos1 = P2
                            LoadV(Ip2 + 1).Pos2 = LoadV(Ip2).Pos2
                            LoadV(Ip2 + 1).q1 = QInter
                            LoadV(Ip2 + 1).q2 = LoadV(Ip2).q2

                            LoadV(Ip2).Pos2 = P2
                            LoadV(Ip2).q2 = QInter
                        End If
                        ' The extra load is added at both ends of each segment by interpolating
                        ' its own q1→q2 line over P1..P2. A trapezoidal extra load therefore stays
                        ' linear across several segments.
                        For i As Integer = Ip1 To Ip2
                            LoadV(i).q1 = LoadV(i).q1 + InterpoleLineaire(ChargesTMaj(ic).q1, ChargesTMaj(ic).q2, P1, P2, LoadV(i).Pos1)
                            LoadV(i).q2 = LoadV(i).q2 + InterpoleLineaire(ChargesTMaj(ic).q1, ChargesTMaj(ic).q2, P1, P2, LoadV(i).Pos2)
                        Next

                    End If
                End If
            Next
            ' The slope's previous result is discarded; each call rebuilds it from scratch.
            LoadB(jV).Clear()

            For i As Integer = 0 To iV - 1
                ' Multiplying by the influence width turns the surface load into a line load on
                ' the frame: 500 N/m² with DemiLG = DemiLD = 3 m gives 3000 N/m. Orientation
                ' Projetee makes DessineChargeRepartie draw the ordinates vertically.
                LoadV(i).Orientation = enu_OrientationChargesL.Projetee
                LoadV(i).q1 = LoadV(i).q1 * (DemiLG + DemiLD)
                LoadV(i).q2 = LoadV(i).q2 * (DemiLG + DemiLD)
                LoadB(jV).Add(LoadV(i))
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes one table and one image per frame for a single load case. lNormal chooses normal or
    ''' exceptional snow; iCasDrift is 0 without accumulation and 1 upward for accumulation cases.
    ''' Roof loads are computed once before the frame loop because they do not depend on the frame;
    ''' only ActionNeigeSurPortique runs per frame. TitrePortique and iCasDrift go into the image
    ''' tag.
    ''' </summary>
    Private Sub EditeActionNeigeSurPortique(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean, ByVal lNormal As Boolean, ByVal iCasDrift As Integer, ByVal AnglesV() As Double)
        Dim ChargesT As Generic.List(Of struc_ChargeRepartieToiture)
        Dim LongueursV() As Double = Nothing
        Dim HPort As Double, LPort As Double, DemiL As Double, kRot As Double
        Dim sLoadK As Single, LColonne() As Single, LTotal As Single
        Dim IndVLoad As Generic.List(Of Integer), ChargesTMaj As Generic.List(Of struc_ChargeRepartie), IndLGlobal() As Integer
        Dim LoadB() As Generic.List(Of struc_ChargeRepartie), LoadBAc() As Generic.List(Of struc_ChargeRepartie)

        ChargesT = New Generic.List(Of struc_ChargeRepartieToiture)
        IndVLoad = New Generic.List(Of Integer)
        ChargesTMaj = New Generic.List(Of struc_ChargeRepartie)
        IndLGlobal = Nothing
        LoadB = Nothing
        LoadBAc = Nothing
        Dim ChargeTAcIV As Generic.List(Of struc_ChargeRepartieToiture)
        ChargeTAcIV = New Generic.List(Of struc_ChargeRepartieToiture)

        Dim TitrePortique As String = String.Empty
        If lNormal Then
            TitrePortique = "NORMAL"
        Else
            TitrePortique = "EXCEPTIONNEL"
        End If

        MyBatiment.GetLongueurVersants(LongueursV)
        ' kRot is the height-to-width ratio of the frame window widened by DemiL on each side: H =
        ' 8, L = 20 and DemiL = 5 give (8 + 10) / (20 + 10) = 0.6.
        HPort = MyBatiment.Portiques(0).HauteurMax(MyBatiment.HPoteaux, MyBatiment.HAcrotere)
        LPort = MyBatiment.Largeur
        DemiL = dCaracteristique(HPort, LPort)
        kRot = (HPort + 2.0# * DemiL) / (LPort + 2.0# * DemiL)

        ' sLoadK is the image width passed to AddImageNdC, with left argument (100 - 80) / 2 = 10.
        sLoadK = 80.0#
        ' Choix esthétique
        Dim TailleDir As Single = 9
        ' Image height follows the frame's proportions: with kRot = 0.6 it is 80 × 0.6 × 1.05 /
        ' 1.41428… ≈ 35.6, and the Min caps it at 80.
        TailleDir = CType(sLoadK * kRot * 1.05 / 1.4142856597900391, Single)
        TailleDir = Math.Min(TailleDir, 80) ' <- Taille de direction maxi

        ' These calls fill ChargesT (base load per slope), IndVLoad, ChargesTMaj and IndLGlobal
        ' (extra loads, their slopes and the whole-slope entry), and ChargeTAcIV (gable-parapet
        ' loads). ActionNeigeSurPortique combines them per frame.
        CalculChargesNeige(MyBatiment, MyNeige, iCasDrift, lNormal, AnglesV, LongueursV, ChargesT)
        CalculMajorationNeige(MyNeige, lFrenchNA, MyBatiment.nbTravees, MyBatiment.lAcrotere, AnglesV, LongueursV, IndVLoad, ChargesTMaj, IndLGlobal)
        CalculChargesNeige_AcroterePignon(MyBatiment, MyNeige, lFrenchNA, iCasDrift, lNormal, AnglesV, LongueursV, ChargeTAcIV)

        ' Column widths of the frame table. LTotal is their sum, 6 + 4 + 6 × 8 = 58, and is passed
        ' with them to both the header and the rows.
        ReDim LColonne(0 To 7)
        LColonne(0) = 6 : LColonne(1) = 4 : LColonne(2) = 8 : LColonne(3) = 8 : LColonne(4) = 8 : LColonne(5) = 8 : LColonne(6) = 8 : LColonne(7) = 8
        LTotal = 0.0#
        For i As Integer = 0 To LColonne.GetUpperBound(0)
            LTotal = LTotal + LColonne(i)
        Next

        For iPort As Integer = 0 To MyBatiment.nbPortiques - 1

            Dim BetaI As Double = MyBatiment.LongueurParoiAssociee(iPort)
            ' Fills LoadB (general frame loads) and LoadBAc (gable-parapet loads) for frame iPort.
            ' BetaI is the influence length printed just below.
            ActionNeigeSurPortique(MyBatiment, iPort, MyBatiment.nbTravees, BetaI, AnglesV, LongueursV, ChargesT, ChargesTMaj, ChargeTAcIV, IndVLoad, IndLGlobal, LoadB, LoadBAc)

            ' Every frame after the first starts a new page; the first follows the title already
            ' written.
            If iPort >= 1 Then
                SautePageNdC()
            End If

            AddLigneNDC(TABW3 & "\G" & Bloc("PORTALF") & SP & NomPortique(iPort) & "\g")
            AddLigneNDC(TABW3 & Bloc("INFLENGTH") & SP & GetStringInUnit(BetaI, enu_TypeVariable.SansDimension, 3, 2, False) & " m")
            SauteLigneNdC()

            EnteteTableauActionNeigePortique(LColonne, LTotal)

            Dim lhasSpecific As Boolean = False
            Dim DxTot As Double, QTot As Double

            For iV As Integer = 0 To MyBatiment.nbTravees * 2 - 1
                ' Any slope holding a gable-parapet segment triggers the second table after the
                ' image.
                If Not lhasSpecific Then lhasSpecific = LoadBAc(iV).Count > 0
                For i As Integer = 0 To LoadB(iV).Count - 1
                    ' Each segment row shows its length and its resultant, the trapezoid area (q1
                    ' + q2) / 2 × length: q1 = 2000 and q2 = 3000 N/m over 4 m give 10 000 N. Only
                    ' the first row of a slope shows the 1-based slope number, and the last row
                    ' draws the lower rule.
                    DxTot = LoadB(iV)(i).Pos2 - LoadB(iV)(i).Pos1
                    QTot = (LoadB(iV)(i).q1 + LoadB(iV)(i).q2) * DxTot / 2
                    LigneTableauActionNeigePortique(LColonne, LTotal, False, i = LoadB(iV).Count - 1, iV + 1, i = 0, i + 1, LoadB(iV)(i).Pos1, LoadB(iV)(i).Pos2, DxTot, LoadB(iV)(i).q1, LoadB(iV)(i).q2, QTot)
                Next
            Next

            FinTableauNdC()

            ' The image tag is frame index, case title and drift case separated by spaces, e.g. "0
            ' NORMAL 1". The parapet image uses the same tag under SNOWPORTALAC.
            AddImageNdC("SNOWPORTAL", CSng((100 - sLoadK) / 2.0#), sLoadK, TailleDir, True, iPort & SP & TitrePortique & SP & iCasDrift)

            ' The parapet table uses the same layout and row rules as the general one, on its own
            ' page.
            If lhasSpecific Then
                SautePageNdC()
                AddLigneNDC(TABW3 & "\G\I" & Bloc("SUPLOADS") & "\i\g")
                SauteLigneNdC()
                EnteteTableauActionNeigePortique(LColonne, LTotal)
                For iV As Integer = 0 To MyBatiment.nbTravees * 2 - 1
                    For i As Integer = 0 To LoadBAc(iV).Count - 1
                        DxTot = LoadBAc(iV)(i).Pos2 - LoadBAc(iV)(i).Pos1
                        QTot = (LoadBAc(iV)(i).q1 + LoadBAc(iV)(i).q2) * DxTot / 2
                        LigneTableauActionNeigePortique(LColonne, LTotal, False, i = LoadBAc(iV).Count - 1, iV + 1, i = 0, i + 1, LoadBAc(iV)(i).Pos1, LoadBAc(iV)(i).Pos2, DxTot, LoadBAc(iV)(i).q1, LoadBAc(iV)(i).q2, QTot)
                    Next
                Next

                FinTableauNdC()

                AddImageNdC("SNOWPORTALAC", CSng((100 - sLoadK) / 2.0#), sLoadK, TailleDir, True, iPort & SP & TitrePortique & SP & iCasDrift)
            End If


        Next

    End Sub

    ''' <summary>
    ''' One body row of the frame table: eight cells in the widths of LCol. The slope number appears
    ''' only when lEditIV is set, leaving the first cell blank on the other rows of that slope.
    ''' Positions, length and loads are formatted without scaling, so loads print in the units held
    ''' in LoadB.
    ''' </summary>
    Private Sub LigneTableauActionNeigePortique(ByVal LCol() As Single, ByVal LCum As Single, ByVal lTraitSup As Boolean, ByVal lTraitInf As Boolean, ByVal IndVersant As Integer, ByVal lEditIV As Boolean, ByVal indQ As Integer, ByVal X1 As Double, ByVal X2 As Double, ByVal LProj As Double, ByVal Q1 As Double, ByVal Q2 As Double, ByVal QTot As Double)
        InitLigneTableauNdC(8, HLIGNETABLE, LCum, False, lTraitSup, lTraitInf)
        If lEditIV Then
            AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndVersant)
        Else
            AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        End If
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, indQ)
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(X1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(X2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(LProj, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, GetStringInUnit(Q1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, GetStringInUnit(Q2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(7), 4, PositionTexteInCell.Centre, GetStringInUnit(QTot, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Opens a frame table: the TABLEAU 20 line goes into the report before the two header rows.
    ''' The flag order (header, top rule, bottom rule) matches the one the row writers pass.
    ''' </summary>
    Private Sub EnteteTableauActionNeigePortique(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(8, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("VERSANT"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "iQ")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "x\-1\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "x\-2\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "L\-p\=")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "q\-1\=")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "q\-2\=")
        AddCellTableauNdC(LCol(7), 4, PositionTexteInCell.Centre, "Q")

        InitLigneTableauNdC(8, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "(N/m)")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "(N/m)")
        AddCellTableauNdC(LCol(7), 4, PositionTexteInCell.Centre, "(N)")
    End Sub

    ''' <summary>
    ''' Writes the whole load-case chapter. Normal snow comes first: the table without accumulation,
    ''' the low-slope supplements, the image and frame actions for case 0, then each accumulation
    ''' case. Exceptional snow follows only when exceptional fall or exceptional accumulation is
    ''' taken into account. Each non-accumulated load is s = μ1 × Ce × Ct × sk (or × Esl), e.g. μ1 =
    ''' 0.8, Ce = Ct = 1 and sk = 4500 N/m² give 3600 N/m².
    ''' </summary>
    Private Sub EditeCasChargeNeige(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean)
        Dim LColonne() As Single, LTotal As Single
        Dim Lhcarre As Single = 4.6
        ReDim LColonne(0 To 4)
        ' Widths 8 + 8 + 10 + 10 + 10 = 46, matching LTotal below.
        LColonne(0) = 8 : LColonne(1) = 8 : LColonne(2) = 10 : LColonne(3) = 10 : LColonne(4) = 10

        Dim TailleDir As Single = 30
        Dim AnglesV() As Double = Nothing : Dim LongueursV() As Double = Nothing
        Dim CoefCe As Double, CoefCt As Double, SkC As Double, Esl As Double
        Dim ChNA As Double
        MyBatiment.GetLongueurVersants(LongueursV)
        MyBatiment.GetAnglesVersants(AnglesV, Enu_UniteAngle.Degre)
        CoefCe = MyNeige.CoefCe
        CoefCt = MyNeige.CoefCt
        SkC = MyNeige.ValeurCaracteristique
        Esl = MyNeige.ValeurExceptionnelle

        ' Cas normal avec entrecroisement
        SauteLigneNdC()
        AddTitreNdC(1, Bloc("SNOWLOADCASES"))
        AddTitreNdC(2, Bloc("NORMALSNOW"))
        AddTitreNdC(3, Bloc("NOACCUMULATION"))

        LTotal = 46.0#
        EnteteTableNeigeNonAccumulee(LColonne, LTotal)

        Dim IndVLessDirect As String = ""
        Dim ihNef As Integer, iVAbove As Integer, ihNefAbove As Integer
        Dim iVBelow As Integer, ihNefBelow As Integer
        ' Each bay has a lower slope 2i and an upper slope 2i+1. Both rows repeat the bay number,
        ' and the second row closes the bay with the lower rule. μ1 depends on the slope angle and
        ' on whether the building has a parapet.
        For ihNef = 0 To MyBatiment.nbTravees - 1
            iVBelow = 2 * ihNef
            iVAbove = iVBelow + 1

            ' IndVLessDirect is a String, so assigning ihNef + 1 converts it, e.g. to "1" for the
            ' first bay.
            IndVLessDirect = ihNef + 1
            Dim Mu1 As Double = CoefficientNeigeMU_1(AnglesV(iVBelow), MyBatiment.lAcrotere)
            ChNA = Mu1 * CoefCe * CoefCt * SkC
            LigneTableauNeigeNonAccumulee(LColonne, LTotal, IndVLessDirect, iVBelow + 1, AnglesV(iVBelow), Mu1, ChNA, False)

            Mu1 = CoefficientNeigeMU_1(AnglesV(iVAbove), MyBatiment.lAcrotere)
            ChNA = Mu1 * CoefCe * CoefCt * SkC
            LigneTableauNeigeNonAccumulee(LColonne, LTotal, IndVLessDirect, iVAbove + 1, AnglesV(iVAbove), Mu1, ChNA, True)
        Next

        FinTableauNdC()

        ' Writes the low-slope supplements only under the French NA; otherwise the call returns at
        ' once.
        EditeMajorationFaiblePenteNew(MyNeige, lFrenchNA, AnglesV)

        AddImageNdC("NEIGE", 15, 70, TailleDir, True, "NODRIFT")

        ' Keeps the frame-action title off a nearly full page: with nbLignes = 50, 50 + 3.5 + 4.6
        ' = 58.1 exceeds 56 and forces a page break.
        If (MyNote.nbLignes + 3.5 + Lhcarre) > 56.0# Then
            SautePageNdC()
        End If
        AddTitreNdC(3, Bloc("ACTIONNOACC"))
        EditeActionNeigeSurPortique(MyNeige, lFrenchNA, True, 0, AnglesV)

        ' Cas normal avec accumulation : avec entrecroisement
        Dim nbCasAcc As Integer = MyBatiment.NombreCasNeigeAvecAccumulation(True)
        ' NombreCasNeigeAvecAccumulation(True) counts the normal accumulation cases; a count of 0
        ' skips the whole accumulation block.
        Dim lhasAcc As Boolean = (nbCasAcc > 0)
        Dim IndCasLabel() As String = Nothing
        Dim iAcc As Integer

        If lhasAcc Then
            If MyNote.nbLignes + 2.5 > 56.0# * (1.0# - TailleDir / 100.0#) Then
                SautePageNdC()
            End If

            AddTitreNdC(3, Bloc("ACCUMULATION"))

            ' Labels follow the case numbers: case 1 is "(ii)", and case 2, when counted, is
            ' "(iii)".
            ReDim IndCasLabel(0 To nbCasAcc - 1)
            IndCasLabel(0) = "(ii)"
            If nbCasAcc = 2 Then IndCasLabel(1) = "(iii)"

            ' Valleys exist only between bays. Valley k (1-based) lies between slopes 2k−1 and 2k
            ' (0-based), the upper slope of one bay and the lower slope of the next; three bays
            ' give valleys 1 and 2. μ2 uses the mean of the two angles, e.g. 10° and 20° give 15°.
            If MyBatiment.nbTravees > 1 Then
                Dim Lhtable As Single = 3.8
                Dim LColonneNoue(0 To 3) As Single
                LColonneNoue(0) = 8 : LColonneNoue(1) = 10 : LColonneNoue(2) = 10 : LColonneNoue(3) = 10

                Dim LVPenteT As Single = 38.0#

                EnteteTableNeigeAccumuleeMultiNef(LColonneNoue, LVPenteT)
                Dim AlpPente As Double
                Dim SkPente As Double
                Dim iNoue As Integer
                For iVP As Integer = 0 To MyBatiment.nbTravees - 2
                    ' Charge sur le versant amont
                    iVBelow = 2 * iVP + 1
                    ' Charge sur le versant aval
                    iVAbove = iVBelow + 1
                    AlpPente = (AnglesV(iVBelow) + AnglesV(iVAbove)) / 2.0#
                    SkPente = CoefficientNeigeMU_2(AlpPente)
                    ChNA = SkPente * CoefCe * CoefCt * SkC
                    iNoue = iVP + 1
                    LigneTableauNeigeAccumulee(LColonneNoue, LVPenteT, CStr(iNoue), AlpPente, SkPente, ChNA, (iVP = MyBatiment.nbTravees - 2))
                Next
                FinTableauNdC()
            End If

            ' Parapet table. The left row uses slope 0 and the right row the last slope 2n−1; ls
            ' comes from LongueurDriftNeigeAccrotere in normal mode, capped by that slope's
            ' length. μ2 and the load are computed once and reused on both rows, and the printed
            ' μ1 is the fixed 0.8.
            If MyBatiment.lAcrotere Then
                ' Acrotere même toiture 
                Dim LColonneAcro(0 To 4) As Single
                ' Five columns of 9; LTable sums them to 45.
                LColonneAcro(0) = 9 : LColonneAcro(1) = 9 : LColonneAcro(2) = 9 : LColonneAcro(3) = 9 : LColonneAcro(4) = 9

                Dim LTable As Single = 0.0#
                For i As Integer = 0 To LColonneAcro.GetUpperBound(0)
                    LTable = LTable + LColonneAcro(i)
                Next

                EnteteTableNeigeAccumuleeAcrotere(LColonneAcro, LTable)

                Dim ls As Double, Ma1 As Double, Ma2 As Double
                ' Acrotere à gauche du point bas
                ls = LongueurDriftNeigeAccrotere(MyBatiment.HAcrotere, LongueursV(0), True)
                Ma2 = CoefficientNeigeMu2Accrotere(MyNeige, MyBatiment.HAcrotere, SkC, lFrenchNA)
                ChNA = Ma2 * CoefCe * CoefCt * SkC
                LigneTableauNeigeAccumuleeAcrotere(LColonneAcro, LTable, CStr(1), ls, 0.8, Ma2, ChNA, False)

                ' Acrotere à droite du point bas
                ls = LongueurDriftNeigeAccrotere(MyBatiment.HAcrotere, LongueursV(2 * MyBatiment.nbTravees - 1), True)
                LigneTableauNeigeAccumuleeAcrotere(LColonneAcro, LTable, CStr(2), ls, 0.8, Ma2, ChNA, True)

                FinTableauNdC()

            End If
            ' For each accumulation case: pagination against the same 39.2 limit, then a case
            ' label unless the roof is a single flat bay, the drift image tagged "DRIFT n", a
            ' title, and the frame tables with iCasDrift = n.
            For iCAcc As Integer = 1 To nbCasAcc
                ' Pagination
                If MyNote.nbLignes + 1.0# > 56.0# * (1 - TailleDir / 100.0#) Then
                    SautePageNdC()
                End If
                If MyBatiment.nbTravees > 1 OrElse Not MyBatiment.HasToiturePlate Then AddLigneNDC("\TW3\G" & Bloc("CASE") & SP & IndCasLabel(iCAcc - 1) & "\g")
                AddImageNdC("NEIGE", 15, 70, TailleDir, True, "DRIFT " & iCAcc)
                AddTitreNdC(3, Bloc("ACTIONACC") & " (" & Bloc("CASE") & SP & IndCasLabel(iCAcc - 1) & ")")
                EditeActionNeigeSurPortique(MyNeige, lFrenchNA, True, iCAcc, AnglesV)
            Next
        End If

        ' Exceptional chapter. nbCasAcc is recounted with False, so lhasAcc now refers to
        ' exceptional accumulation cases, and both EN blocks below use this count.
        If MyNeige.PriseEnCompteChutteExceptionnelle OrElse MyNeige.PriseEnCompteAccumulationExceptionnelle Then
            ' Test pour la pagination
            nbCasAcc = MyBatiment.NombreCasNeigeAvecAccumulation(False)
            lhasAcc = (nbCasAcc > 0)

            ' The EXCEPTIONALSNOW title needs exceptional fall, or exceptional accumulation with
            ' at least one case.
            If MyNeige.PriseEnCompteChutteExceptionnelle OrElse (MyNeige.PriseEnCompteAccumulationExceptionnelle AndAlso lhasAcc) Then
                ' Cas exceptionnels
                AddTitreNdC(2, Bloc("EXCEPTIONALSNOW"))
            End If
            ' Cas normal avec entrecroisement
            If MyNeige.PriseEnCompteChutteExceptionnelle Then
                ' Same table as for normal snow, with Esl in place of sk: μ1 = 0.8 and Esl = 9000
                ' N/m² (Ce = Ct = 1) give 7200 N/m². Frame actions then run with lNormal = False
                ' and case 0.
                AddTitreNdC(3, Bloc("NOACCUMULATION"))

                LTotal = 46.0#
                EnteteTableNeigeNonAccumulee(LColonne, LTotal)

                IndVLessDirect = ""

                For ihNef = 0 To MyBatiment.nbTravees - 1
                    iVBelow = 2 * ihNef
                    iVAbove = iVBelow + 1

                    IndVLessDirect = ihNef + 1
                    Dim Mu1 As Double = CoefficientNeigeMU_1(AnglesV(iVBelow), MyBatiment.lAcrotere)
                    ChNA = Mu1 * CoefCe * CoefCt * Esl
                    LigneTableauNeigeNonAccumulee(LColonne, LTotal, IndVLessDirect, iVBelow + 1, AnglesV(iVBelow), Mu1, ChNA, False)

                    Mu1 = CoefficientNeigeMU_1(AnglesV(iVAbove), MyBatiment.lAcrotere)
                    ChNA = Mu1 * CoefCe * CoefCt * Esl
                    LigneTableauNeigeNonAccumulee(LColonne, LTotal, IndVLessDirect, iVAbove + 1, AnglesV(iVAbove), Mu1, ChNA, True)
                Next

                FinTableauNdC()

                AddImageNdC("EXCEPTIONELLENEIGE", 15, 70, TailleDir, True, "NODRIFT")
                AddTitreNdC(3, Bloc("ACTIONNOACC"))
                EditeActionNeigeSurPortique(MyNeige, lFrenchNA, False, 0, AnglesV)


            End If

            ' EN only: when accumulation cases exist, lExceptionalAcc is off and exceptional fall
            ' applies, the normal valley layout is repeated with Esl in place of sk. The case
            ' labels come from IndCasLabel as filled in the normal block.
            If Not lFrenchNA Then
                If lhasAcc AndAlso Not MyNeige.lExceptionalAcc AndAlso MyNeige.PriseEnCompteChutteExceptionnelle Then
                    ' Cas anormal avec accumulation et entrecroisement
                    AddTitreNdC(3, Bloc("ACCUMULATION"))
                    If MyBatiment.nbTravees > 1 Then
                        Dim Lhtable As Single = 3.8
                        ' Widths 8 + 3 × 10 = 38, matching LVPenteT.
                        ReDim LColonne(0 To 3)
                        LColonne(0) = 8 : LColonne(1) = 10 : LColonne(2) = 10 : LColonne(3) = 10

                        Dim LVPenteT As Single = 38.0#

                        EnteteTableNeigeAccumuleeMultiNef(LColonne, LVPenteT)
                        Dim AlpPente As Double
                        Dim Sk2Pente As Double
                        Dim iNoue As Integer
                        For iVP As Integer = 0 To MyBatiment.nbTravees - 2
                            ' Charge sur le versant amont
                            iVBelow = 2 * iVP + 1
                            ' Charge sur le versant aval
                            iVAbove = iVBelow + 1
                            AlpPente = (AnglesV(iVBelow) + AnglesV(iVAbove)) / 2.0#
                            Sk2Pente = CoefficientNeigeMU_2(AlpPente)
                            ChNA = Sk2Pente * CoefCe * CoefCt * Esl
                            iNoue = iVP + 1
                            LigneTableauNeigeAccumulee(LColonne, LVPenteT, CStr(iNoue), AlpPente, Sk2Pente, ChNA, (iVP = MyBatiment.nbTravees - 2))
                        Next
                        FinTableauNdC()
                    End If


                    For iCAcc As Integer = 1 To nbCasAcc
                        AddLigneNDC("\TW3\GCas " & IndCasLabel(iCAcc - 1) & "\g")
                        AddImageNdC("EXCEPTIONELLENEIGE", 15, 70, 30, True, "DRIFT " & iCAcc)
                        AddTitreNdC(3, Bloc("ACTIONACC"))
                        EditeActionNeigeSurPortique(MyNeige, lFrenchNA, False, iCAcc, AnglesV)
                    Next

                End If
            End If

            ' EN with lExceptionalAcc: valley and parapet tables use the exceptional-accumulation
            ' formulas, then frame actions follow for each case.
            If Not lFrenchNA Then
                If lhasAcc AndAlso MyNeige.lExceptionalAcc Then
                    ' Cas anormal avec accumulation et entrecroisement
                    AddTitreNdC(3, Bloc("ACCUMULATION"))
                    If MyBatiment.nbTravees > 1 Then
                        Dim Lhtable As Single = 3.8
                        ' Seven columns of 8; LVPenteT sums them to 56.
                        ReDim LColonne(0 To 6)
                        LColonne(0) = 8 : LColonne(1) = 8 : LColonne(2) = 8 : LColonne(3) = 8 : LColonne(4) = 8 : LColonne(5) = 8 : LColonne(6) = 8

                        Dim LVPenteT As Single = 0.0#
                        For i As Integer = 0 To LColonne.GetUpperBound(0)
                            LVPenteT = LVPenteT + LColonne(i)
                        Next

                        EnteteTableNeigeAccumuleeMultiNef_Exceptionnelle(LColonne, LVPenteT)

                        Dim b1 As Double, b2 As Double, b3 As Double, h As Double, Bs As Double, Sk1 As Double
                        Dim AlpPente As Double
                        Dim Sk2Pente As Double
                        For iVP As Integer = 0 To MyBatiment.nbTravees - 2
                            ' Charge sur le versant amont
                            iVBelow = 2 * iVP + 1
                            ' Charge sur le versant aval
                            iVAbove = iVBelow + 1

                            ' b1 is the length on the left of the valley (slope iVBelow), extended
                            ' by the slope before it when both are flat (|angle| ≤ TOITUREPLATE).
                            ' b2 mirrors this on the right with slope iVAbove and the slope after
                            ' it.
                            b1 = LongueursV(iVBelow)
                            If Math.Abs(AnglesV(iVBelow)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(iVBelow - 1)) <= Constants.TOITUREPLATE Then b1 = LongueursV(iVBelow) + LongueursV(iVBelow - 1)

                            b2 = LongueursV(iVAbove)
                            If Math.Abs(AnglesV(iVAbove)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(iVAbove + 1)) <= Constants.TOITUREPLATE Then b2 = LongueursV(iVAbove) + LongueursV(iVAbove + 1)


                            ' When the left ridge is lower, b3 is b1 plus both slopes of the right
                            ' bay (iVAbove and iVAbove+1). Otherwise it is b2 plus both slopes of
                            ' the left bay (iVBelow and iVBelow−1).
                            If MyBatiment.PortiqueGeneral.HFaitage(iVP) < MyBatiment.PortiqueGeneral.HFaitage(iVP + 1) Then
                                b3 = b1 + LongueursV(iVAbove) + LongueursV(iVAbove + 1)
                            Else
                                b3 = b2 + LongueursV(iVBelow) + LongueursV(iVBelow - 1)
                            End If


                            ' Ridge heights are measured above the column top, and h interpolates
                            ' them with weight b1 / (b1 + b2): b1 = 6, b2 = 4, Hfm = 2 and Hfv = 3
                            ' give h = 0.6 × 1 + 2 = 2.6 m.
                            Dim Hfm As Double = MyBatiment.PortiqueGeneral.HFaitage(iVP) - MyBatiment.HPoteaux
                            Dim Hfv As Double = MyBatiment.PortiqueGeneral.HFaitage(iVP + 1) - MyBatiment.HPoteaux

                            h = b1 / (b1 + b2) * (Hfv - Hfm) + Hfm
                            Sk1 = CoefficientNeigeMU_1_AccExceptionnelle(b1, b2, b3, MyNeige.ValeurCaracteristique, h)

                            ' Unlike the other tables, this load is μ1 × sk, with no Ce or Ct
                            ' factor.
                            ChNA = Sk1 * MyNeige.ValeurCaracteristique
                            LigneTableauNeigeAccumulee_Exceptionnelle(LColonne, LVPenteT, CStr(iVP + 1), b1, b2, b3, h, Sk1, ChNA, (iVP = MyBatiment.nbTravees - 2))
                        Next
                        FinTableauNdC()
                    End If

                    If MyBatiment.lAcrotere Then
                        ReDim LColonne(0 To 5)
                        LColonne(0) = 9 : LColonne(1) = 9 : LColonne(2) = 9 : LColonne(3) = 9 : LColonne(4) = 9 : LColonne(5) = 9

                        Dim LTable As Single = 0.0#
                        For i As Integer = 0 To LColonne.GetUpperBound(0)
                            LTable = LTable + LColonne(i)
                        Next

                        EnteteTableNeigeAccumuleeAcrotere_Exceptionnelle(LColonne, LTable)

                        Dim b1 As Double
                        Dim b2 As Double
                        ' Acrotere à gauche du point bas
                        b1 = LongueursV(0) : b2 = LongueursV(0) + LongueursV(1)
                        If Math.Abs(AnglesV(0)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(1)) <= Constants.TOITUREPLATE Then b1 = b2

                        Dim ls As Double = LongueurDriftNeigeAccrotere(MyBatiment.HAcrotere, b1, False)
                        Dim Mu1 As Double = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBatiment.HAcrotere, MyNeige.ValeurCaracteristique, b1, b2)
                        ' The load is again μ1 × sk, without Ce or Ct.
                        ChNA = Mu1 * MyNeige.ValeurCaracteristique
                        LigneTableauNeigeAccumuleeAcrotere_Exceptionnelle(LColonne, LTable, CStr(1), b1, b2, ls, Mu1, ChNA, False)

                        ' The right parapet repeats the rule with the last slope 2n−1 and its
                        ' neighbour 2n−2.
                        b1 = LongueursV(2 * MyBatiment.nbTravees - 1)
                        b2 = LongueursV(2 * MyBatiment.nbTravees - 1) + LongueursV(2 * MyBatiment.nbTravees - 2)
                        If Math.Abs(AnglesV(2 * MyBatiment.nbTravees - 1)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(2 * MyBatiment.nbTravees - 2)) <= Constants.TOITUREPLATE Then b1 = b2

                        ls = LongueurDriftNeigeAccrotere(MyBatiment.HAcrotere, b1, False)
                        Mu1 = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBatiment.HAcrotere, MyNeige.ValeurCaracteristique, b1, b2)
                        ChNA = Mu1 * MyNeige.ValeurCaracteristique
                        LigneTableauNeigeAccumuleeAcrotere_Exceptionnelle(LColonne, LTable, CStr(2), b1, b2, ls, Mu1, ChNA, True)

                        FinTableauNdC()
                    End If

                    For iCAcc As Integer = 1 To nbCasAcc
                        AddImageNdC("EXCEPTIONELLENEIGE", 15, 70, 30, True, "DRIFT " & iCAcc)
                        AddTitreNdC(3, Bloc("ACTIONACC"))
                        EditeActionNeigeSurPortique(MyNeige, lFrenchNA, False, iCAcc, AnglesV)
                    Next
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' French NA only. Marks every slope whose gradient tan(angle) is below 0.03 and prints a table
    ''' of gradient and supplement MajPente03 per slope; unmarked slopes keep 0 in TableCSm. A
    ''' parapet sentence and a valley sentence follow when their conditions hold. The shared heading
    ''' is written once, by whichever part comes first, tracked in lactionMajPf.
    ''' </summary>
    Private Sub EditeMajorationFaiblePenteNew(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean, ByVal AnglesV() As Double)
        If lFrenchNA = False Then Exit Sub
        Dim LcMaj As Double = Nothing, LcMin As Double = Nothing
        Dim LLargMaj As Single = Nothing, LLargMin As Single = Nothing

        Dim IndexNef As Integer
        Dim Idv1 As Integer
        Dim i As Integer
        Dim lmajpf As Boolean = False
        Dim lactionMajPf As Boolean = False
        Dim strChapeau As String = ""
        Dim lhasParapet3 As Boolean
        Dim LColonne() As Single, LTotal As Single
        Dim Verifpara3 As Boolean
        Dim VerifderPf As Boolean

        lhasParapet3 = False

        Dim TablePenteV() As Double = Nothing
        Dim TableCSm() As Double = Nothing

        ReDim LColonne(0 To 3)
        LColonne(0) = 8 : LColonne(1) = 8 : LColonne(2) = 10 : LColonne(3) = 10
        LTotal = 36.0#

        ReDim TablePenteV(0 To 2 * MyBatiment.nbTravees - 1)
        ReDim TableCSm(0 To 2 * MyBatiment.nbTravees - 1)

        ' Gradient from an angle in degrees: 1° gives 0.0175 (below 0.03, marked) and 2° gives
        ' 0.0349 (not marked).
        For i = 0 To 2 * MyBatiment.nbTravees - 1
            TablePenteV(i) = Math.Tan(AnglesV(i) * Math.PI / 180.0#)
        Next

        For i = 0 To 2 * MyBatiment.nbTravees - 1
            If TablePenteV(i) < 0.03 Then
                lmajpf = True
                TableCSm(i) = MyNeige.MajPente03
            End If
        Next

        If lmajpf Then
            lactionMajPf = True
            EditeTitleFaiblePente()
            EnteteTableMajorationGlobaleFaiblePente(LColonne, LTotal)
            ' Rows run per bay, with slopes 2i and 2i+1 numbered from 1; the gradient is printed
            ' as a percentage.
            For IndexNef = 0 To MyBatiment.nbTravees - 1
                Idv1 = 2 * IndexNef
                LigneTableauMajorationFaiblePenteG(LColonne, LTotal, CStr(IndexNef + 1), Idv1 + 1, TablePenteV(Idv1), TableCSm(Idv1), False)
                LigneTableauMajorationFaiblePenteG(LColonne, LTotal, CStr(IndexNef + 1), Idv1 + 2, TablePenteV(Idv1 + 1), TableCSm(Idv1 + 1), True)
            Next
            FinTableauNdC()
            SauteLigneNdC()
        End If

        'Gestion parapet
        If MyBatiment.lAcrotere Then
            ' Parapet sentence: parapet drainage class MoinsQue3 and at least one outer slope
            ' (first or last) with gradient ≥ 0.03. RemplaceDollar puts the supplement, in kN/m²
            ' (MajPente03 / 1000), into the PARAPET3 text.
            Verifpara3 = (MyNeige.PenteParapet = Enu_PenteEcoulementEau.MoinsQue3 And (TablePenteV(0) >= 0.03 Or TablePenteV(2 * MyBatiment.nbTravees - 1) >= 0.03))
            If Verifpara3 Then
                strChapeau = RemplaceDollar(Bloc("PARAPET3"), GetStringInUnit(MyNeige.MajPente03 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")

                If lactionMajPf = False Then
                    lactionMajPf = True
                    EditeTitleFaiblePente()
                End If
                AddLigneNDC("\TW3\T25" & strChapeau)

                lhasParapet3 = True
            End If
        End If

        'Gestion valley
        If MyBatiment.nbTravees > 1 Then
            ' Valley sentence: a multi-bay roof, valley drainage class MoinsQue3 and at least one
            ' inner slope (indices 1 to 2n − 2) with gradient strictly above 0.03. With two bays
            ' the inner slopes are 1 and 2.
            VerifderPf = (MyNeige.PenteNoue = Enu_PenteEcoulementEau.MoinsQue3)
            Dim versantpositif As Boolean = False
            For i = 1 To 2 * MyBatiment.nbTravees - 2
                If TablePenteV(i) > 0.03 Then versantpositif = True
            Next
            VerifderPf = VerifderPf And versantpositif

            If VerifderPf Then
                strChapeau = RemplaceDollar(Bloc("VALLEY3"), GetStringInUnit(MyNeige.MajPente03 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")

                If Not lactionMajPf Then
                    lactionMajPf = True
                    EditeTitleFaiblePente()
                End If
                AddLigneNDC("\TW3\T25" & strChapeau)

                lhasParapet3 = True
            End If
        End If

        ' A blank line closes the block when a parapet or valley sentence was written; the table
        ' already ends with its own blank line.
        If lhasParapet3 Then SauteLigneNdC()

    End Sub

    ''' <summary>
    ''' Heading of the low-slope block: title, reference sentence, then a blank line. Callers guard
    ''' it so it appears once per block.
    ''' </summary>
    Private Sub EditeTitleFaiblePente()
        AddLigneNDC("\TW3\G" & Bloc("LOWSLOPE") & " :\g")
        AddLigneNDC("\TW3\T25" & Bloc("REFLOWSLOPE"))
        SauteLigneNdC()
    End Sub

    ''' <summary>
    ''' Header of the low-slope table, opened with the TABLEAU 25 marker. Widths 8 + 8 + 10 + 10 =
    ''' 36 match the LTotal its caller passes.
    ''' </summary>
    Private Sub EnteteTableMajorationGlobaleFaiblePente(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 25")
        InitLigneTableauNdC(4, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("TRAVEE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("VERSANT"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, Bloc("ANGLE"))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "\SD\ss")

        InitLigneTableauNdC(4, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "(%)")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' A bay's number appears on its first row. The second row (lLastL) leaves the number blank and
    ''' draws the lower rule, so a rule closes each bay. A gradient of 0.02 prints as 2.
    ''' </summary>
    Private Sub LigneTableauMajorationFaiblePenteG(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexNef As String, ByVal IndVersant As Integer, ByVal Pente As Double, ByVal ChargeDeltaS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(4, HLIGNETABLE, LCum, False, False, lLastL)
        If lLastL Then
            AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        Else
            AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexNef)
        End If
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, IndVersant)
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(Pente * 100.0#, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeDeltaS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Low-slope sentences without a table. Drainage class MoinsQue3 selects MajPente03 and
    ''' Entre3Et5 selects MajPente35, printed in kN/m². Any other class leaves strChapeau unchanged,
    ''' and the valley test reuses strChapeau as the parapet test left it. The heading precedes the
    ''' first sentence written; the reference sentence closes the block only when something was
    ''' written.
    ''' </summary>
    Private Sub EditeMajorationFaiblePente(ByVal MyNeige As Cls_Neige, ByVal lFrenchNA As Boolean)
        Dim strChapeau As String
        Dim lhasFaiblePente() As Boolean = Nothing
        Dim versantpositif As Boolean = False
        Dim i As Integer
        Dim VerifderPf As Boolean
        Dim lmajpf As Boolean = False

        strChapeau = ""
        If lFrenchNA Then
            If MyBatiment.lAcrotere Then
                Select Case MyNeige.PenteParapet
                    Case Enu_PenteEcoulementEau.MoinsQue3
                        strChapeau = RemplaceDollar(Bloc("PARAPET3"), GetStringInUnit(MyNeige.MajPente03 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")
                    Case Enu_PenteEcoulementEau.Entre3Et5
                        strChapeau = RemplaceDollar(Bloc("PARAPET3"), GetStringInUnit(MyNeige.MajPente35 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")
                End Select

                If strChapeau <> "" Then
                    lmajpf = True
                    AddLigneNDC("\TW3\G" & Bloc("LOWSLOPE") & " :\g")
                    AddLigneNDC("\TW3\T25" & strChapeau)
                End If
            End If
            If MyBatiment.nbTravees > 1 Then
                Select Case MyNeige.PenteNoue
                    Case Enu_PenteEcoulementEau.MoinsQue3
                        strChapeau = RemplaceDollar(Bloc("VALLEY3"), GetStringInUnit(MyNeige.MajPente03 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")
                    Case Enu_PenteEcoulementEau.Entre3Et5
                        strChapeau = RemplaceDollar(Bloc("VALLEY3"), GetStringInUnit(MyNeige.MajPente35 / 1000.0#, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m\+2\= ")
                End Select
                If strChapeau <> "" Then

                    If lmajpf = False Then
                        AddLigneNDC("\TW3\G" & Bloc("LOWSLOPE") & " :\g")
                        lmajpf = True
                    End If
                    AddLigneNDC("\TW3\T25" & strChapeau)
                End If

            End If

            If lmajpf Then
                AddLigneNDC("\TW3\T25" & Bloc("REFLOWSLOPE"))
            End If

        End If

    End Sub

    ''' <summary>
    ''' One row of the non-accumulated table. Unlike the low-slope table, the bay number is repeated
    ''' on both rows of a bay, and the angle is printed as given, in degrees.
    ''' </summary>
    Private Sub LigneTableauNeigeNonAccumulee(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexNef As String, ByVal IndVersant As Integer, ByVal Angle As Double, ByVal Mu1 As Double, ByVal ChargeS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, lLastL)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexNef)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, IndVersant)
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(Angle, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Header with μ1 and s columns, preceded by the TABLEAU 20 marker.
    ''' </summary>
    Private Sub EnteteTableNeigeNonAccumulee(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("TRAVEE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("VERSANT"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, Bloc("ANGLE"))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "\Sm\s\-1\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "s")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "(°)")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' Valley table header, four columns: valley, mean angle, μ2, s.
    ''' </summary>
    Private Sub EnteteTableNeigeAccumuleeMultiNef(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(4, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("NOUE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("ANGLE"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "\Sm\s\-2\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "s")

        InitLigneTableauNdC(4, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "(°)")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' One valley row; lLastL draws the closing rule after the last valley.
    ''' </summary>
    Private Sub LigneTableauNeigeAccumulee(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexNoue As String, ByVal Angle As Double, ByVal Mu2 As Double, ByVal ChargeS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(4, HLIGNETABLE, LCum, False, False, lLastL)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexNoue)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(Angle, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Header of the exceptional valley table: b1, b2, b3 and h in metres, then μ1 and s.
    ''' </summary>
    Private Sub EnteteTableNeigeAccumuleeMultiNef_Exceptionnelle(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(7, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("NOUE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "b\-1\=")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "b\-2\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "b\-3\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "h")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "\Sm\s\-1\=")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "s")

        InitLigneTableauNdC(7, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' One exceptional valley row; all seven values go through the same formatting call.
    ''' </summary>
    Private Sub LigneTableauNeigeAccumulee_Exceptionnelle(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexNoue As String, ByVal b1 As Double, ByVal b2 As Double, ByVal b3 As Double, ByVal h As Double, ByVal Mu1 As Double, ByVal ChargeS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(7, HLIGNETABLE, LCum, False, False, lLastL)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexNoue)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(b1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(b2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(b3, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(h, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Header of the normal parapet table: ls in metres, then μ1, μ2 and s.
    ''' </summary>
    Private Sub EnteteTableNeigeAccumuleeAcrotere(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("PARAPET"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "l\-s\=")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "\Sm\s\-1\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "\Sm\s\-2\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "s")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' Row 1 is the left parapet, and row 2 is the right one, with lLastL closing the table.
    ''' </summary>
    Private Sub LigneTableauNeigeAccumuleeAcrotere(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexAcrotere As String, ByVal ls As Double, ByVal Mu1 As Double, ByVal Mu2 As Double, ByVal ChargeS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, lLastL)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexAcrotere)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(ls, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Header of the exceptional parapet table: b1, b2 and ls in metres, then μ1 and s.
    ''' </summary>
    Private Sub EnteteTableNeigeAccumuleeAcrotere_Exceptionnelle(ByVal LCol() As Single, ByVal LCum As Single)
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(6, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("PARAPET"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "b\-1\=")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "b\-2\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "l\-s\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "\Sm\s\-1\=")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "s")

        InitLigneTableauNdC(6, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "m")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "(N/m\+2\=)")
    End Sub

    ''' <summary>
    ''' One exceptional parapet row; the caller sets lLastL on the right parapet to close the table.
    ''' </summary>
    Private Sub LigneTableauNeigeAccumuleeAcrotere_Exceptionnelle(ByVal LCol() As Single, ByVal LCum As Single, ByVal IndexAcrotere As String, ByVal b1 As Double, ByVal b2 As Double, ByVal ls As Double, ByVal Mu1 As Double, ByVal ChargeS As Double, ByVal lLastL As Boolean)
        InitLigneTableauNdC(6, HLIGNETABLE, LCum, False, False, lLastL)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, IndexAcrotere)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(b1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(b2, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(ls, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(Mu1, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, GetStringInUnit(ChargeS, enu_TypeVariable.SansDimension, 3, 2, False))
    End Sub

    ''' <summary>
    ''' Draws the gable outline and, above it, the roof snow loads unrolled on a horizontal line.
    ''' Slopes are laid end to end with their base load diagrams, and a second line higher up
    ''' carries the extra loads, each placed at the x offset of its slope. CasDrift 0 means no
    ''' accumulation. The vertical scale ZoomRot maps the largest base load plus the largest extra
    ''' load onto dK.
    ''' </summary>
    Public Sub DrawNeigeToiture(ByVal MyGr As Drawing.Graphics, ByVal CasDrift As Integer, ByVal lNeigeNormale As Boolean, ByVal xLeft As Single, ByVal yTop As Single, ByVal Width As Single, ByVal Height As Single)
        Dim AnglesV() As Double = Nothing
        ' Calcul des charges
        Dim ChargesT As Generic.List(Of struc_ChargeRepartieToiture)
        Dim LongueursV() As Double = Nothing
        Dim ChargeVMaj As Double
        Dim dK As Double, OppV As Double, HMax As Double

        Dim DemiL As Double, lDrift As Boolean, zMaxGlob As Double, qMaxAbsV As Double, iV As Integer, Idv As Integer
        Dim IndVLoad As Generic.List(Of Integer), ChargesTMaj As Generic.List(Of struc_ChargeRepartie), IndLGlobal() As Integer
        Dim ZoomRot As Double

        ChargesT = New Generic.List(Of struc_ChargeRepartieToiture)

        lDrift = (CasDrift <> 0)

        HMax = VentHauteurMax(MyBatiment)

        Dim yZero As Double = 0.0#, xZero As Double = 0.0#
        Dim LPort As Double, HPort As Double
        LPort = MyBatiment.Largeur
        HPort = HMax
        ' DemiL sets the margin and the scale: L = 20 and H = 8 give sqrt(464) / 4 ≈ 5.39, so dK ≈
        ' 3.59. The window spans width L and height H + DemiL from the origin.
        DemiL = System.Math.Sqrt(System.Math.Pow(LPort, 2.0#) + System.Math.Pow(HPort, 2.0#)) / 4.0#
        HPort = HPort + DemiL

        MyBatiment.GetAnglesVersants(AnglesV, Enu_UniteAngle.Degre)
        MyBatiment.GetLongueurVersants(LongueursV)

        Dim AffParam As struc_Affichage
        ' ParametresAffichage receives the world window and the target rectangle; every drawing
        ' call below goes through AffParam.
        ParametresAffichage(AffParam, xZero, yZero, LPort - xZero, HPort - yZero, Width, Height, xLeft, yTop)

        ' The gable outline is drawn first, so the load diagrams overlay it.
        Mod_NoteCalculVent.DrawPignon(MyGr, AffParam, False, MyBatiment)
        CalculChargesNeige(MyBatiment, Frm_MeteoNeigeGeneral.MyNeige, CasDrift, lNeigeNormale, AnglesV, LongueursV, ChargesT)
        IndVLoad = New Generic.List(Of Integer)
        ChargesTMaj = New Generic.List(Of struc_ChargeRepartie)
        IndLGlobal = Nothing
        ' The extra loads use the French NA flag taken from the building's standard setting.
        CalculMajorationNeige(MyBatiment.Neige, MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance, MyBatiment.nbTravees, MyBatiment.lAcrotere, AnglesV, LongueursV, IndVLoad, ChargesTMaj, IndLGlobal)

        zMaxGlob = 0.0#
        dK = DemiL / 1.5
        ' zMaxGlob is the largest absolute base load over all slopes.
        For iV = 0 To ChargesT.Count - 1
            zMaxGlob = Math.Max(zMaxGlob, MaxChargeToitureVersant(ChargesT(iV)))
        Next

        qMaxAbsV = 0.0#
        ' qMaxAbsV is the largest q1 among the extra loads (q2 is not read), or 0 when there are
        ' none.
        If ChargesTMaj.Count > 0 Then
            qMaxAbsV = ChargesTMaj(0).q1
            For iV = 1 To ChargesTMaj.Count - 1
                qMaxAbsV = Math.Max(qMaxAbsV, ChargesTMaj(iV).q1)
            Next
        End If

        ' With no load at all the scale falls back to 1, which avoids a division by zero.
        If zMaxGlob + qMaxAbsV > 0.0# Then
            ZoomRot = dK / (zMaxGlob + qMaxAbsV)
        Else
            ZoomRot = 1.0#
        End If

        Dim yLoad As Double, xVersantG As Double, LPente As Double
        Dim PenForce As Drawing.Pen, PenLine As Drawing.Pen
        Dim MyFont As Drawing.Font
        yLoad = HMax
        xVersantG = 0.0#
        PenForce = New Drawing.Pen(Color.Red, 2.0#)
        PenLine = New Drawing.Pen(Color.Black, 2)
        MyFont = New Drawing.Font("Arial", 8)

        ' The first load line sits above the highest point by 0.1333 × DemiL when extra loads
        ' exist, otherwise by twice that: about 0.72 or 1.44 for DemiL = 5.39.
        If qMaxAbsV > 0.0# Then
            yLoad = yLoad + 0.13333333333333333 * DemiL
        Else
            yLoad = yLoad + 0.26666666666666666 * DemiL
        End If

        ' xVersantG advances by one slope length per entry, so the slopes line up left to right.
        For iV = 0 To ChargesT.Count - 1
            Idv = ChargesT(iV).iVersant
            AddLigne(MyGr, PenLine, xVersantG, yLoad, xVersantG + LongueursV(Idv), yLoad, AffParam)
            For io As Integer = 0 To ChargesT(iV).Charges.Count - 1
                DrawChargesVersant(MyGr, AffParam, PenForce, MyFont, xVersantG, yLoad, ZoomRot, ChargesT(iV).Charges(io))
            Next
            xVersantG = xVersantG + LongueursV(iV)
        Next
        ' Affichage des charges multiples

        yLoad = yLoad + (0.13333333333333333 * DemiL + zMaxGlob * ZoomRot)

        ' The extra-load line is raised by the gap plus the tallest base diagram, zMaxGlob ×
        ' ZoomRot. Each extra load starts at the sum of the slope lengths before its slope, e.g.
        ' slope 2 after two 10 m slopes starts at 20.
        For IndexNef As Integer = 0 To ChargesTMaj.Count - 1
            Dim IndVersant As Integer = IndVLoad(IndexNef)
            xVersantG = 0.0#
            For jV As Integer = 0 To IndVersant - 1
                xVersantG = xVersantG + LongueursV(jV)
            Next

            AddLigne(MyGr, PenLine, xVersantG, yLoad, xVersantG + LongueursV(IndVersant), yLoad, AffParam)

            DrawChargesVersant(MyGr, AffParam, PenForce, MyFont, xVersantG, yLoad, ZoomRot, ChargesTMaj(IndexNef))
        Next
        ' The pens and font are created and disposed here; DrawChargesVersant only borrows them.
        PenForce.Dispose() : PenLine.Dispose() : MyFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one trapezoid: ordinates of height kAff × q at Pos1 and Pos2 above yLoad, plus the
    ''' line joining their tops. A uniform load gets one label centred at half height; otherwise q1
    ''' is labelled left-aligned at the start and q2 right-aligned at the end. Values print
    ''' unscaled, whereas DessineChargeRepartie divides them by 1000.
    ''' </summary>
    Private Sub DrawChargesVersant(ByVal MyGr As Drawing.Graphics, ByVal MyParAff As struc_Affichage, ByVal MyPenL As Drawing.Pen, ByVal MyFont As Drawing.Font, ByVal xVersantG As Double, ByVal yLoad As Double, ByVal kAff As Double, ByVal Charge As struc_ChargeRepartie)
        AddLigne(MyGr, MyPenL, xVersantG + Charge.Pos1, yLoad, xVersantG + Charge.Pos1, yLoad + kAff * Charge.q1, MyParAff)
        AddLigne(MyGr, MyPenL, xVersantG + Charge.Pos2, yLoad, xVersantG + Charge.Pos2, yLoad + kAff * Charge.q2, MyParAff)
        AddLigne(MyGr, MyPenL, xVersantG + Charge.Pos1, yLoad + kAff * Charge.q1, xVersantG + Charge.Pos2, yLoad + kAff * Charge.q2, MyParAff)

        ' The brush takes the pen's colour and is disposed by Using.
        Using MyBrush As New Drawing.SolidBrush(MyPenL.Color)
            If Charge.q1 = Charge.q2 Then
                AddTexte(MyGr, MyBrush, GetStringInUnit(Charge.q1, enu_TypeVariable.SansDimension, 3, 2, False) & " ", MyFont, xVersantG + (Charge.Pos1 + Charge.Pos2) / 2.0#, yLoad + kAff * Charge.q1 / 2.0#, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            Else
                AddTexte(MyGr, MyBrush, GetStringInUnit(Charge.q1, enu_TypeVariable.SansDimension, 3, 2, False) & " ", MyFont, xVersantG + Charge.Pos1, yLoad + kAff * Charge.q1, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                AddTexte(MyGr, MyBrush, GetStringInUnit(Charge.q2, enu_TypeVariable.SansDimension, 3, 2, False) & " ", MyFont, xVersantG + Charge.Pos2, yLoad + kAff * Charge.q2, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns the largest |q1| or |q2| over the slope's charges, or 0 for a slope without charges.
    ''' </summary>
    Private Function MaxChargeToitureVersant(ByVal ChargeV As struc_ChargeRepartieToiture) As Double
        Dim zMaxV As Double
        zMaxV = 0.0#
        For ic As Integer = 0 To ChargeV.Charges.Count - 1
            zMaxV = Math.Max(zMaxV, Math.Abs(ChargeV.Charges(ic).q1))
            zMaxV = Math.Max(zMaxV, Math.Abs(ChargeV.Charges(ic).q2))
        Next
        MaxChargeToitureVersant = zMaxV
    End Function

    ''' <summary>
    ''' Drift length at a parapet. Normal mode: 2 h clamped to 5..15 m (h = 1 gives 5, h = 4 gives
    ''' 8, h = 10 gives 15). Exceptional mode: min(5 h, 15) with no lower bound (h = 1 gives 5).
    ''' Both are then capped by the slope length, e.g. 8 becomes 6 on a 6 m slope.
    ''' </summary>
    Public Function LongueurDriftNeigeAccrotere(ByVal hAccro As Double, ByVal LVersant As Double, ByVal lNormal As Boolean) As Double
        Dim LDrift As Double
        If lNormal Then
            LDrift = 2 * hAccro
            LDrift = Math.Max(LDrift, 5.0#)
            LDrift = Math.Min(LDrift, 15.0#)
        Else
            LDrift = Math.Min(5 * hAccro, 15.0#)
        End If
        LDrift = Math.Min(LDrift, LVersant)
        LongueurDriftNeigeAccrotere = LDrift
    End Function

    ''' <summary>
    ''' μ2 at a parapet is weight density × parapet height / sk, kept between 0.8 and 1.6 (French
    ''' NA) or 2.0. Example: 2000 × 1 / 1000 = 2 gives 1.6 under the French NA and 2.0 otherwise;
    ''' 2000 × 0.2 / 1000 = 0.4 is raised to 0.8. sk = 0 with h &gt; 0 gives infinity, which clamps
    ''' to the upper bound.
    ''' </summary>
    Public Function CoefficientNeigeMu2Accrotere(ByVal MyNeige As Cls_Neige, ByVal hAccro As Double, ByVal sLoadK As Double, ByVal lFrenchNA As Boolean) As Double
        Dim Mu2 As Double
        Mu2 = MyNeige.PoidsVolumique * hAccro / sLoadK
        Mu2 = Math.Max(0.8, Mu2)
        If lFrenchNA Then
            Mu2 = Math.Min(1.6, Mu2)
        Else
            Mu2 = Math.Min(2.0, Mu2)
        End If
        CoefficientNeigeMu2Accrotere = Mu2
    End Function

    ''' <summary>
    ''' The test is strict: Alpha = 5 does not count as low slope.
    ''' </summary>
    Public Function IsFaiblePente(ByVal Alpha As Double) As Boolean
        Return (Alpha < 5.0#)
    End Function

    ''' <summary>
    ''' True only when the building has a parapet and the snow depth (load / weight density) is at
    ''' most the parapet height: 1000 / 2000 = 0.5 ≤ 0.6 gives True. The division runs even without
    ''' a parapet.
    ''' </summary>
    Public Function IsDriftSnowParapet(ByVal MyBat As Cls_Batiment, ByVal SnowLoad As Double) As Boolean
        Dim hLoadV As Double
        Dim lDrift As Boolean
        lDrift = MyBat.lAcrotere
        hLoadV = SnowLoad / MyBat.Neige.PoidsVolumique
        lDrift = lDrift AndAlso (hLoadV <= MyBat.HAcrotere)
        IsDriftSnowParapet = lDrift
    End Function

    ''' <summary>
    ''' Draws one frame with its snow loads for a case. The window is the building width by its
    ''' maximum height, widened by kRot = dCaracteristique on every side. Loads are computed the
    ''' same way as in EditeActionNeigeSurPortique, and lAcroterePignon chooses between the general
    ''' loads (LoadB) and the gable-parapet loads (Lb). Bloc must already be filled for the legend.
    ''' </summary>
    Public Sub DrawActionsNeigePortique(ByVal MyGr As Drawing.Graphics, ByVal xLeft As Single, ByVal yTop As Single, ByVal Width As Single, ByVal Height As Single, ByVal MyNeige As Cls_Neige, ByVal iCasDrift As Integer, ByVal lNormal As Boolean, ByVal iPort As Integer, ByVal lAcroterePignon As Boolean)
        Dim LongueursV() As Double = Nothing, AnglesV() As Double = Nothing
        ' Calcul des charges

        Dim ChargesT As New Generic.List(Of struc_ChargeRepartieToiture)
        Dim IndVLoad As New Generic.List(Of Integer), ChargesTMaj As New Generic.List(Of struc_ChargeRepartie), MajSpeNeigeVent() As Integer = Nothing, ChargeTAcIV As New Generic.List(Of struc_ChargeRepartieToiture)

        Dim kRot As Double
        MyBatiment.GetLongueurVersants(LongueursV)
        MyBatiment.GetAnglesVersants(AnglesV, Enu_UniteAngle.Degre)
        Dim xLeftZero As Double = 0.0#, xRightZero As Double = 0.0#
        Dim yLeftZero As Double = 0.0#, yRightZero As Double
        xRightZero = MyBatiment.Largeur
        yRightZero = Mod_CalculVent.VentHauteurMax(MyBatiment)
        kRot = dCaracteristique(xRightZero, yRightZero)
        xLeftZero = xLeftZero - kRot : xRightZero = xRightZero + kRot
        yLeftZero = yLeftZero - kRot : yRightZero = yRightZero + kRot

        ' ActionNeigeSurPortique receives ready-made lists, one per slope.
        Dim LoadB(0 To 2 * MyBatiment.nbTravees - 1) As Generic.List(Of struc_ChargeRepartie)
        Dim Lb(0 To 2 * MyBatiment.nbTravees - 1) As Generic.List(Of struc_ChargeRepartie)
        For i As Integer = 0 To 2 * MyBatiment.nbTravees - 1
            LoadB(i) = New Generic.List(Of struc_ChargeRepartie)
            Lb(i) = New Generic.List(Of struc_ChargeRepartie)
        Next
        Dim AffParam As struc_Affichage
        ' The window origin sits at (−kRot, −kRot), so the margin surrounds the frame on all
        ' sides.
        ParametresAffichage(AffParam, xLeftZero, yLeftZero, xRightZero - xLeftZero, yRightZero - yLeftZero, Width, Height, xLeft, yTop)

        Dim PenForce As Drawing.Pen, PenLine As Drawing.Pen
        PenForce = New Drawing.Pen(ColorPoteau, 2.0) : PenLine = New Drawing.Pen(ColorPoutre, 2)
        Dim MyFont As New Drawing.Font("Arial", 7)

        Mod_NoteCalculVent.DrawPortique(MyGr, AffParam, iPort, PenForce, PenLine, MyFont, True)

        Mod_CalculNeige.CalculChargesNeige(MyBatiment, MyNeige, iCasDrift, lNormal, AnglesV, LongueursV, ChargesT)
        Mod_CalculNeige.CalculMajorationNeige(MyNeige, MyNeige.IsFrenchNA, MyBatiment.nbTravees, MyBatiment.lAcrotere, AnglesV, LongueursV, IndVLoad, ChargesTMaj, MajSpeNeigeVent)
        Mod_CalculNeige.CalculChargesNeige_AcroterePignon(MyBatiment, MyNeige, MyNeige.IsFrenchNA, iCasDrift, lNormal, AnglesV, LongueursV, ChargeTAcIV)

        Mod_CalculNeige.ActionNeigeSurPortique(MyBatiment, iPort, MyBatiment.nbTravees, MyBatiment.LongueurParoiAssociee(iPort), AnglesV, LongueursV, ChargesT, ChargesTMaj, ChargeTAcIV, IndVLoad, MajSpeNeigeVent, LoadB, Lb)

        If Not lAcroterePignon Then ' cas général
            Dim lPrem1 As Boolean = True, lPremN1 As Boolean = True, MaxF1 As Double, MinF1 As Double, Echelle As Double = 1.0#
            For iV As Integer = 0 To MyBatiment.nbTravees * 2 - 1
                For io As Integer = 0 To LoadB(iV).Count - 1
                    ' MaxF1 and MinF1 start from the first segment met, so an all-negative set
                    ' still gives the right extremes. With no segment both stay 0 and Echelle
                    ' stays 1.
                    If lPrem1 Then MaxF1 = Math.Max(LoadB(iV)(io).q1, LoadB(iV)(io).q2) : lPrem1 = False Else MaxF1 = Math.Max(MaxF1, Math.Max(LoadB(iV)(io).q1, LoadB(iV)(io).q2))
                    If lPremN1 Then MinF1 = Math.Min(LoadB(iV)(io).q1, LoadB(iV)(io).q2) : lPremN1 = False Else MinF1 = Math.Min(MinF1, Math.Min(LoadB(iV)(io).q1, LoadB(iV)(io).q2))
                Next
            Next


            ' Echelle maps the largest |q| onto kRot, so the tallest diagram is as high as the
            ' margin: kRot = 5 and 10 000 N/m give 0.0005 per N/m.
            Dim qMaxGlob As Double = Math.Max(Math.Abs(MaxF1), Math.Abs(MinF1))
            If qMaxGlob > 0.0# Then Echelle = kRot / qMaxGlob


            Dim yf As Double, yfm As Double, xf2 As Double, xf1 As Double, xfm As Double
            yf = MyBatiment.HPoteaux

            Dim PenF As New Drawing.Pen(Color.DarkRed, 1)
            Dim Q As Double
            Dim Xs As Double
            Dim Xc1 As Double = Nothing, Xc2 As Double = Nothing, Xc As Double

            For ip As Integer = 0 To MyBatiment.nbTravees - 1
                ' Bay ip spans from column ip to column ip+1, except that the first bay starts at
                ' 0 and the last ends at Largeur. The ridge sits at fraction pFaitage of the span,
                ' at height HFaitage(ip): a 0–20 bay with pFaitage 0.5 puts it at 10. Slope 2ip
                ' runs from the left column top to the ridge, and slope 2ip+1 from the ridge to
                ' the right column top.
                If ip = 0 Then Xc1 = 0.0# Else Xc1 = MyBatiment.Portiques(iPort).Poteaux(ip).Position
                If ip = MyBatiment.nbTravees - 1 Then Xc2 = MyBatiment.Largeur Else Xc2 = MyBatiment.Portiques(iPort).Poteaux(ip + 1).Position
                xf1 = Xc1
                xfm = MyBatiment.Portiques(iPort).pFaitage(ip) * (Xc2 - Xc1)

                yfm = MyBatiment.Portiques(iPort).HFaitage(ip)
                Dim idv As Integer = 2 * ip + 0
                For io As Integer = 0 To LoadB(idv).Count - 1
                    DessineChargeRepartie(MyGr, PenF, MyFont, True, True, LoadB(idv)(io), Xc1, yf, Xc1 + xfm, yfm, Echelle, 1.0#, AffParam)
                Next
                idv = idv + 1

                For io As Integer = 0 To LoadB(idv).Count - 1
                    DessineChargeRepartie(MyGr, PenF, MyFont, True, True, LoadB(idv)(io), Xc1 + xfm, yfm, Xc2, yf, Echelle, 1.0#, AffParam)
                Next
            Next

            ' The unit legend goes at the lower-left corner of the window, y = −kRot.
            AddTexte(MyGr, Drawing.Brushes.Black, Bloc("QINKNM"), MyFont, 0.0#, -kRot, 0.0#, AffParam, HorizontalAlignment.Left, VerticalAlignement.Top)

            PenForce.Dispose() : PenLine.Dispose() : PenF.Dispose() : MyFont.Dispose()

        Else ' Gestion acrotère
            ' Calcul des charges sur portiques

            Dim lPrem1 As Boolean = True, lPremN1 As Boolean = True, MaxF1 As Double, MinF1 As Double, Echelle As Double = 1.0#
            ' Same scaling and drawing as the general branch, applied to the gable-parapet loads
            ' in Lb.
            For iV As Integer = 0 To MyBatiment.nbTravees * 2 - 1
                For io As Integer = 0 To Lb(iV).Count - 1
                    If lPrem1 Then MaxF1 = Math.Max(Lb(iV)(io).q1, Lb(iV)(io).q2) : lPrem1 = False Else MaxF1 = Math.Max(MaxF1, Math.Max(Lb(iV)(io).q1, Lb(iV)(io).q2))
                    If lPremN1 Then MinF1 = Math.Min(Lb(iV)(io).q1, Lb(iV)(io).q2) : lPremN1 = False Else MinF1 = Math.Min(MinF1, Math.Min(Lb(iV)(io).q1, Lb(iV)(io).q2))
                Next
            Next

            Dim qMaxGlob As Double = Math.Max(Math.Abs(MaxF1), Math.Abs(MinF1))
            If qMaxGlob > 0.0# Then Echelle = kRot / qMaxGlob

            Dim yf As Double, yfm As Double, xf2 As Double, xf1 As Double, xfm As Double
            yf = MyBatiment.HPoteaux

            Dim PenF As New Drawing.Pen(Color.DarkRed, 1)
            Dim Q As Double
            Dim Xs As Double
            Dim Xc1 As Double = Nothing, Xc2 As Double = Nothing, Xc As Double

            For ip As Integer = 0 To MyBatiment.nbTravees - 1
                If ip = 0 Then Xc1 = 0.0# Else Xc1 = MyBatiment.Portiques(iPort).Poteaux(ip).Position
                If ip = MyBatiment.nbTravees - 1 Then Xc2 = MyBatiment.Largeur Else Xc2 = MyBatiment.Portiques(iPort).Poteaux(ip + 1).Position
                xf1 = Xc1
                xfm = MyBatiment.Portiques(iPort).pFaitage(ip) * (Xc2 - Xc1)

                yfm = MyBatiment.Portiques(iPort).HFaitage(ip)
                Dim idv As Integer = 2 * ip + 0
                For io As Integer = 0 To Lb(idv).Count - 1
                    DessineChargeRepartie(MyGr, PenF, MyFont, True, True, Lb(idv)(io), Xc1, yf, Xc1 + xfm, yfm, Echelle, 1.0#, AffParam)
                Next
                idv = idv + 1

                For io As Integer = 0 To Lb(idv).Count - 1
                    DessineChargeRepartie(MyGr, PenF, MyFont, True, True, Lb(idv)(io), Xc1 + xfm, yfm, Xc2, yf, Echelle, 1.0#, AffParam)
                Next
            Next

            AddTexte(MyGr, Drawing.Brushes.Black, Bloc("QINKNM"), MyFont, 0.0#, -kRot, 0.0#, AffParam, HorizontalAlignment.Left, VerticalAlignement.Top)

            PenForce.Dispose() : PenLine.Dispose() : PenF.Dispose() : MyFont.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Draws a distributed load on a member from (xo, yo) to (xe, ye). Pos1 and Pos2 are distances
    ''' along the member, turned into points with the unit vector V. Ordinates follow Vp: straight
    ''' up for projected or vertical loads, or V turned a quarter turn and scaled by kRot for normal
    ''' loads; Vp stays zero for any other orientation. Ordinates are kAff × q, and labels show q /
    ''' 1000, followed by " kN/m" unless lUnitLeg.
    ''' </summary>
    Public Sub DessineChargeRepartie(ByVal MyGr As Drawing.Graphics, ByVal MyPenL As Drawing.Pen, ByVal MyFontL As Drawing.Font, ByVal lDrawQ As Boolean, ByVal lUnitLeg As Boolean, ByVal MyCharge As struc_ChargeRepartie, ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, ByVal kAff As Double, ByVal kRot As Double, ByVal MyParAff As struc_Affichage)
        Dim LChg As Double
        ' The end points must differ, because LChg = 0 makes V NaN. Example: (0, 5) to (10, 10)
        ' gives LChg ≈ 11.18 and V ≈ (0.894, 0.447).
        LChg = System.Math.Sqrt(System.Math.Pow((xe - xo), 2) + System.Math.Pow((ye - yo), 2))
        Dim V As Mod_NoteCalculVent.struc_Vecteur
        V.X = (xe - xo) / LChg
        V.Y = (ye - yo) / LChg

        Dim Vp As Mod_NoteCalculVent.struc_Vecteur
        Select Case MyCharge.Orientation
            Case enu_OrientationChargesL.Projetee, enu_OrientationChargesL.Verticale
                Vp.X = 0.0#
                Vp.Y = 1.0#
            Case enu_OrientationChargesL.Normale
                ' The quarter turn (−Vy, Vx) points to the left of the direction from (xo, yo) to
                ' (xe, ye).
                Vp.X = -kRot * V.Y
                Vp.Y = kRot * V.X
        End Select

        ' Three lines: the ordinate at Pos1, the top line, then the ordinate at Pos2.
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos1 * V.X, yo + MyCharge.Pos1 * V.Y, xo + MyCharge.Pos1 * V.X + kAff * MyCharge.q1 * Vp.X, yo + MyCharge.Pos1 * V.Y + kAff * MyCharge.q1 * Vp.Y, MyParAff)
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos1 * V.X + kAff * MyCharge.q1 * Vp.X, yo + MyCharge.Pos1 * V.Y + kAff * MyCharge.q1 * Vp.Y, xo + MyCharge.Pos2 * V.X + kAff * MyCharge.q2 * Vp.X, yo + MyCharge.Pos2 * V.Y + kAff * MyCharge.q2 * Vp.Y, MyParAff)
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos2 * V.X, yo + MyCharge.Pos2 * V.Y, xo + MyCharge.Pos2 * V.X + kAff * MyCharge.q2 * Vp.X, yo + MyCharge.Pos2 * V.Y + kAff * MyCharge.q2 * Vp.Y, MyParAff)

        If lDrawQ Then
            Dim SU As String
            If Not lUnitLeg Then SU = " kN/m" Else SU = ""
            Dim xtex As Double, ytex As Double
            Using MyBrush As New Drawing.SolidBrush(MyPenL.Color)
                ' A uniform load gets one centred label, at the midpoint between the member point
                ' at Pos1 and the top end at Pos2.
                If MyCharge.q1 = MyCharge.q2 Then
                    xtex = (xo + MyCharge.Pos1 * V.X + (xo + MyCharge.Pos2 * V.X + kAff * MyCharge.q2 * Vp.X)) / 2.0#
                    ytex = (yo + MyCharge.Pos1 * V.Y + (yo + MyCharge.Pos2 * V.Y + kAff * MyCharge.q2 * Vp.Y)) / 2.0#
                    AddTexte(MyGr, MyBrush, GetStringInUnit(CType(MyCharge.q1 / 1000.0#, Double), enu_TypeVariable.SansDimension, 3, 2, False) & SU, MyFontL, xtex, ytex, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                Else
                    ' Otherwise q1 is labelled left-aligned at the member point at Pos1, raised by
                    ' half its ordinate. q2 is labelled right-aligned at the x of its ordinate's
                    ' top end, at half the ordinate's height.
                    xtex = xo + MyCharge.Pos1 * V.X
                    ytex = yo + MyCharge.Pos1 * V.Y + kAff * MyCharge.q1 * Vp.Y / 2.0#
                    AddTexte(MyGr, MyBrush, GetStringInUnit(CType(MyCharge.q1 / 1000.0#, Double), enu_TypeVariable.SansDimension, 3, 2, False) & SU, MyFontL, xtex, ytex, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                    xtex = xo + MyCharge.Pos2 * V.X + kAff * MyCharge.q2 * Vp.X
                    ytex = yo + MyCharge.Pos2 * V.Y + kAff * MyCharge.q2 * Vp.Y / 2.0#
                    AddTexte(MyGr, MyBrush, GetStringInUnit(CType(MyCharge.q2 / 1000.0#, Double), enu_TypeVariable.SansDimension, 3, 2, False) & SU, MyFontL, xtex, ytex, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
                End If
            End Using
        End If
    End Sub
End Module
