' Loads a saved building from a sectioned text file into this object, then reloads computed
' results from a companion binary file when one matches. The blocks #GENERAL, #GEOMETRY,
' #OPENINGS, #SNOW, #PARAMETERS, #WIND, #PRS and #EARTHQUAKE are read in turn through
' cls_LinesOfFile, either as a key/value dictionary or line by line. Each stage runs only while
' the ByRef flag lDataIsValid is still True, so the first failure skips every later stage. Order
' matters: the snow altitude steers the parameter block, the PRS catalogue and steel norm feed the
' frame readers, and the frames' calculated flags decide whether binary results are read. Outside
' batch mode a progress bar advances through fixed percentages and can stop the load; at the end,
' load errors, unknown profiles and steel replacements are reported in message boxes worded from
' the language file.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Public Class Cls_Batiment

    ''' <summary>
    ''' MyFileName is the building text file. lDataIsValid is set to True at the start and comes
    ''' back False after any read, range or cancel failure. lBatch skips every progress bar call and
    ''' cancel check, but the message boxes at the end are still shown.
    ''' </summary>
    Public Sub OpenBatiment(ByVal MyFileName As String, ByRef lDataIsValid As Boolean, ByVal lBatch As Boolean)

        ' Steel norm, read only for files up to VERSIONS(4); for newer files it keeps its default
        ' value and is still passed to every frame reader.
        Dim NormeAcier As enu_NormeAcier
        ' Scratch integer for the 0/1 switches PARAPET and CALCULATION; the value 1 is turned into
        ' True.
        Dim t As Integer
        ' Scratch value for the 0/1 switches FACTORF, ULSCOMBINATIONS and SLSCOMBINATIONS, each
        ' turned into a Boolean by comparing it with 1.
        Dim ZMAX As Short
        ' Holds the last recognised REGI text; an unrecognised text leaves it unchanged (its
        ' default on first use), and that value is still copied into VentN.
        Dim RegionVent As enu_RegionVentFrenchNA
        ' Seismic nu as read from the file; under the French annex it must equal 0.4, otherwise it
        ' is stored into Seisme.nu(False).
        Dim ValeurNu As Double

        FileName = MyFileName
        lDataIsValid = True

        ' Reused for every key/value block, with CreationBloc filling it from the current section.
        ' Indexing a missing key throws KeyNotFoundException, which the surrounding Try catches;
        ' in most blocks the Catch sets lDataIsValid to False.
        Dim dicoTemp As New Dictionary(Of String, String)
        Dim LinesOfFileToOpen As cls_LinesOfFile
        ' Scratch section filled for each PRS entry; a new cls_Section built from it is what goes
        ' into the catalogue.
        Dim section As New cls_Section
        ' First the growing upper bound of SubTitles; later, in the binary results loop, the
        ' number of result parts (1 or 2) read for a frame.
        Dim NewSize As Integer
        ' ListeAciersInconnus and ListeAciersRemplacement are parallel: entry i of one pairs with
        ' entry i of the other in the final message.
        Dim ListeAciersRemplacement, AciersRemplacement As List(Of String)
        Dim SubTitles As String()
        Dim ListeAciersInconnus, AciersInconnus, ListeProfilsInconnus As List(Of String)
        ' ProfilsInconnus, AciersInconnus and AciersRemplacement are filled by the frame readers.
        ' The Liste* lists gather their entries across all frames without duplicates.
        Dim ProfilsInconnus As New List(Of String)

        Dim line, i, j As Integer
        Dim tableau As String()
        Dim nbEtapes As Integer
        ' NumCasAct and Numcomb are loop indexes. NumCasAct is also reused to hold counts of
        ' displayed combinations when the note defaults are rebuilt.
        Dim NumCasAct, NbCasActifs, Numcomb As Integer

        ListeProfilsInconnus = New List(Of String)
        AciersInconnus = New List(Of String)
        ListeAciersInconnus = New List(Of String)
        AciersRemplacement = New List(Of String)
        ListeAciersRemplacement = New List(Of String)

        ' Builds four English default captions for the progress bar; SubTitles(0) and SubTitles(1)
        ' caption the FE and EL result reads, and SubTitles(3) prefixes each frame name.
        NewSize = -1
        NewSize += 1 : ReDim SubTitles(NewSize) : SubTitles(0) = "F.E model"
        NewSize += 1 : ReDim Preserve SubTitles(NewSize) : SubTitles(1) = "Calculation results"
        NewSize += 1 : ReDim Preserve SubTitles(NewSize) : SubTitles(2) = "Parameters"
        NewSize += 1 : ReDim Preserve SubTitles(NewSize) : SubTitles(3) = "Portal frame"

        '************ #BUILDING
        LinesOfFileToOpen = New cls_LinesOfFile(FilePORTAL.Langue, "#BUILDING")
        ' #BUILDING is read from the language file, not from the building file, so the captions
        ' follow the interface language.
        LinesOfFileToOpen.CreationBloc(dicoTemp)

        ' Keys are read in order, so a missing RESULTS key translates only SubTitles(0) and leaves
        ' the other three in English. The empty Catch means this block can never fail the load.
        Try
            SubTitles(0) = dicoTemp("FINITEELEMENT")
            SubTitles(1) = dicoTemp("RESULTS")
            SubTitles(2) = dicoTemp("PARAMETERS")
            SubTitles(3) = dicoTemp("PORTALFRAME")
        Catch ex As Exception
        Finally
            ' Cleared so caption keys do not linger in the shared dictionary when the next block
            ' is read into it.
            dicoTemp.Clear()
        End Try

        If (Not lBatch) Then
            ' The cancel checks further down stop the load only when this close button has become
            ' visible again while the progress panel is hidden.
            Frm_PortalPlus.panelAvancement_btn_Close.Visible = False
            OpenProgressbar("Portal+")
            UpdateProgressBar(String.Empty, 0)
        End If

        '************ #GENERAL
        LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#GENERAL")
        LinesOfFileToOpen.CreationBloc(dicoTemp)

        Try
            ' A return of 0 from ValideSaisieTextBox is taken as success throughout this method.
            ' Being between the first and last entries of VERSIONS is not enough: the loop then
            ' requires an exact match with one entry, so a value that falls between two listed
            ' versions is rejected.
            If ValideSaisieTextBox(dicoTemp("VERSION"), True, True, VERSIONS(0), True, True, VERSIONS(VERSIONS.GetUpperBound(0)), 1.0#, False, Version) = 0 Then
                lDataIsValid = False
                For line = 0 To VERSIONS.GetUpperBound(0)
                    If Version = VERSIONS(line) Then
                        lDataIsValid = True
                        Exit For
                    End If
                Next line
            Else
                ' A version outside the listed range, or not a number, rejects the whole file
                ' before anything else is read.
                lDataIsValid = False
            End If
        Catch ex As Exception
            lDataIsValid = False
        End Try

        ' User information is read only once the version is accepted; the later blocks use Version
        ' to choose which keys and lines exist.
        If lDataIsValid Then
            Try
                '**********************
                'LECTURE DES INFOS UTILISATEURS
                '**********************
                InfoUtilisateur = dicoTemp("USERNAME")
                InfoSociete = dicoTemp("COMPANY")
                InfoBatimentID = dicoTemp("BUILDINGID")
                InfoProjet = dicoTemp("PROJECT")

                ' The comment is stored on one line, with ';' between its lines, and is rebuilt
                ' with CRLF. A value without ';' gives a single-line comment.
                tableau = dicoTemp("COMMENT").Split(New Char() {";"c})
                ' Example: the value "Line A;Line B" gives tableau = {"Line A", "Line B"} and
                ' InfoCommentaire = "Line A" & vbCrLf & "Line B".
                If tableau.GetUpperBound(0) >= 0 Then
                    InfoCommentaire = tableau(0)
                    For line = 1 To tableau.GetUpperBound(0)
                        InfoCommentaire &= vbCrLf & tableau(line)
                    Next line
                Else
                    InfoCommentaire = String.Empty
                End If
            Catch ex As Exception
                ' A missing USERNAME, COMPANY, BUILDINGID, PROJECT or COMMENT key throws, and the
                ' whole file is rejected.
                lDataIsValid = False
            End Try
        End If

        ' Geometry is read only after the general block succeeds; each value is range-checked
        ' against Limits and written straight into this object's fields.
        If lDataIsValid Then
            '************ #GEOMETRY
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#GEOMETRY")
            LinesOfFileToOpen.CreationBloc(dicoTemp)

            ' The AndAlso chain stops at the first key that fails, so the fields after it keep
            ' their previous values; a missing key throws and is caught below.
            Try
                '*****************
                'LECTURE DES DIMENSIONS GEOMETRIQUES
                '*****************
                If ValideSaisieTextBox(dicoTemp("DIMENSIONSTYPE"), True, True, 0, True, True, 1, 1.0#, True, TypeDeDimensions) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("TOTALLENGTH"), True, True, Limits.TOTALLENGTHMIN, True, True, Limits.TOTALLENGTHMAX, 1.0#, False, Longueur) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("TOTALWIDTH"), True, True, Limits.WIDTHMIN, True, True, Limits.WIDTHMAX, 1.0#, False, Largeur) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("HEIGHTCOLUMN"), True, True, Limits.COLOMNHEIGHTMIN, True, True, Limits.COLOMNHEIGHTMAX, 1.0#, False, HPoteaux) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("THICKNESSROOF"), True, True, Limits.THICKNESSMIN, True, True, Limits.THICKNESSMAX, 1.0#, False, EpToiture) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("MASSROOF"), True, True, Limits.MSURFMIN, True, True, Limits.MSURFMAX, 1.0#, False, MSurfToiture) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("THICKNESSGABLE"), True, True, Limits.THICKNESSMIN, True, True, Limits.THICKNESSMAX, 1.0#, False, EpPignon) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("THICKNESSLONGPAN"), True, True, Limits.THICKNESSMIN, True, True, Limits.THICKNESSMAX, 1.0#, False, EpLongpan) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("MASSLONGPAN"), True, True, Limits.MSURFMIN, True, True, Limits.MSURFMAX, 1.0#, False, MSurfLongpan) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("NBFRAMES"), True, True, Limits.NBPORTALFRAMESMIN, True, True, Limits.NBPORTALFRAMESMAX, 1.0#, True, nbPortiques) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("NBSPANS"), True, True, Limits.NBSPANSMIN, True, True, Limits.NBSPANSMAX, 1.0#, True, nbTravees) = 0 AndAlso _
                   ValideSaisieTextBox(dicoTemp("PARAPET"), True, True, 0, True, True, 1, 1.0#, True, t) = 0 Then
                    '...déjà lu
                Else
                    lDataIsValid = False
                End If
                '**********************
                'PARAPET
                '**********************
                If lDataIsValid Then
                    ' PARAPET is 0 or 1. With 1, lAcrotere becomes True and HEIGHTPARAPET becomes
                    ' a required key.
                    lAcrotere = (t = 1)
                End If
                If lDataIsValid AndAlso lAcrotere Then
                    If ValideSaisieTextBox(dicoTemp("HEIGHTPARAPET"), True, True, Limits.PARAPETHEIGHTMIN, True, True, Limits.PARAPETHEIGHTMAX, 1.0#, False, HAcrotere) = 0 Then
                        '...déjà lu 
                    Else
                        lDataIsValid = False
                    End If
                End If
            Catch ex As Exception
                lDataIsValid = False
            End Try

            ' First progress step at 10%. A hidden panel with its close button showing is treated
            ' as a request to stop, and the load ends as if the data were invalid.
            If lDataIsValid AndAlso (Not lBatch) Then
                UpdateProgressBar(SubTitles(2), 10)
                If (Not Frm_PortalPlus.panel_Avancement.Visible) AndAlso (Frm_PortalPlus.panelAvancement_btn_Close.Visible) Then
                    lDataIsValid = False
                End If
            End If

        End If 'LECTURE GENERAL ET hauteur

        'LECTURE DES OUVERTURES
        If lDataIsValid Then
            ' One opening record is reused for every xOUV line; its four fields are set again
            ' before each Add.
            Dim Ouverture1 As struc_Ouverture
            Dim champs As String() = Nothing
            Dim nbChamps As Integer
            '************ #OPENINGS
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#OPENINGS")

            ' DecomposeLine splits each line on SEPARATEURS_2. champs(1) holds the keyword and
            ' champs(2) onward hold its values; nbChamps is not checked here.
            For line = 0 To LinesOfFileToOpen.Lines.Count - 1
                DecomposeLine(LinesOfFileToOpen.Lines(line), SEPARATEURS_2, champs, nbChamps)

                ' The first four upper-case letters pick both the wall and the entry. Prefixes A,
                ' X, 1 and N map to Ouvertures(0) to (3). xGAB sets detail mode, xPRO sets a
                ' global area, and xOUV appends one opening from champs(2) to champs(5). Unknown
                ' keywords are ignored.
                Select Case champs(1).Substring(0, 4).ToUpper
                    Case "AGAB"
                        ' Example: a value "Detailed" gives lDetail = True; any value whose first
                        ' four letters are not DETA gives False.
                        Ouvertures(0).lDetail = (champs(2).Substring(0, 4).ToUpper = "DETA")
                    Case "APRO"
                        Ouvertures(0).AireGlobal = TraiteReal(champs(2))
                    Case "AOUV"
                        Ouverture1.PosXY = TraiteReal(champs(2))
                        Ouverture1.PosZ = TraiteReal(champs(3))
                        Ouverture1.Largeur = TraiteReal(champs(4))
                        Ouverture1.Hauteur = TraiteReal(champs(5))
                        Ouvertures(0).Ouvertures.Add(Ouverture1)
                    Case "XGAB"
                        Ouvertures(1).lDetail = (champs(2).Substring(0, 4).ToUpper = "DETA")
                    Case "XPRO"
                        Ouvertures(1).AireGlobal = TraiteReal(champs(2))
                    Case "XOUV"
                        Ouverture1.PosXY = TraiteReal(champs(2))
                        Ouverture1.PosZ = TraiteReal(champs(3))
                        Ouverture1.Largeur = TraiteReal(champs(4))
                        Ouverture1.Hauteur = TraiteReal(champs(5))
                        Ouvertures(1).Ouvertures.Add(Ouverture1)
                    Case "1LON"
                        Ouvertures(2).lDetail = (champs(2).Substring(0, 4).ToUpper = "DETA")
                    Case "1PRO"
                        Ouvertures(2).AireGlobal = TraiteReal(champs(2))
                    Case "1OUV"
                        Ouverture1.PosXY = TraiteReal(champs(2))
                        Ouverture1.PosZ = TraiteReal(champs(3))
                        Ouverture1.Largeur = TraiteReal(champs(4))
                        Ouverture1.Hauteur = TraiteReal(champs(5))
                        Ouvertures(2).Ouvertures.Add(Ouverture1)
                    Case "NLON"
                        Ouvertures(3).lDetail = (champs(2).Substring(0, 4).ToUpper = "DETA")
                    Case "NPRO"
                        Ouvertures(3).AireGlobal = TraiteReal(champs(2))
                    Case "NOUV"
                        Ouverture1.PosXY = TraiteReal(champs(2))
                        Ouverture1.PosZ = TraiteReal(champs(3))
                        Ouverture1.Largeur = TraiteReal(champs(4))
                        Ouverture1.Hauteur = TraiteReal(champs(5))
                        Ouvertures(3).Ouvertures.Add(Ouverture1)
                End Select

            Next
        End If

        'LECTURE DES DONNEES EN NEIGE
        If lDataIsValid Then
            Dim champs As String() = Nothing
            Dim nbChamps As Integer
            ' A new snow object is created on every load, so snow values absent from the file keep
            ' whatever the Cls_Neige constructor sets.
            Neige = New Cls_Neige(Parameters.Standard = enu_Reglements.EurocodeANFrance)
            '************ #SNOW
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#SNOW")

            For line = 0 To LinesOfFileToOpen.Lines.Count - 1
                DecomposeLine(LinesOfFileToOpen.Lines(line), SEPARATEURS_2, champs, nbChamps)
                ' Uses the same four-letter keyword dispatch as the openings. Numbers go through
                ' TraiteReal, and a yes/no switch is True only for the text YES after trimming and
                ' upper-casing.
                Select Case champs(1).Substring(0, 4).ToUpper
                    Case "REGI"
                        Neige.RegionNeige = champs(2)
                    Case "ALTI"
                        Neige.Altitude = TraiteReal(champs(2))
                    Case "EXPO"
                        Neige.CoefCe = TraiteReal(champs(2))
                    Case "THER"
                        Neige.CoefCt = TraiteReal(champs(2))
                    Case "EXCE"
                        Neige.CoefESL = TraiteReal(champs(2))
                    Case "SKVA"
                        Neige.ValeurCaracteristique = TraiteReal(champs(2))
                    Case "SADV"
                        Neige.ValeurExceptionnelle = TraiteReal(champs(2))
                    Case "CONS"
                        ' Example: " yes " becomes "YES" and gives True; "Y" or "TRUE" give False.
                        Neige.PriseEnCompteChutteExceptionnelle = (champs(2).ToUpper.Trim = "YES")
                    Case "ACCU"
                        Neige.lExceptionalAcc = (champs(2).ToUpper.Trim = "YES")
                    Case "SPEC"
                        Neige.lSpecificFNA = (champs(2).ToUpper.Trim = "YES") '** 03/03/2011
                    Case "PARA"
                        ' Only a value starting with LESS selects MoinsQue3; every other
                        ' four-letter start selects PlusQue3.
                        Select Case champs(2).ToUpper.Substring(0, 4)
                            Case "LESS"
                                Neige.PenteParapet = Enu_PenteEcoulementEau.MoinsQue3
                            Case Else
                                Neige.PenteParapet = Enu_PenteEcoulementEau.PlusQue3 '** 03/03/2011
                        End Select
                    Case "VALL"
                        Select Case champs(2).ToUpper.Substring(0, 4)
                            Case "LESS"
                                Neige.PenteNoue = Enu_PenteEcoulementEau.MoinsQue3
                            Case Else
                                Neige.PenteNoue = Enu_PenteEcoulementEau.PlusQue3 '** 03/03/2011
                        End Select
                End Select
            Next
        End If


        'LECTURE DES PARAMETRES DE DIMENS°
        If lDataIsValid Then

            '*****************
            'LECTURE D'ENTETE
            '*****************
            '************ #PARAMETERS
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#PARAMETERS")
            ' The snow psi and phi values below are routed by Neige.Altitude, which is why #SNOW
            ' has to be read before this block.
            LinesOfFileToOpen.CreationBloc(dicoTemp)

            Try
                ' Safety factors, eta and the 0/1 options are read in one chain. FACTORF goes into
                ' the scratch ZMAX and is converted only after the whole chain succeeds.
                If ValideSaisieTextBox(dicoTemp("GAMMAGSUP"), True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1.0#, False, Parameters.GammaGSup) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("GAMMAGINF"), True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1.0#, False, Parameters.GammaGInf) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("GAMMAQ"), True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1.0#, False, Parameters.GammaQ) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("GAMMAM0"), True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1.0#, False, Parameters.GammaM0) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("GAMMAM1"), True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1.0#, False, Parameters.GammaM1) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("ETA"), True, True, Limits.ETAMIN, True, True, Limits.ETAMAX, 1.0#, False, Parameters.Eta) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("STANDARDS"), True, True, 0, True, True, 1, 1.0#, True, Parameters.Standard) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("PLASTICMOMENT"), True, True, 0, True, True, 1, 1.0#, True, Parameters.PlasticMoment) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("LTBUCKLING"), True, True, 0, True, True, 1, 1.0#, True, Parameters.LTBuckling) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FACTORKIJ"), True, True, 0, True, True, 1, 1.0#, True, Parameters.FactorsKij) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FACTORF"), True, True, 0, True, True, 1, 1.0#, True, ZMAX) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FHORIZONTAL"), True, True, Limits.FHMIN, True, True, Limits.FHMAX, 1.0#, True, Parameters.Fh) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FVERTICAL_APEX_GQ"), True, True, Limits.FV_APEX_GQ_MIN, True, True, Limits.FV_APEX_GQ_MAX, 1.0#, True, Parameters.Fv_apex_GQ) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FVERTICAL_APEX_Q"), True, True, Limits.FV_APEX_Q_MIN, True, True, Limits.FV_APEX_Q_MAX, 1.0#, True, Parameters.Fv_apex_Q) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FVERTICAL_FLOOR_GQ"), True, True, Limits.FV_FLOOR_GQ_MIN, True, True, Limits.FV_FLOOR_GQ_MAX, 1.0#, True, Parameters.Fv_floor_GQ) = 0 AndAlso _
                    ValideSaisieTextBox(dicoTemp("FVERTICAL_FLOOR_Q"), True, True, Limits.FV_FLOOR_Q_MIN, True, True, Limits.FV_FLOOR_Q_MAX, 1.0#, True, Parameters.Fv_floor_Q) = 0 Then
                    '...déjà lus
                Else
                    lDataIsValid = False
                End If
            Catch ex As Exception
                lDataIsValid = False
            End Try

            '*****************
            'FACTEUR F
            '*****************
            If lDataIsValid Then
                ' Example: FACTORF = 1 gives lFactorF = True, and FACTORF = 0 gives False.
                Parameters.lFactorF = (ZMAX = 1)
            End If

            '*****************
            'NORME ACIER
            '*****************
            If lDataIsValid AndAlso (Version <= VERSIONS(4)) Then
                ' Only files up to VERSIONS(4) carry STEEL; newer files leave NormeAcier at its
                ' default value.
                If ValideSaisieTextBox(dicoTemp("STEEL"), True, True, 0, True, True, 1, 1.0#, True, NormeAcier) = 0 Then
                    '...déjà lu
                Else
                    lDataIsValid = False
                End If
            End If

            If lDataIsValid Then
                ' Wind psi factors, mesh settings, iteration limits and tolerances are required in
                ' every accepted version.
                Try
                    '*****************
                    'EFFORTS DU VENT : PSI0
                    '*****************
                    If ValideSaisieTextBox(dicoTemp("WINDPSI0"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.WindPsi0) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("WINDPSI1"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.WindPsi1) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("WINDPSI2"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.WindPsi2) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("DMIN2NODES"), True, False, Limits.D2NODESMIN, True, True, Limits.D2NODESMAX, 1.0#, False, Parameters.dmin2nodes) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("NBSECTIONS"), True, True, Limits.NBSECTIONSMIN, True, True, Limits.NBSECTIONSMAX, 1.0#, True, Parameters.nbSections) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("NBITERMAX"), True, True, Limits.NBITERMIN, True, True, Limits.NBITERMAX, 1.0#, True, Parameters.nbIterMax) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("TOLERANCE2D"), True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1.0#, False, Parameters.tolerance2D) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("NBELEMENTSLTB"), True, True, Limits.NBELEMENTSLTBMIN, True, True, Limits.NBELEMENTSLTBMAX, 1.0#, True, Parameters.nbElementsLTB) = 0 AndAlso _
                        ValideSaisieTextBox(dicoTemp("TOLERANCELTB"), True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1.0#, False, Parameters.toleranceLTB) = 0 Then
                        '...déjà lus
                    Else
                        lDataIsValid = False
                    End If

                    ' Altitude decides which snow psi set receives the file values: at or below
                    ' 1000 the _inf1000 fields, above it the _sup1000 fields. The other set is
                    ' left untouched. Example: Altitude 1200 fills SnowPsi0_sup1000 to
                    ' SnowPsi2_sup1000.
                    If lDataIsValid AndAlso (Neige.Altitude <= 1000) Then
                        If ValideSaisieTextBox(dicoTemp("SNOWPSI0"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi0_inf1000) = 0 AndAlso _
                            ValideSaisieTextBox(dicoTemp("SNOWPSI1"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi1_inf1000) = 0 AndAlso _
                            ValideSaisieTextBox(dicoTemp("SNOWPSI2"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi2_inf1000) = 0 Then
                        Else
                            lDataIsValid = False
                        End If
                    ElseIf lDataIsValid Then
                        If ValideSaisieTextBox(dicoTemp("SNOWPSI0"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi0_sup1000) = 0 AndAlso _
                            ValideSaisieTextBox(dicoTemp("SNOWPSI1"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi1_sup1000) = 0 AndAlso _
                            ValideSaisieTextBox(dicoTemp("SNOWPSI2"), True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1.0#, False, Parameters.SnowPsi2_sup1000) = 0 Then
                        Else
                            lDataIsValid = False
                        End If
                    End If

                    '*****************
                    'FACTEURS PHI
                    '*****************
                    If lDataIsValid AndAlso dicoTemp.ContainsKey("WINDPHI") Then
                        ' WINDPHI is optional and must lie between 0 and 1 when present. When the
                        ' key is absent, or the data is already invalid, Windphi takes the value
                        ' from DefaultParameters.
                        If ValideSaisieTextBox(dicoTemp("WINDPHI"), True, True, 0.0#, True, True, 1.0#, 1.0#, False, Parameters.Windphi) = 0 Then
                            '...déjà lu
                        Else
                            lDataIsValid = False
                        End If
                    Else : Parameters.Windphi = DefaultParameters.Windphi
                    End If

                    ' SNOWPHI is optional and goes to the set chosen by altitude, like the psi
                    ' factors. When it is absent, only the set for the current altitude is reset
                    ' to its default.
                    If lDataIsValid AndAlso dicoTemp.ContainsKey("SNOWPHI") Then
                        If (Neige.Altitude <= 1000) Then
                            If ValideSaisieTextBox(dicoTemp("SNOWPHI"), True, True, 0.0#, True, True, 1.0#, 1.0#, False, Parameters.Snowphi_inf1000) = 0 Then
                            Else : lDataIsValid = False
                            End If
                        Else
                            If ValideSaisieTextBox(dicoTemp("SNOWPHI"), True, True, 0.0#, True, True, 1.0#, 1.0#, False, Parameters.Snowphi_sup1000) = 0 Then
                            Else : lDataIsValid = False
                            End If
                        End If
                    ElseIf (Neige.Altitude <= 1000) Then
                        Parameters.Snowphi_inf1000 = DefaultParameters.Snowphi_inf1000
                    Else
                        Parameters.Snowphi_sup1000 = DefaultParameters.Snowphi_sup1000
                    End If

                    '*****************
                    'NOMBRE D'ELEMENTS
                    '*****************
                    If lDataIsValid AndAlso InfoPORTAL.lExpert Then
                        ' NBELEMENTS is used only in expert mode. Otherwise the default element
                        ' count is forced, even when the file holds another value.
                        If ValideSaisieTextBox(dicoTemp("NBELEMENTS"), True, True, Limits.NBELEMENTSMIN, True, True, Limits.NBELEMENTSMAX, 1.0#, True, Parameters.nbElements) = 0 Then
                            '...déjà lu
                        Else
                            lDataIsValid = False
                        End If
                    Else : Parameters.nbElements = DefaultParameters.nbElements
                    End If
                Catch ex As Exception
                    lDataIsValid = False
                End Try
            End If


            '*****************
            'OPTIMISATION ULS : Combinaisons
            '*****************
            If lDataIsValid Then
                ' The ULS combination switch exists only from VERSIONS(3) on; older files get
                ' False. ZMAX is reused as the 0/1 scratch value.
                If Version >= VERSIONS(3) Then
                    Try
                        If ValideSaisieTextBox(dicoTemp("ULSCOMBINATIONS"), True, True, 0, True, True, 1, 1.0#, True, ZMAX) = 0 Then
                            '... déjà lu
                        Else
                            lDataIsValid = False
                        End If
                    Catch ex As Exception
                        lDataIsValid = False
                    End Try

                    If lDataIsValid Then
                        Parameters.lULSCombinations = (ZMAX = 1)
                    End If
                Else
                    Parameters.lULSCombinations = False
                End If
            End If


            '*****************
            'OPTIMISATION SLS : Combinaisons
            '*****************
            If lDataIsValid Then
                ' The SLS switch follows the same rule as the ULS one: it is read from VERSIONS(3)
                ' on and is False for older files.
                If Version >= VERSIONS(3) Then
                    Try
                        If ValideSaisieTextBox(dicoTemp("SLSCOMBINATIONS"), True, True, 0, True, True, 1, 1.0#, True, ZMAX) = 0 Then
                            '... déjà lu
                        Else
                            lDataIsValid = False
                        End If
                    Catch ex As Exception
                        lDataIsValid = False
                    End Try

                    If lDataIsValid Then
                        Parameters.lSLSCombinations = (ZMAX = 1)
                    End If
                Else
                    Parameters.lSLSCombinations = False
                End If
            End If
        End If

        'LECTURE DES PARAMETRES DU VENT

        If lDataIsValid Then
            ' The wind block is read line by line straight into VentN, with the same four-letter
            ' keyword dispatch as the snow block.
            Dim champs As String() = Nothing
            Dim nbChamps As Integer

            '************ #WIND 
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#WIND")

            '*****************
            'LECTURE D'ENTETE
            '*****************
            For line = 0 To LinesOfFileToOpen.Lines.Count - 1
                DecomposeLine(LinesOfFileToOpen.Lines(line), SEPARATEURS_2, champs, nbChamps)

                Select Case champs(1).Substring(0, 4).ToUpper
                    Case "REGI"
                        ' The region text is matched exactly after upper-casing: 1 to 4, or one of
                        ' the four overseas names.
                        Select Case champs(2).ToUpper
                            Case "1" : RegionVent = enu_RegionVentFrenchNA.Region_1
                            Case "2" : RegionVent = enu_RegionVentFrenchNA.Region_2
                            Case "3" : RegionVent = enu_RegionVentFrenchNA.Region_3
                            Case "4" : RegionVent = enu_RegionVentFrenchNA.Region_4
                            Case "GUADELOUPE" : RegionVent = enu_RegionVentFrenchNA.Guadeloupe
                            Case "GUYANE" : RegionVent = enu_RegionVentFrenchNA.Guyane
                            Case "MARTINIQUE" : RegionVent = enu_RegionVentFrenchNA.Martinique
                            Case "REUNION" : RegionVent = enu_RegionVentFrenchNA.Réunion
                        End Select
                        VentN.RegionFrenchNA = RegionVent
                    Case "BASI"
                        VentN.VitesseBase = TraiteReal(champs(2))
                    Case "CSEA"
                        VentN.CoefSeason = TraiteReal(champs(2))
                    Case "ORIE"
                        VentN.OrientationBatiment = TraiteReal(champs(2))
                    Case "OROG"
                        ' OROG, TERR, DIRE and TURB each carry four values in champs(2) to
                        ' champs(5), stored at indexes 0 to 3 in order.
                        For i = 0 To 3
                            VentN.C0_Orography(i) = TraiteReal(champs(2 + i))
                        Next i
                    Case "TERR"
                        For i = 0 To 3
                            VentN.CategorieTerrain(i) = TraiteReal(champs(2 + i))
                        Next i
                    Case "DIRE"
                        For i = 0 To 3
                            VentN.CoefficientDirection(i) = TraiteReal(champs(2 + i))
                        Next i
                    Case "TURB"
                        For i = 0 To 3
                            VentN(i) = TraiteReal(champs(2 + i))
                        Next i
                    Case "CDIR"
                        ' CDIR takes its zone from champs(3), not champs(2); only 1, 2 or 3 after
                        ' trimming change the zone.
                        Select Case champs(3).Trim
                            Case "1" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone1
                            Case "2" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone2
                            Case "3" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone3
                        End Select
                        Select Case champs(3).Trim
                            Case "1" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone1
                            Case "2" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone2
                            Case "3" : VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone3
                        End Select
                    Case "1CDI"
                        ' Example: "YES" sets lCdir1Imposed; any other text, including lower-case
                        ' "yes", clears it, because the value is not upper-cased here.
                        VentN.lCdir1Imposed = (champs(2).ToUpper = "YES") '** 03/03/2011  
                    Case "RCOR"
                        VentN.lRedLackCorrelation = (champs(2).ToUpper = "YES") '** 03/03/2011
                End Select


                '**NOUVEAU depuis la version 3.0.12 → méthode spectrale
                If Version >= VERSIONS(13) Then
                    ' Frequency keywords are recognised only for files from VERSIONS(13) on. A
                    ' FREQ value of exactly 1 marks the frequencies as user-supplied.
                    Select Case champs(1).Substring(0, 4).ToUpper
                        Case "FREQ"
                            VentN.lFrequenceUser = (TraiteReal(champs(2)) = 1)
                        Case "LONG"
                            VentN.FrequenceLongitudinal = TraiteReal(champs(2))
                        Case "TRAN"
                            VentN.FrequenceTransversal = TraiteReal(champs(2))
                    End Select
                End If

            Next line

            '**NOUVEAU depuis la version 3.0.12 → méthode spectrale
            If Version < VERSIONS(13) Then
                ' Older files have no frequency lines, so user frequencies are switched off
                ' explicitly rather than kept from an earlier load.
                VentN.lFrequenceUser = False
            End If

        End If


        'LECTURE DES SECTIONS PRS
        If lDataIsValid Then
            '************ #PRS
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#PRS")
            ' #PRS lists welded sections by number: NBPRS gives the count n, and each entry k is
            ' described by keys starting with "PRS k ".
            LinesOfFileToOpen.CreationBloc(dicoTemp)

            Try
                NbCasActifs = 0
                ' NBPRS only has to be an integer of at least 0; with 0 the loop does not run and
                ' the catalogue stays empty.
                If ValideSaisieTextBox(dicoTemp("NBPRS"), True, True, 0, False, False, 0, 1.0#, True, NbCasActifs) = 0 Then
                    '... déjà lu 
                    If lDataIsValid Then
                        ' The catalogue is emptied before filling so sections from a previously
                        ' opened file never mix with these; it is then handed to every frame
                        ' reader.
                        CataloguePRSDimensions.Clear()

                        For NumCasAct = 1 To NbCasActifs
                            ' Example: NumCasAct = 2 reads "PRS 2 LABEL", "PRS 2 HT", "PRS 2 BF",
                            ' "PRS 2 TF", "PRS 2 TW" and "PRS 2 RC".
                            section.Etiquette = dicoTemp("PRS " & NumCasAct & " LABEL")

                            ' HT, BF, TF and TW are checked against their Limits maxima, and RC
                            ' against half of Limits.MAXBF. Each call passes kUnitLongueur(0) as
                            ' the factor argument instead of 1.0.
                            If ValideSaisieTextBox(dicoTemp("PRS " & NumCasAct & " HT"), True, False, 0.0#, True, True, Limits.MAXHT, kUnitLongueur(0), False, section.H) = 0 AndAlso
                                ValideSaisieTextBox(dicoTemp("PRS " & NumCasAct & " BF"), True, False, 0.0#, True, True, Limits.MAXBF, kUnitLongueur(0), False, section.Bf) = 0 AndAlso
                                ValideSaisieTextBox(dicoTemp("PRS " & NumCasAct & " TF"), True, False, 0.0#, True, True, Limits.MAXTF, kUnitLongueur(0), False, section.Tf) = 0 AndAlso
                                ValideSaisieTextBox(dicoTemp("PRS " & NumCasAct & " TW"), True, False, 0.0#, True, True, Limits.MAXTW, kUnitLongueur(0), False, section.Tw) = 0 AndAlso
                                ValideSaisieTextBox(dicoTemp("PRS " & NumCasAct & " RC"), True, True, 0.0#, True, False, Limits.MAXBF / 2, kUnitLongueur(0), False, section.Rc) = 0 Then
                            Else
                                lDataIsValid = False
                            End If

                            If lDataIsValid Then
                                ' Even when every value is in range, SectionIsOK must accept the
                                ' combination before the section is stored.
                                lDataIsValid = section.SectionIsOK

                                If lDataIsValid Then
                                    section.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions
                                    ' The entry is keyed by its label and tagged as a welded
                                    ' section given by dimensions.
                                    CataloguePRSDimensions.Add(section.Etiquette, New cls_Section(section))
                                End If
                            End If

                            ' The first bad section stops the loop. Entries already added stay in
                            ' the catalogue, but the load is marked invalid.
                            If lDataIsValid = False Then
                                Exit For
                            End If
                        Next NumCasAct
                    End If
                Else
                    lDataIsValid = False
                End If
            Catch ex As Exception
                lDataIsValid = False
            End Try

            If lDataIsValid AndAlso (Not lBatch) Then

                UpdateProgressBar(SubTitles(2), 20)
                ' Second progress step at 20%, with a one-second pause, followed by the same
                ' cancel check.
                Wait_Secondes(1)
                If (Not Frm_PortalPlus.panel_Avancement.Visible) AndAlso (Frm_PortalPlus.panelAvancement_btn_Close.Visible) Then
                    lDataIsValid = False
                End If
            End If

        End If 'FIN LECTURE PRS

        'LECTURE DES DONNEES RELATIVES AU SEISME
        '************ EARTHQUAKE
        If lDataIsValid AndAlso (Version >= VERSIONS(10)) Then
            ' Seismic data exists only in files from VERSIONS(10) on; older files skip this block
            ' and leave Seisme as it is.
            LinesOfFileToOpen = New cls_LinesOfFile(FileName, "#EARTHQUAKE")
            LinesOfFileToOpen.CreationBloc(dicoTemp)

            Try
                '*****************
                'CALCUL SEISME
                '*****************
                If ValideSaisieTextBox(dicoTemp("CALCULATION"), True, True, 0, True, True, 1, 1.0#, True, t) = 0 Then
                    ' CALCULATION is 0 or 1; with 0 the remaining seismic keys are not read at
                    ' all.
                    Seisme.lEarthquakeCalculation = (t = 1)
                    '...déjà lu
                Else
                    lDataIsValid = False
                End If

                If Seisme.lEarthquakeCalculation Then

                    ' lANF selects which variant of agr, gammaI, Sh, TBh, TCh and TDh receives
                    ' each value: the French annex one when True, the general one otherwise.
                    Dim lANF As Boolean : lANF = (Parameters.Standard = enu_Reglements.EurocodeANFrance)

                    '*****************
                    'ZONE SISMIQUE ET SPECTRES
                    '*****************
                    If ValideSaisieTextBox(dicoTemp("ZONE"), True, True, 1, True, True, 5, 1.0#, True, Seisme.Zone) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("SPECTRUMTYPE"), True, True, 1, True, True, 2, 1.0#, True, Seisme.SpectrumType) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("AGR"), True, True, Limits.AGRMIN, True, True, Limits.AGRMAX, 1.0#, False, Seisme.agr(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("GAMMAI"), True, False, Limits.GAMMAIMIN, True, False, Limits.GAMMAIMAX, 1.0#, False, Seisme.gammaI(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("DAMPING"), True, True, Limits.XIMIN, True, True, Limits.XIMAX, 1.0#, False, Seisme.CoefAmortissement) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("BETA"), True, False, 0.0#, True, False, 1.0#, 1.0#, False, Seisme(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("NU"), True, False, 0.0#, True, False, 1.0#, 1.0#, False, ValeurNu) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("NBMODES"), True, True, Limits.NBMODESMIN, True, True, Limits.NBMODESMAX, 1.0#, True, Seisme.nbModes) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("CUMUL"), True, True, 0, True, True, 1, 1.0#, True, Seisme.CumulMethod) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("SH"), True, False, Limits.SMIN, True, False, Limits.SMAX, 1.0#, False, Seisme.Sh(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("TBH"), True, False, Limits.TMIN, True, False, Limits.TMAX, 1.0#, False, Seisme.TBh(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("TCH"), True, False, Limits.TMIN, True, False, Limits.TMAX, 1.0#, False, Seisme.TCh(lANF)) = 0 AndAlso _
                       ValideSaisieTextBox(dicoTemp("TDH"), True, False, Limits.TMIN, True, False, Limits.TMAX, 1.0#, False, Seisme.TDh(lANF)) = 0 Then
                        '...déjà lu
                    Else : lDataIsValid = False
                    End If

                    ' The behaviour factor q is read only after both spectrum checks pass. Its
                    ' upper bound is QMAX for plain Eurocode and QMAX_ANF for any other standard;
                    ' a failed check rejects the file.
                    If lDataIsValid AndAlso Seisme.IsOKSpectre AndAlso Seisme.IsOK_Condition_ANF_q2(lANF) Then
                        If Parameters.Standard = enu_Reglements.Eurocode Then
                            If ValideSaisieTextBox(dicoTemp("Q"), True, True, Limits.QMIN, True, True, Limits.QMAX, 1.0#, False, Seisme.q) = 0 Then
                                '...déjà lu
                            Else : lDataIsValid = False
                            End If
                        Else '**EN 2013
                            If ValideSaisieTextBox(dicoTemp("Q"), True, True, Limits.QMIN, True, True, Limits.QMAX_ANF, 1.0#, False, Seisme.q) = 0 Then
                                '...déjà lu
                            Else : lDataIsValid = False
                            End If
                        End If
                    Else : lDataIsValid = False
                    End If

                    'NOUVEAU 3.0.16
                    If lDataIsValid AndAlso dicoTemp.ContainsKey("GROUNDTYPE") Then
                        ' GROUNDTYPE is optional. When present, its upper-cased text must equal
                        ' one of the STRTypedeSol names from A to E, or the load fails.
                        lDataIsValid = False
                        For TypeSol As enu_TypedeSol = enu_TypedeSol.A To enu_TypedeSol.E
                            If STRTypedeSol(TypeSol) = dicoTemp("GROUNDTYPE").ToUpper Then
                                Seisme.GroundType = TypeSol
                                lDataIsValid = True
                                Exit For
                            End If
                        Next TypeSol
                    End If

                    'NOUVEAU 3.0.16
                    If lDataIsValid AndAlso dicoTemp.ContainsKey("IMPORTANCECLASS") Then
                        lDataIsValid = False
                        For Classe As enu_ClasseImportance = enu_ClasseImportance.I To enu_ClasseImportance.IV
                            If STRClasseImportance(Classe) = dicoTemp("IMPORTANCECLASS").ToUpper Then
                                Seisme.ClasseImportance = Classe
                                lDataIsValid = True
                                Exit For
                            End If
                        Next Classe
                    End If

                    If lDataIsValid Then
                        If (Parameters.Standard = enu_Reglements.EurocodeANFrance) Then
                            ' Under the French annex nu is not stored; it only has to equal 0.4
                            ' (compared with IsEqual) for the file to be accepted.
                            lDataIsValid = IsEqual(ValeurNu, 0.4)
                        Else
                            Seisme.nu(False) = ValeurNu
                        End If
                    End If
                End If


            Catch ex As Exception
                lDataIsValid = False
            End Try

        End If 'LECTURE DES PARAMETRES SEISME

        'LECTURE DU PORTIQUE GENERAL
        If lDataIsValid Then

            ' Frames are rebuilt from scratch. The general frame is read first with index -1, then
            ' each frame j is created from it and read with its own index.
            InitialisePortiques()

            ' lDataIsValid is passed ByRef. If the general frame fails, the loop still creates and
            ' reads frame 0, and the check after that read exits the loop.
            PortiqueGeneral.OpenPortique_General(FileName, CataloguePRSDimensions, HPoteaux, NormeAcier, lDataIsValid, ProfilsInconnus, AciersInconnus, AciersRemplacement, Version, -1)

            For j = 0 To nbPortiques - 1
                Portiques(j) = New Cls_Portique(Me, PortiqueGeneral, False)

                With Portiques(j)
                    .OpenPortique_General(FileName, CataloguePRSDimensions, HPoteaux, NormeAcier, lDataIsValid, ProfilsInconnus, AciersInconnus, AciersRemplacement, Version, j)

                    If lDataIsValid Then
                        ' Unknown profiles reported by this frame are added to the overall list
                        ' only when not already there, so each name appears once in the final
                        ' message.
                        If ProfilsInconnus.Count > 0 Then
                            For i = 0 To ProfilsInconnus.Count - 1
                                If (Not ListeProfilsInconnus.Contains(ProfilsInconnus(i))) Then
                                    ListeProfilsInconnus.Add(ProfilsInconnus(i))
                                End If
                            Next i
                        End If

                        ' Each unknown steel grade is kept with the replacement at the same index.
                        ' A grade already seen in an earlier frame keeps its first replacement.
                        If AciersInconnus.Count > 0 Then
                            For i = 0 To AciersInconnus.Count - 1
                                If (Not ListeAciersInconnus.Contains(AciersInconnus(i))) Then
                                    ListeAciersInconnus.Add(AciersInconnus(i))
                                    ListeAciersRemplacement.Add(AciersRemplacement(i))
                                End If
                            Next
                        End If

                        ' Node positions are computed from the geometry read above. Every element
                        ' then starts out selected and of the same type; the element count depends
                        ' on whether there is a parapet.
                        .CalculePositionNoeudPhysique(TypeDeDimensions, EpLongpan, Largeur, lAcrotere, HAcrotere, HPoteaux, Parameters, False)
                        ReDim .ElementsSelectionnes(.nbElements(lAcrotere) - 1)
                        For i = 0 To .nbElements(lAcrotere) - 1
                            .ElementsSelectionnes(i).lSameType = True
                            .ElementsSelectionnes(i).lSelected = True
                        Next i
                    Else : Exit For
                    End If
                End With
            Next

            ' Surface masses are applied only after every frame exists, each frame over its own
            ' length LongueurApplicationMSurf(j).
            If lDataIsValid Then
                For j = 0 To nbPortiques - 1
                    Portiques(j).MAJMassesSurf(MSurfLongpan, MSurfToiture, lAcrotere, LongueurApplicationMSurf(j))
                Next j
            End If
        End If

        'tester les entraxes min et max des portiques
        If lDataIsValid Then
            ' End frames are pinned to 0 and Longueur, and each inner frame must stay at least
            ' Limits.TOTALLENGTHMIN from both neighbours. Example: with neighbours at 0 and 12 and
            ' a minimum of 5, a frame at 6 passes and one at 4 fails. The check runs on these
            ' positions, before the architect shift below.
            Portiques(0).Position = 0
            Portiques(nbPortiques - 1).Position = Longueur
            For j = 1 To nbPortiques - 2
                If Portiques(j - 1).Position + Limits.TOTALLENGTHMIN > Portiques(j).Position OrElse
                    Portiques(j + 1).Position - Limits.TOTALLENGTHMIN < Portiques(j).Position Then
                    lDataIsValid = False
                    Exit For
                End If
            Next
        End If

        ' With architect dimensions, the end frames move inward by the gable thickness plus half
        ' the flange width of column 0 of that end frame. For example, with EpPignon = 0.2 and
        ' Bf = 0.3 the ends sit at 0.35 and Longueur - 0.35.
        If lDataIsValid AndAlso TypeDeDimensions = enu_TypeOfDimensions.Architect Then
            Portiques(0).Position = EpPignon + (Portiques(0).Poteaux(0).Section.Bf / 2)
            Portiques(nbPortiques - 1).Position = Longueur - EpPignon - (Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2)
        End If

        If lDataIsValid AndAlso (Not lBatch) Then
            ' Third progress step at 30%, after all frames have been created and positioned.
            UpdateProgressBar(SubTitles(2), 30)
            If (Not Frm_PortalPlus.panel_Avancement.Visible) AndAlso (Frm_PortalPlus.panelAvancement_btn_Close.Visible) Then
                lDataIsValid = False
            End If
        End If

        'LECTURE DES PORTIQUES INTERMEDIAIRES
        If lDataIsValid Then
            For j = 0 To nbPortiques - 1
                If lDataIsValid AndAlso (Not lBatch) Then
                    ' Progress runs from 30 to 50 across the frames; with 4 frames it shows 35,
                    ' 40, 45 and 50.
                    UpdateProgressBar(SubTitles(2), CInt(30 + (j + 1) / nbPortiques * 20))
                    If (Not Frm_PortalPlus.panel_Avancement.Visible) AndAlso (Frm_PortalPlus.panelAvancement_btn_Close.Visible) Then
                        lDataIsValid = False
                    End If
                End If

                With Portiques(j)

                    ' Load cases are generated once for each modified or calculated frame. The
                    ' flag is set before the wind, snow, exceptional snow and earthquake cases are
                    ' added, so later passes skip this step.
                    If .lModified OrElse .lCalculated Then
                        If (Not .lCasVentNeigeGeneres) Then
                            .Initialise_CasCharges()
                            .lCasVentNeigeGeneres = True
                            Initialise_CasChargesVent(j)
                            Initialise_CasChargesNeige(j)
                            Initialise_CasChargesNeigeExceptionnelle(j) ' **NEIGE EXCEP
                            Initialise_CasChargesSeisme(j)
                        End If
                    End If


                    'LECTURE DES MAINTIENS
                    If .lModified Then

                        'LECTURE DES MAINTIENS HORIZONTAUX
                        .OpenPortique_Maintiens(FileName, lDataIsValid, j)

                        'LECTURE DES CHARGES SUR BARRES
                        .OpenPortique_Charges(FileName, lDataIsValid, j, Version)
                    End If

                    'INITIALISATION AUTO COMBINAISONS (Version 3.0.12)  →  **SEPARATION PORTIQUE EN 2 PARTIES
                    If lDataIsValid Then
                        ' Automatic combinations are generated once, after the load cases above
                        ' exist; the flag prevents a second generation on later passes.
                        If .lModified OrElse .lCalculated Then
                            If (Not .lCombinaisonsGenerees) Then
                                .lCombinaisonsGenerees = True
                                .GenererAutoCombinaisons(Parameters, Seisme)
                            End If
                        End If
                    End If

                    'LECTURE DES COMBINAISONS
                    'A partir de la version 3.0.2
                    If lDataIsValid AndAlso .lModified Then
                        ' Combinations from the file are read over the automatic ones. A read
                        ' failure is not fatal: the automatic combinations are generated again and
                        ' lDataIsValid is restored to True.
                        .OpenPortique_Combinaisons(FileName, lDataIsValid, j, Version)
                        If (Not lDataIsValid) Then
                            .lCombinaisonsGenerees = True
                            .GenererAutoCombinaisons(Parameters, Seisme)
                            lDataIsValid = True
                        End If

                        ' The custom calculation note exists in files from VERSIONS(1) on.
                        If Version >= VERSIONS(1) Then
                            .OpenPortique_NoteCalculPerso(FileName, lDataIsValid, j)
                        End If

                        'options par défaut de la note de calcul si elle n'a pas pu être lue
                        If Version < VERSIONS(1) OrElse (Not lDataIsValid) Then

                            'CAS DE CHARGES
                            For NumCasAct = 0 To .CasCharges.Count - 1
                                ' If the note could not be read, or the file predates it, defaults
                                ' are rebuilt: results are displayed for exactly the active load
                                ' cases and combinations.
                                .CasCharges(NumCasAct).lDisplayResults = .CasCharges(NumCasAct).lActive
                            Next NumCasAct
                            'COMBINAISONS ULS
                            For Numcomb = 0 To .CombinaisonsELU.Count - 1
                                .CombinaisonsELU(Numcomb).lDisplayResults = .CombinaisonsELU(Numcomb).lActive
                            Next Numcomb
                            'COMBINAISONS SLS
                            For Numcomb = 0 To .CombinaisonsELS.Count - 1
                                .CombinaisonsELS(Numcomb).lDisplayResults = .CombinaisonsELS(Numcomb).lActive
                            Next Numcomb

                            ' ULS output options stay on only when at least one ULS combination is
                            ' displayed, and an option already off stays off. Example: with 0
                            ' displayed ULS combinations, lReactions_ULS becomes False.
                            NumCasAct = .nbCombinaisonsELUAffichees
                            If .NoteCalculPerso.lReactions_ULS Then .NoteCalculPerso.lReactions_ULS = (NumCasAct > 0)
                            If .NoteCalculPerso.lDisplacements_ULS Then .NoteCalculPerso.lDisplacements_ULS = (NumCasAct > 0)
                            If .NoteCalculPerso.lInternalForces_ULS Then .NoteCalculPerso.lInternalForces_ULS = (NumCasAct > 0)

                            ' The SLS options follow the same rule, using the count of displayed
                            ' SLS combinations.
                            NumCasAct = .nbCombinaisonsELSAffichees
                            If .NoteCalculPerso.lReactions_SLS Then .NoteCalculPerso.lReactions_SLS = (NumCasAct > 0)
                            If .NoteCalculPerso.lDisplacements_SLS Then .NoteCalculPerso.lDisplacements_SLS = (NumCasAct > 0)
                            If .NoteCalculPerso.lInternalForces_SLS Then .NoteCalculPerso.lInternalForces_SLS = (NumCasAct > 0)

                            '**05/02/2014
                            .NoteCalculPerso.lReactions = (.NoteCalculPerso.lReactions_LoadCases OrElse .NoteCalculPerso.lReactions_ULS OrElse .NoteCalculPerso.lReactions_SLS)
                            .NoteCalculPerso.lDisplacements = (.NoteCalculPerso.lDisplacements_LoadCases OrElse .NoteCalculPerso.lDisplacements_ULS OrElse .NoteCalculPerso.lDisplacements_SLS)
                            .NoteCalculPerso.lInternalForces = (.NoteCalculPerso.lInternalForces_LoadCases OrElse .NoteCalculPerso.lInternalForces_ULS OrElse .NoteCalculPerso.lInternalForces_SLS)

                            ' Each grouped flag is the OR of its parts, and critical factors are
                            ' shown exactly when any analysis result is shown.
                            .NoteCalculPerso.lAnalysisResults = (.NoteCalculPerso.lReactions OrElse .NoteCalculPerso.lDisplacements OrElse .NoteCalculPerso.lInternalForces)
                            .NoteCalculPerso.lOnlyMaxValues = True
                            .NoteCalculPerso.lCriticalFactors = (.NoteCalculPerso.lAnalysisResults)

                            ' A failed note read is not fatal either: the defaults above replace
                            ' it and the load continues.
                            lDataIsValid = True
                        End If

                    End If   'Cas Modif

                    ' A remaining failure, such as a cancel or a bad restraint or load read, stops
                    ' the frame loop.
                    If Not lDataIsValid Then Exit For
                End With 'Portique
            Next j 'Fin boucle portiques
        End If

        If lDataIsValid Then

            ' Only frames flagged as calculated have results in the binary file. nbEtapes counts
            ' them and divides the 50 to 100 part of the progress bar among them.
            nbEtapes = 0
            For j = 0 To Portiques.Count - 1
                If Portiques(j).lCalculated Then
                    nbEtapes += 1
                End If
            Next

            If (nbEtapes > 0) Then
                ' The binary file sits next to the text file: the name is cut at the last
                ' occurrence of the first extension (case-insensitive), and the third extension is
                ' appended.
                Dim FileBinary As String = FileName.Substring(0, FileName.ToUpper.LastIndexOf("." & FileExtensions(0).ToUpper)) & "." & FileExtensions(2)
                Dim lDataIsValidBinary As Boolean = System.IO.File.Exists(FileBinary)

                If (lDataIsValidBinary) Then
                    Dim MyInfoFileTexte As New FileInfo(FileName)
                    Dim DateFileTexte As Date = MyInfoFileTexte.LastWriteTime
                    Dim FileStreamBinary As New System.IO.FileStream(FileBinary, IO.FileMode.Open)
                    Dim binRead As New System.IO.BinaryReader(FileStreamBinary)

                    Try
                        ' The header holds the text file's last write time as six Int32 values
                        ' (year, month, day, hour, minute, second), then its length as Int64.
                        ' Results are used only when both match the text file to the second, so
                        ' editing the text file afterwards discards them. An impossible date makes
                        ' New Date throw, which counts as a mismatch.
                        Dim DateFileBinary As New Date(binRead.ReadInt32, binRead.ReadInt32, binRead.ReadInt32, binRead.ReadInt32, binRead.ReadInt32, binRead.ReadInt32)
                        Dim FLENGTHBinary As Long = binRead.ReadInt64
                        lDataIsValidBinary = (DateFileBinary.Year = DateFileTexte.Year AndAlso DateFileBinary.Month = DateFileTexte.Month AndAlso DateFileBinary.Day = DateFileTexte.Day AndAlso DateFileBinary.Hour = DateFileTexte.Hour AndAlso DateFileBinary.Minute = DateFileTexte.Minute AndAlso DateFileBinary.Second = DateFileTexte.Second AndAlso
                                             MyInfoFileTexte.Length = FLENGTHBinary)
                    Catch ex As Exception
                        lDataIsValidBinary = False
                    End Try

                    If (lDataIsValidBinary) Then
                        Dim NumEtape As Integer = 0

                        For j = 0 To Portiques.Count - 1
                            If Portiques(j).lCalculated Then
                                If (Portiques(j).lVerified) Then
                                    ' NewSize is the number of result parts for this frame: 2 when
                                    ' verified (FE then EL), 1 for FE only. It splits the frame's
                                    ' share of the progress bar.
                                    NewSize = 2
                                Else
                                    NewSize = 1
                                End If

                                NumEtape += 1

                                ' For frames with earthquake cases, modal results come before the
                                ' FE results. The reads follow the file's order for each frame in
                                ' turn: modal, then FE, then EL.
                                If Portiques(j).nbCasSEISME > 0 Then
                                    Portiques(j).ResultatsModal.OpenResultsModal(binRead, lDataIsValidBinary)
                                End If

                                If (lDataIsValidBinary) Then
                                    ' Example: with 2 calculated frames, both verified, each part
                                    ' spans CInt(50/2/2) = 12. The first frame's FE part starts at
                                    ' 50 and its EL part at CInt(62.5) = 62; the second frame's FE
                                    ' part starts at 75.
                                    Portiques(j).OpenPortique_ResultsFE(binRead, lDataIsValidBinary, CInt(50 / nbEtapes / NewSize), CInt(50 + 50 / nbEtapes * (NumEtape - 1)), SubTitles(0) & " (" & SubTitles(3) & " " & Mod_Outils.NomPortique(j) & ")", lBatch)
                                End If

                                If (lDataIsValidBinary) Then
                                    If Portiques(j).lVerified Then
                                        Portiques(j).OpenPortique_ResultsEL(binRead, lAcrotere, lDataIsValidBinary, CInt(50 / nbEtapes / NewSize), CInt(50 + 50 / nbEtapes * (NumEtape - 1) + 50 / nbEtapes / NewSize), SubTitles(1) & " (" & SubTitles(3) & " " & Mod_Outils.NomPortique(j) & ")", lBatch)
                                    End If
                                End If

                                ' One failed part stops the reading, since every later part is
                                ' read from the stream position this one leaves behind.
                                If (Not lDataIsValidBinary) Then Exit For
                            End If
                        Next j
                    End If

                    FileStreamBinary.Close()
                    binRead.Close()
                End If

                ' A missing, mismatched or unreadable binary clears the calculated and verified
                ' flags of every frame, so the model loads without results instead of failing.
                If (Not lDataIsValidBinary) Then
                    For j = 0 To Portiques.Count - 1
                        Portiques(j).lCalculated = False
                        Portiques(j).lVerified = False
                    Next j
                End If
            End If

        End If

        ' The progress bar is closed before any message box is shown.
        If (Not lBatch) Then CloseProgressbar()

        If (Not lDataIsValid) Then
            'MESSAGE LOAD ERROR
            Dim dicoTemp2 As New Dictionary(Of String, String)
            Dim ErrorTexte As String
            ' Messages come from the #ERRORMESSAGES block of the language file, with the English
            ' text as fallback when the key is missing.
            Dim LinesOfFileToOpen2 As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")

            LinesOfFileToOpen2.CreationBloc(dicoTemp2)

            ErrorTexte = "Error in loading file"
            Try
                ErrorTexte = dicoTemp2("ERRREADFILE")
            Catch ex As Exception
            Finally
                dicoTemp2.Clear()
            End Try

            ' The failure message names the file and uses a critical icon; the data already loaded
            ' is left as it is.
            MsgBox(ErrorTexte & " :" & FileName, MsgBoxStyle.Critical, InfoPORTAL.Racine)

        Else
            '*****************
            'GESTION ERREUR - PROFILES
            '*****************
            If ListeProfilsInconnus.Count > 0 Then
                'MESSAGE LOAD ERROR
                Dim dicoTemp3 As New Dictionary(Of String, String)
                Dim ErrorTexte As String
                Dim LinesOfFileToOpen3 As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")

                LinesOfFileToOpen3.CreationBloc(dicoTemp3)

                ErrorTexte = "Unrecognized profiles"
                Try
                    ErrorTexte = dicoTemp3("UNRECOGNIZED")
                Catch ex As Exception
                Finally
                    dicoTemp3.Clear()
                End Try
                ' Example: with unknown profiles P1 and P2, the message is the text, " :", then
                ' one line per profile, each starting with a space.
                ErrorTexte &= " :" & vbCrLf

                For line = 0 To ListeProfilsInconnus.Count - 1
                    ErrorTexte &= " " & ListeProfilsInconnus(line) & vbCrLf
                Next line

                MsgBox(ErrorTexte, MsgBoxStyle.Information, InfoPORTAL.Titre)
            End If

            '*****************
            'GESTION ERREUR - ACIERS
            '*****************
            If ListeAciersInconnus.Count > 0 Then
                'MESSAGE LOAD ERROR
                Dim dicoTemp4 As New Dictionary(Of String, String)
                Dim ErrorTexte As String
                Dim LinesOfFileToOpen4 As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")

                LinesOfFileToOpen4.CreationBloc(dicoTemp4)

                ErrorTexte = "Unrecognized steel grades will be replaced by"
                Try
                    ErrorTexte = dicoTemp4("NEWGRADES")
                Catch ex As Exception
                Finally
                    dicoTemp4.Clear()
                End Try
                ErrorTexte &= " :" & vbCrLf

                For line = 0 To ListeAciersInconnus.Count - 1
                    ' Each line pairs an unknown grade with the replacement stored at the same
                    ' index in the parallel list.
                    ErrorTexte &= " " & ListeAciersInconnus(line) & " : " & ListeAciersRemplacement(line) & vbCrLf
                Next line

                MsgBox(ErrorTexte, MsgBoxStyle.Information, InfoPORTAL.Titre)
            End If

            ' Wind and snow objects are aligned with the standard read from #PARAMETERS.
            VentN.IsFrenchNA = (Parameters.Standard = enu_Reglements.EurocodeANFrance)
            Neige.IsFrenchNA = (Parameters.Standard = enu_Reglements.EurocodeANFrance)

            ' A freshly opened building counts as unmodified; this line is reached only after a
            ' successful load.
            IsModified = False
        End If

    End Sub

End Class
