' Serializes the whole building into a line-oriented text file of "#SECTION" headers and "KEY =
' value" lines. Sections follow in a fixed order: banner, general info, calculation parameters,
' geometry, openings, PRS sections, snow, wind and earthquake, then the general frame and each
' frame. Before a modified frame is written, its load cases and combinations are generated if they
' do not exist yet, so the file always holds them. When at least one frame has been calculated, a
' second binary file holds the results. That binary file starts with a stamp of the text file's
' write time and length, so the text file must be written first.
Imports Portal
Partial Public Class Cls_Batiment

    ''' <summary>
    ''' Generate text file describing the building
    ''' </summary>
    Public Sub SaveBatiment()

        ' Every output line is collected here in order and written to disk in a single EcrireFile
        ' call once all sections and frames have been added.
        Dim lStrParam As New List(Of String)
        Dim StrHeader As String
        Dim StrDim As String
        Dim StrBuffer As String
        Dim i As Integer

        StrHeader = "| PORTAL PLUS software - " & GetVersion() & " |"
        StrDim = "+"
        ' The loop adds Length-2 dashes, and the two "+" make the border exactly as long as the
        ' header; a 30-character header gets 28 dashes and a 30-character border.
        For i = 0 To StrHeader.Length - 3
            StrDim = StrDim & "-"
        Next
        StrDim = StrDim & "+"

        lStrParam.Add(StrDim)
        lStrParam.Add(StrHeader)
        lStrParam.Add(StrDim)
        lStrParam.Add(String.Empty)

        lStrParam.Add("#GENERAL")
        ' Format with "0.00" always shows two decimals, so a version value of 3.1 is written as
        ' "3.10".
        lStrParam.Add("  VERSION    = " & Format(GetVersionDbl(), "0.00"))
        lStrParam.Add("  USERNAME   = " & InfoUtilisateur)
        lStrParam.Add("  COMPANY    = " & InfoSociete)
        lStrParam.Add("  BUILDINGID = " & InfoBatimentID)
        lStrParam.Add("  PROJECT    = " & InfoProjet)
        ' The comment must stay on one line of the file, so it is split on CR and LF characters
        ' and rejoined with ";".
        Dim lSep As Char() = {ChrW(13), ChrW(13), ChrW(10)}
        StrBuffer = String.Empty
        If InfoCommentaire <> String.Empty Then
            ' For "a" CR LF "b", Split gives "a", "", "b". The empty piece is skipped, so the
            ' result is "a;b". The first piece is kept even when it is empty.
            Dim lcom As String() = InfoCommentaire.Split(lSep)
            StrBuffer = lcom(0)
            For i = 1 To lcom.GetUpperBound(0)
                If lcom(i) <> String.Empty Then StrBuffer = StrBuffer & ";" & lcom(i)
            Next
        End If
        lStrParam.Add("  COMMENT    = " & StrBuffer)

        lStrParam.Add(String.Empty)
        lStrParam.Add("#PARAMETERS")
        ' These values are concatenated with default string conversion rather than
        ' FormatRealNumber, so their decimal separator follows the current culture.
        lStrParam.Add("  GAMMAGSUP           = " & Parameters.GammaGSup)
        lStrParam.Add("  GAMMAGINF           = " & Parameters.GammaGInf)
        lStrParam.Add("  GAMMAQ              = " & Parameters.GammaQ)
        lStrParam.Add("  GAMMAM0             = " & Parameters.GammaM0)
        lStrParam.Add("  GAMMAM1             = " & Parameters.GammaM1)
        lStrParam.Add("  ETA                 = " & Parameters.Eta)
        lStrParam.Add("  STANDARDS           = " & Parameters.Standard)
        lStrParam.Add("  PLASTICMOMENT       = " & Parameters.PlasticMoment)
        lStrParam.Add("  LTBUCKLING          = " & Parameters.LTBuckling)
        lStrParam.Add("  FACTORKIJ           = " & Parameters.FactorsKij)
        ' The unary minus turns a Boolean True (-1 in VB) into 1, so the flag is written as 1 or
        ' 0. The same negation is used for the other Boolean flags in this method.
        lStrParam.Add("  FACTORF             = " & -Parameters.lFactorF)
        lStrParam.Add("  FHORIZONTAL         = " & Parameters.Fh)
        lStrParam.Add("  FVERTICAL_APEX_GQ   = " & Parameters.Fv_apex_GQ)
        lStrParam.Add("  FVERTICAL_APEX_Q    = " & Parameters.Fv_apex_Q)
        lStrParam.Add("  FVERTICAL_FLOOR_GQ  = " & Parameters.Fv_floor_GQ)
        lStrParam.Add("  FVERTICAL_FLOOR_Q   = " & Parameters.Fv_floor_Q)
        ' The threshold is inclusive: an altitude of exactly 1000 writes the "_inf1000" snow
        ' factors, and anything above writes the "_sup1000" set under the same keys.
        If Neige.Altitude <= 1000 Then
            lStrParam.Add("  SNOWPSI0            = " & Parameters.SnowPsi0_inf1000)
            lStrParam.Add("  SNOWPSI1            = " & Parameters.SnowPsi1_inf1000)
            lStrParam.Add("  SNOWPSI2            = " & Parameters.SnowPsi2_inf1000)
            lStrParam.Add("  SNOWPHI             = " & Parameters.Snowphi_inf1000)
        Else
            lStrParam.Add("  SNOWPSI0            = " & Parameters.SnowPsi0_sup1000)
            lStrParam.Add("  SNOWPSI1            = " & Parameters.SnowPsi1_sup1000)
            lStrParam.Add("  SNOWPSI2            = " & Parameters.SnowPsi2_sup1000)
            lStrParam.Add("  SNOWPHI             = " & Parameters.Snowphi_sup1000)
        End If

        lStrParam.Add("  WINDPSI0            = " & Parameters.WindPsi0)
        lStrParam.Add("  WINDPSI1            = " & Parameters.WindPsi1)
        lStrParam.Add("  WINDPSI2            = " & Parameters.WindPsi2)
        lStrParam.Add("  WINDPHI             = " & Parameters.Windphi)
        lStrParam.Add("  DMIN2NODES          = " & Parameters.dmin2nodes)
        lStrParam.Add("  NBSECTIONS          = " & Parameters.nbSections)
        lStrParam.Add("  NBITERMAX           = " & Parameters.nbIterMax)
        lStrParam.Add("  TOLERANCE2D         = " & Parameters.tolerance2D)
        lStrParam.Add("  NBELEMENTSLTB       = " & Parameters.nbElementsLTB)
        lStrParam.Add("  TOLERANCELTB        = " & Parameters.toleranceLTB)
        lStrParam.Add("  ULSCOMBINATIONS     = " & -Parameters.lULSCombinations)
        lStrParam.Add("  SLSCOMBINATIONS     = " & -Parameters.lSLSCombinations)
        lStrParam.Add("  NBELEMENTS          = " & Parameters.nbElements)

        lStrParam.Add(String.Empty)
        lStrParam.Add("#GEOMETRY")
        lStrParam.Add("  DIMENSIONSTYPE     = " & TypeDeDimensions)
        ' Geometry lengths go through FormatRealNumber, so their text form is controlled by that
        ' helper rather than by default conversion.
        lStrParam.Add("  TOTALLENGTH        = " & FormatRealNumber(Longueur))
        lStrParam.Add("  TOTALWIDTH         = " & FormatRealNumber(Largeur))
        lStrParam.Add("  HEIGHTCOLUMN       = " & FormatRealNumber(HPoteaux))
        lStrParam.Add("  PARAPET            = " & -lAcrotere)
        ' HEIGHTPARAPET appears only when a parapet is present, so a reader must treat the key as
        ' optional and rely on the PARAPET value written just above.
        If lAcrotere Then
            lStrParam.Add("  HEIGHTPARAPET      = " & FormatRealNumber(HAcrotere))
        End If
        lStrParam.Add("  THICKNESSROOF      = " & FormatRealNumber(EpToiture))
        lStrParam.Add("  MASSROOF           = " & FormatRealNumber(MSurfToiture))
        lStrParam.Add("  THICKNESSGABLE     = " & FormatRealNumber(EpPignon))
        lStrParam.Add("  THICKNESSLONGPAN   = " & FormatRealNumber(EpLongpan))
        lStrParam.Add("  MASSLONGPAN        = " & FormatRealNumber(MSurfLongpan))
        lStrParam.Add("  NBFRAMES           = " & nbPortiques)
        lStrParam.Add("  NBSPANS            = " & nbTravees)

        lStrParam.Add(String.Empty)
        lStrParam.Add("#OPENINGS")
        Dim str As String
        ' Ouvertures is indexed 0 to 3, and each index is written under its own key prefix: A
        ' gable, X gable, 1 longside, N longside. Each block writes whether the wall is detailed
        ' or global, the global ratio and the opening count.
        If Ouvertures(0).lDetail Then
            str = "Detailed"
        Else
            str = "Global"
        End If
        lStrParam.Add("   AGable            = " & str)
        lStrParam.Add("   AProOuv           = " & GetStringInUnit(Ouvertures(0).AireGlobal, enu_TypeVariable.SansDimension, 5, 5, False))
        lStrParam.Add("   ANbOuv            = " & Ouvertures(0).Ouvertures.Count)
        ' Each opening gets a key numbered from 0 with four space-separated values: PosXY, PosZ,
        ' Largeur, Hauteur. With a count of 0 the loop body never runs and only ANbOuv = 0 is
        ' written.
        For i = 0 To Ouvertures(0).Ouvertures.Count - 1
            lStrParam.Add("   AOuv" & i & "             = " & GetStringInUnit(Ouvertures(0).Ouvertures(i).PosXY, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(0).Ouvertures(i).PosZ, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(0).Ouvertures(i).Largeur, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(0).Ouvertures(i).Hauteur, enu_TypeVariable.SansDimension, 4, 3, False))
        Next


        If Ouvertures(1).lDetail Then
            str = "Detailed"
        Else
            str = "Global"
        End If
        lStrParam.Add("   XGable            = " & str)
        lStrParam.Add("   XProOuv           = " & GetStringInUnit(Ouvertures(1).AireGlobal, enu_TypeVariable.SansDimension, 5, 5, False))
        lStrParam.Add("   XNbOuv            = " & Ouvertures(1).Ouvertures.Count)
        For i = 0 To Ouvertures(1).Ouvertures.Count - 1
            lStrParam.Add("   XOuv" & i & "             = " & GetStringInUnit(Ouvertures(1).Ouvertures(i).PosXY, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(1).Ouvertures(i).PosZ, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(1).Ouvertures(i).Largeur, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(1).Ouvertures(i).Hauteur, enu_TypeVariable.SansDimension, 4, 3, False))
        Next

        If Ouvertures(2).lDetail Then
            str = "Detailed"
        Else
            str = "Global"
        End If
        lStrParam.Add("   1Longside         = " & str)
        lStrParam.Add("   1ProOuv           = " & GetStringInUnit(Ouvertures(2).AireGlobal, enu_TypeVariable.SansDimension, 5, 5, False))
        lStrParam.Add("   1NbOuv            = " & Ouvertures(2).Ouvertures.Count)
        For i = 0 To Ouvertures(2).Ouvertures.Count - 1
            ' The padding after "1Ouv" differs from the other three walls, so readers should
            ' locate the value by the "=" sign rather than by column position.
            lStrParam.Add("   1Ouv" & i & "          = " & GetStringInUnit(Ouvertures(2).Ouvertures(i).PosXY, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(2).Ouvertures(i).PosZ, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(2).Ouvertures(i).Largeur, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(2).Ouvertures(i).Hauteur, enu_TypeVariable.SansDimension, 4, 3, False))
        Next

        If Ouvertures(3).lDetail Then
            str = "Detailed"
        Else
            str = "Global"
        End If
        lStrParam.Add("   NLongside         = " & str)
        lStrParam.Add("   NProOuv           = " & GetStringInUnit(Ouvertures(3).AireGlobal, enu_TypeVariable.SansDimension, 5, 5, False))
        lStrParam.Add("   NNbOuv            = " & Ouvertures(3).Ouvertures.Count)
        For i = 0 To Ouvertures(3).Ouvertures.Count - 1
            lStrParam.Add("   NOuv" & i & "             = " & GetStringInUnit(Ouvertures(3).Ouvertures(i).PosXY, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(3).Ouvertures(i).PosZ, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(3).Ouvertures(i).Largeur, enu_TypeVariable.SansDimension, 4, 3, False) & " " &
                          GetStringInUnit(Ouvertures(3).Ouvertures(i).Hauteur, enu_TypeVariable.SansDimension, 4, 3, False))
        Next

        lStrParam.Add(String.Empty)
        lStrParam.Add("#PRS")
        ' The count is written first so a reader knows how many numbered PRS blocks follow.
        lStrParam.Add("  NBPRS              = " & CataloguePRSDimensions.Count)
        ' The counter restarts here so PRS numbering is 1-based. Each entry produces six lines,
        ' for label and the dimensions H, Bf, Tf, Tw and Rc.
        i = 0
        For Each Prs As KeyValuePair(Of String, cls_Section) In CataloguePRSDimensions
            i += 1
            lStrParam.Add("  PRS " & i & " LABEL        = " & Prs.Value.Etiquette)
            lStrParam.Add("  PRS " & i & " HT           = " & Prs.Value.H)
            lStrParam.Add("  PRS " & i & " BF           = " & Prs.Value.Bf)
            lStrParam.Add("  PRS " & i & " TF           = " & Prs.Value.Tf)
            lStrParam.Add("  PRS " & i & " TW           = " & Prs.Value.Tw)
            lStrParam.Add("  PRS " & i & " RC           = " & Prs.Value.Rc)
        Next

        lStrParam.Add(String.Empty)
        lStrParam.Add("#SNOW")
        lStrParam.Add("  Region        = " & Neige.RegionNeige)
        lStrParam.Add("  Altitude      = " & GetStringInUnit(Neige.Altitude, enu_TypeVariable.SansDimension, 4, 3, False))
        lStrParam.Add("  Exposure      = " & GetStringInUnit(Neige.CoefCe, enu_TypeVariable.SansDimension, 4, 3, False))
        lStrParam.Add("  Thermal       = " & GetStringInUnit(Neige.CoefCt, enu_TypeVariable.SansDimension, 4, 3, False))
        lStrParam.Add("  Exceptional   = " & GetStringInUnit(Neige.CoefESL, enu_TypeVariable.SansDimension, 4, 3, False))
        lStrParam.Add("  SkValue       = " & GetStringInUnit(Neige.ValeurCaracteristique, enu_TypeVariable.SansDimension, 4, 3, False))
        If Neige.PriseEnCompteChutteExceptionnelle Then
            str = "YES"
        Else
            str = "NO"
        End If
        lStrParam.Add("  ConsiderESL   = " & str)
        If Neige.PriseEnCompteAccumulationExceptionnelle Then
            str = "YES"
        Else
            str = "NO"
        End If
        lStrParam.Add("  Accumulation  = " & str)
        lStrParam.Add("  SAdValue      = " & GetStringInUnit(Neige.ValeurExceptionnelle, enu_TypeVariable.SansDimension, 4, 3, False))
        If Neige.lSpecificFNA Then
            str = "YES"
        Else
            str = "NO"
        End If
        lStrParam.Add("  Specific      = " & str)
        ' Only MoinsQue3 is written as Less3; every other slope value, including any added later
        ' to the enumeration, is written as Greater3.
        Select Case Neige.PenteParapet
            Case Enu_PenteEcoulementEau.MoinsQue3
                lStrParam.Add("  ParapetSlope  = Less3")
            Case Else
                lStrParam.Add("  ParapetSlope  = Greater3")
        End Select
        Select Case Neige.PenteNoue
            Case Enu_PenteEcoulementEau.MoinsQue3
                lStrParam.Add("  ValleySlope   = Less3")
            Case Else
                lStrParam.Add("  ValleySlope   = Greater3")
        End Select

        lStrParam.Add(String.Empty)
        lStrParam.Add("#WIND")
        ' Enumeration values are mapped to fixed labels rather than their names, so "Réunion" is
        ' written without the accent and numbered regions as bare digits.
        Select Case VentN.RegionFrenchNA
            Case enu_RegionVentFrenchNA.Guadeloupe
                str = "Guadeloupe"
            Case enu_RegionVentFrenchNA.Guyane
                str = "Guyane"
            Case enu_RegionVentFrenchNA.Martinique
                str = "Martinique"
            Case enu_RegionVentFrenchNA.Region_1
                str = "1"
            Case enu_RegionVentFrenchNA.Region_2
                str = "2"
            Case enu_RegionVentFrenchNA.Region_3
                str = "3"
            Case enu_RegionVentFrenchNA.Region_4
                str = "4"
            Case enu_RegionVentFrenchNA.Réunion
                str = "Reunion"
        End Select
        lStrParam.Add("  Region        = " & str)
        lStrParam.Add("  BasicSpeed    = " & GetStringInUnit(VentN.VitesseBase, enu_TypeVariable.SansDimension, 5, 3, False))
        lStrParam.Add("  CSeason       = " & GetStringInUnit(VentN.CoefSeason, enu_TypeVariable.SansDimension, 5, 3, False))
        lStrParam.Add("  Orientation   = " & GetStringInUnit(VentN.OrientationBatiment, enu_TypeVariable.SansDimension, 5, 3, False))
        ' Each four-element array is written on a single line, with entries 0 to 3 separated by
        ' spaces.
        lStrParam.Add("  Orography     = " & GetStringInUnit(VentN.C0_Orography(0), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.C0_Orography(1), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.C0_Orography(2), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.C0_Orography(3), enu_TypeVariable.SansDimension, 5, 3, False))
        lStrParam.Add("  TerrainCat    = " & VentN.CategorieTerrain(0) & " " &
                          VentN.CategorieTerrain(1) & " " &
                          VentN.CategorieTerrain(2) & " " &
                          VentN.CategorieTerrain(3))
        lStrParam.Add("  DirectionF    = " & GetStringInUnit(VentN.CoefficientDirection(0), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.CoefficientDirection(1), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.CoefficientDirection(2), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN.CoefficientDirection(3), enu_TypeVariable.SansDimension, 5, 3, False))
        ' Here VentN itself is indexed 0 to 3 through its default indexed member, unlike the named
        ' arrays on the previous lines.
        lStrParam.Add("  Turbulence    = " & GetStringInUnit(VentN(0), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN(1), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN(2), enu_TypeVariable.SansDimension, 5, 3, False) & " " &
                          GetStringInUnit(VentN(3), enu_TypeVariable.SansDimension, 5, 3, False))
        Select Case VentN.ZoneCoefDirectionFNA
            Case enu_ZoneCoefDirFrenchNA.Zone1
                str = "Zone 1"
            Case enu_ZoneCoefDirFrenchNA.Zone2
                str = "Zone 2"
            Case enu_ZoneCoefDirFrenchNA.Zone3
                str = "Zone 3"
        End Select
        lStrParam.Add("  CDirZone      = " & str)
        If VentN.lCdir1Imposed Then
            lStrParam.Add("  1Cdir         = Yes")
        Else
            lStrParam.Add("  1Cdir         = No")
        End If
        If VentN.lRedLackCorrelation Then
            lStrParam.Add("  RCorrelat     = Yes")
        Else
            lStrParam.Add("  RCorrelat     = No")
        End If
        lStrParam.Add("  FREQUENCY      = " & -VentN.lFrequenceUser)
        lStrParam.Add("  LONGIFREQ      = " & VentN.FrequenceLongitudinal)
        lStrParam.Add("  TRANSFREQ      = " & VentN.FrequenceTransversal)

        lStrParam.Add(String.Empty)
        lStrParam.Add("#EARTHQUAKE")
        ' Several seismic values are read through members that take a Boolean, and the value
        ' passed is whether the standard is EurocodeANFrance, so the written numbers depend on the
        ' chosen standard.
        With Seisme
            lStrParam.Add("  CALCULATION            = " & -.lEarthquakeCalculation)
            lStrParam.Add("  ZONE                   = " & .Zone)
            lStrParam.Add("  GROUNDTYPE             = " & STRTypedeSol(.GroundType))
            lStrParam.Add("  SPECTRUMTYPE           = " & .SpectrumType)
            lStrParam.Add("  AGR                    = " & .agr(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  IMPORTANCECLASS        = " & STRClasseImportance(.ClasseImportance))
            lStrParam.Add("  GAMMAI                 = " & .gammaI(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  DAMPING                = " & .CoefAmortissement)
            lStrParam.Add("  BETA                   = " & .Beta(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  Q                      = " & .q)
            lStrParam.Add("  NU                     = " & .nu(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  NBMODES                = " & .nbModes)
            lStrParam.Add("  CUMUL                  = " & .CumulMethod)
            lStrParam.Add("  SH                     = " & .Sh(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  TBH                    = " & .TBh(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  TCH                    = " & .TCh(Parameters.Standard = enu_Reglements.EurocodeANFrance))
            lStrParam.Add("  TDH                    = " & .TDh(Parameters.Standard = enu_Reglements.EurocodeANFrance))
        End With

        lStrParam.Add(String.Empty)

        ' The general frame is written first with index -1, ahead of the numbered frames 0 to
        ' nbPortiques-1.
        PortiqueGeneral.SavePortique_General(lStrParam, -1)

        Dim Port As Cls_Portique
        For i = 0 To nbPortiques - 1
            Port = Portiques(i)
            Port.SavePortique_General(lStrParam, i)
            ' Loads, restraints, combinations and custom notes are written only for modified
            ' frames; other frames contribute just their general block.
            If Port.lModified Then
                ' The flag is set before the building-level initialisers run for frame i, so a
                ' second save does not regenerate and overwrite existing wind, snow, exceptional
                ' snow and seismic cases.
                If Not Port.lCasVentNeigeGeneres Then
                    Port.Initialise_CasCharges()
                    Port.lCasVentNeigeGeneres = True

                    Initialise_CasChargesVent(i)
                    Initialise_CasChargesNeige(i)
                    Initialise_CasChargesNeigeExceptionnelle(i)
                    Initialise_CasChargesSeisme(i)
                End If
                ' Combinations are generated after the load cases exist, because they are built
                ' from the frame's cases together with Parameters and Seisme. The flag again makes
                ' this a one-time step.
                If Not Port.lCombinaisonsGenerees Then
                    Port.lCombinaisonsGenerees = True
                    Port.GenererAutoCombinaisons(Parameters, Seisme)
                End If
                Port.SavePortique_Maintiens(i, lStrParam)
                Port.SavePortique_Charges(i, lStrParam)
                Port.SavePortique_Combinaisons(i, lStrParam)
                Port.SavePortique_NoteCalculPerso(i, lStrParam)
            End If

            Port = Nothing
        Next

        ' The text file must be complete on disk before the results file is opened, because its
        ' write time and length are read back below as the results header.
        Call EcrireFile(FileName, lStrParam)

        'Save Results if exists
        Dim LResultsExids As Boolean = False

        ' The scan stops at the first calculated frame; the results file is produced only if at
        ' least one exists.
        For i = 0 To Portiques.Count - 1
            If Portiques(i).lCalculated Then
                LResultsExids = True
                Exit For
            End If
        Next

        If LResultsExids Then
            ' file to save binary data
            Dim FINfo As New IO.FileInfo(FileName)
            Dim DT As Date = FINfo.LastWriteTime
            Dim lSaved As Boolean = True
            ' The results name swaps the text extension for the results one, so "Hall.abc" becomes
            ' "Hall.xyz" when FileExtensions(0) is "abc" and FileExtensions(2) is "xyz". FileName
            ' must contain "." plus FileExtensions(0), otherwise LastIndexOf returns -1 and
            ' Substring throws.
            Dim FileNameR As String = FileName.Substring(0, FileName.LastIndexOf("." & FileExtensions(0))) & "." & FileExtensions(2)

            ' FileMode.Create replaces any existing results file, so stale results from an earlier
            ' save do not survive.
            Dim FS As New IO.FileStream(FileNameR, IO.FileMode.Create)
            Dim BW As New IO.BinaryWriter(FS)
            Try
                ' The header is six Int32 values (year, month, day, hour, minute, second) followed
                ' by the Int64 length, 32 bytes in all. A loader can compare them with the text
                ' file to tell whether these results belong to it.
                BW.Write(DT.Year)
                BW.Write(DT.Month)
                BW.Write(DT.Day)
                BW.Write(DT.Hour)
                BW.Write(DT.Minute)
                BW.Write(DT.Second)
                BW.Write(FINfo.Length)

            Catch ex As Exception
                lSaved = False
            End Try
            ' For each calculated frame, three blocks are written in order: modal results (only
            ' when it has seismic cases), finite-element results, then verification results (only
            ' when verified). Each step runs only while lSaved is still True.
            If lSaved Then
                For i = 0 To Portiques.Count - 1
                    If Portiques(i).lCalculated Then

                        ' 4 - Save Modal Results
                        If Portiques(i).nbCasSEISME() > 0 Then Portiques(i).ResultatsModal.SaveResultsModal(BW, lSaved)

                        ' 5 - Save Structure Results
                        If lSaved Then Portiques(i).SavePortique_ResultsEF(BW, lSaved)

                        ' 6 - Save Verification results
                        If lSaved Then If Portiques(i).lVerified Then Portiques(i).SavePortique_ResultsEL(BW, lAcrotere, lSaved)

                        ' The loop stops at the first frame whose write leaves lSaved False, so no
                        ' further frames are appended after a failure.
                        If Not lSaved Then Exit For
                    End If
                Next
            End If


            If Not lSaved Then
                Dim lDic As New Dictionary(Of String, String)
                ' The message is taken from the "#ERRORMESSAGES" block of the current language
                ' file. If the ERRWRITEFILE key is missing, the dictionary lookup throws, the
                ' exception is swallowed, and the English default assigned just above is shown.
                Dim LFR As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
                LFR.CreationBloc(lDic)
                Dim StrMsg As String = "Error in writting file"
                Try
                    StrMsg = lDic("ERRWRITEFILE")

                Catch ex As Exception

                Finally
                    lDic.Clear()

                End Try

                ' The user sees the message together with the results file path; the text file
                ' written earlier is left in place.
                MsgBox(StrMsg & " " & FileNameR, MsgBoxStyle.Critical, InfoPORTAL.Titre)
            End If

            ' close file
            BW.Close()
            FS.Close()

        End If

        'Remove modif
        IsModified = False
        ' Both flags are cleared even when the results file failed, since the text file holding
        ' the building description was already written.
        IsNewBatiment = False
    End Sub
End Class
