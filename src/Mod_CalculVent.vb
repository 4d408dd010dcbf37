' Computes wind actions on a portal-frame building. Terrain, orography and reference-speed data
' give the mean speed, turbulence intensity and peak pressure at a stack of reference heights. A
' background-and-resonant chain gives a structural factor, and lookups give external and internal
' pressure coefficients for wall, parapet and roof zones. CalculVentPortique drives one frame: it
' builds the pressure profile, lays out zones with the InitialiseZones routines, then
' ActionVentPoteau and ActionVentPoutres integrate each zone's coefficient over the frame's
' tributary strip into uniform line loads, which the second overload writes onto the frame's
' members under one load case. The lFrenchNA flag selects between two table sets throughout, and
' several routines read Mod_Declarations.MyBatiment and the module-wide RauAir, so that shared
' state must be set before they run.
Imports Cticm_Analys2D_PTP

Module Mod_CalculVent

    ''' <summary>
    ''' Roughness lengths z0 per terrain category index 0 to 4. The category stored on the wind
    ''' object is used directly as the index, so a value outside 0..4 raises an
    ''' IndexOutOfRangeException. The French arrays replace these whenever lFrenchNA is set.
    ''' </summary>
    Private RugositeZ0_EN() As Double = {0.003, 0.01, 0.05, 0.3, 1.0}
    Private RugositeZ0_French() As Double = {0.005, 0.05, 0.2, 0.5, 1.0}
    ''' <summary>
    ''' Minimum heights zMin per category, with the same indexing. Below zMin the roughness,
    ''' turbulence and length-scale formulas use zMin instead of the actual height.
    ''' </summary>
    Private RugositeZMin_EN() As Double = {1.0, 1.0, 2.0, 5.0, 10.0}
    Private RugositeZMin_French() As Double = {1.0, 2.0, 5.0, 9.0, 15.0}
    ''' <summary>
    ''' Display symbols per category index. The two sets label the same five indices differently, so
    ''' a stored index keeps its position but not its label when the flag changes.
    ''' </summary>
    Private SymbCategorie_EN() As String = {"0", "I", "II", "III", "IV"}
    Private SymbCategorie_French() As String = {"0", "II", "IIIa", "IIIb", "IV"}

    ''' <summary>
    ''' Returns z0 for a category index from the table chosen by lFrenchNA. For example, category 3
    ''' gives 0.3 with the EN table and 0.5 with the French one.
    ''' </summary>
    Public Function GetRugositeZ0(ByVal Categorie As Int32, ByVal lFrenchNA As Boolean) As Double
        If lFrenchNA = True Then
            Return RugositeZ0_French(Categorie)
        Else
            Return RugositeZ0_EN(Categorie)
        End If
    End Function

    ''' <summary>
    ''' Same lookup for zMin; category 4 gives 10 with the EN table and 15 with the French one.
    ''' </summary>
    Public Function GetRugositeZMin(ByVal Categorie As Int32, ByVal lFrenchNA As Boolean) As Double
        If lFrenchNA = True Then
            Return RugositeZMin_French(Categorie)
        Else
            Return RugositeZMin_EN(Categorie)
        End If
    End Function

    ''' <summary>
    ''' Resolves the category to its z0 and zMin from one table pair and defers to the numeric
    ''' overload, so both lookups always come from the same flag.
    ''' </summary>
    Public Function GetRugositeKR(ByVal Categorie As Int32, ByVal lFrenchNA As Boolean) As Double
        Dim RugositeZ0 As Double
        Dim RugositeZMin As Double

        If lFrenchNA = True Then
            RugositeZ0 = RugositeZ0_French(Categorie)
            RugositeZMin = RugositeZMin_French(Categorie)
        Else
            RugositeZ0 = RugositeZ0_EN(Categorie)
            RugositeZMin = RugositeZMin_EN(Categorie)
        End If

        Return GetRugositeKR(RugositeZ0, RugositeZMin, lFrenchNA)
    End Function

    ''' <summary>
    ''' Terrain factor kR = 0.19 (z0 / z0ref)^0.07. The reference roughness is read from the active
    ''' table: index 1 of the French one or index 2 of the EN one, both holding 0.05. For z0 = 0.3:
    ''' 0.19 × 6^0.07 ≈ 0.19 × 1.134 ≈ 0.215.
    ''' </summary>
    Public Function GetRugositeKR(ByVal z0 As Double, ByVal zMin As Double, ByVal lFrenchNA As Boolean) As Double
        Dim kR As Double
        Dim z0ToZMin As Double

        If lFrenchNA = True Then
            z0ToZMin = RugositeZ0_French(1)
        Else
            z0ToZMin = RugositeZ0_EN(2)
        End If

        kR = 0.19 * (z0 / z0ToZMin) ^ 0.07

        GetRugositeKR = kR
    End Function

    ''' <summary>
    ''' Category label for display, with the same index rule and flag as the numeric lookups.
    ''' </summary>
    Public Function GetSymbCategorieTerrain(ByVal Categorie As Int32, ByVal lFrenchNA As Boolean) As String
        If lFrenchNA = True Then
            Return SymbCategorie_French(Categorie)
        Else
            Return SymbCategorie_EN(Categorie)
        End If
    End Function

    ''' <summary>
    ''' Roughness factor cr = kR ln(z / z0), with z clamped from below at zMin. With kR = 0.215, z0
    ''' = 0.3 and Ze = 10: 0.215 × ln 33.3 ≈ 0.755. Any Ze at or under zMin gives the constant kR
    ''' ln(zMin / z0).
    ''' </summary>
    Public Function GetRugositeCr(ByVal Ze As Double, ByVal z0 As Double, ByVal zMin As Double, ByVal kR As Double) As Double
        Dim Cr As Double
        If Ze <= zMin Then
            Cr = kR * Math.Log(zMin / z0)
        Else
            Cr = kR * Math.Log(Ze / z0)
        End If
        GetRugositeCr = Cr
    End Function

    ''' <summary>
    ''' Turbulence factor kI for one windward face. Under the French flag it is computed from c0 and
    ''' z0 as c0 (1 − 0.0002 (log10 z0 + 3)^6); otherwise the value stored on the wind object is
    ''' returned unchanged. For z0 = 0.05: log10 z0 + 3 ≈ 1.699, its sixth power is about 24.1, so
    ''' kI ≈ 0.995 c0.
    ''' </summary>
    Public Function GetCoefTurbulenceOLD(ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean, ByVal IndFaceAuVent As Integer) As Double
        Dim kI As Double
        If lFrenchNA = True Then
            Dim c0 As Double
            Dim RugositeZ0 As Double
            c0 = MyVent.C0_Orography(IndFaceAuVent)
            RugositeZ0 = GetRugositeZ0(MyVent.CategorieTerrain(IndFaceAuVent), lFrenchNA)
            kI = c0 * (1.0 - 0.0002 * ((Math.Log10(RugositeZ0) + 3) ^ 6))
        Else
            kI = MyVent.CoefficientTurbulence(IndFaceAuVent)
        End If
        GetCoefTurbulenceOLD = kI
    End Function

    ''' <summary>
    ''' Area of one facade by index: 0/1 are the gables and 2/3 the long sides. A long side is a
    ''' rectangle of length × crest height. A gable starts from width × crest height and adds, for
    ''' each bay whose ridge rises above the crest, the triangle of roof above that line. Ridge
    ''' heights are read from frame 0 only.
    ''' </summary>
    Public Function AireFacade(ByVal MyBat As Cls_Batiment, ByVal Indice As Integer) As Double
        ' Indice = 0/1 : pignon A/B 
        '        = 2/3 : longpan 1/2
        Dim MyAire As Double
        Dim MyHCrete As Double
        Dim hMax As Double
        Dim dH, dL As Double
        ' Any index outside 0..3 matches no case and the function returns 0.
        Select Case Indice
            Case 2, 3
                MyAire = MyBat.Longueur * VentHauteurHLongPan(MyBat)
            Case 0, 1
                MyHCrete = VentHauteurHLongPan(MyBat)
                hMax = VentHauteurMax(MyBat)
                MyAire = MyBat.Largeur * MyHCrete
                ' Triangles are added only when the gable peak exceeds the crest height; otherwise
                ' the gable is a plain rectangle.
                If MyHCrete < hMax Then
                    For iTravee = 0 To MyBat.nbTravees - 1
                        dH = MyBat.Portiques(0).HFaitage(iTravee)
                        If dH > MyHCrete Then
                            ' dL is the base of the triangle at crest height, found by similar
                            ' triangles from the full bay width at the eave: bay width × (ridge −
                            ' crest) / (ridge − eave). For a 20 m bay, eave 6, parapet 1 (crest 7)
                            ' and ridge 8: dL = 20 × 1 / 2 = 10, and the added area is 10 × 1 / 2
                            ' = 5 m².
                            dL = (MyBat.Portiques(0).Poteaux(iTravee + 1).Position - MyBat.Portiques(0).Poteaux(iTravee).Position) * (dH - MyHCrete) / (dH - MyBat.HPoteaux)
                            MyAire = MyAire + dL * (dH - MyHCrete) / 2.0
                        End If
                    Next
                End If
        End Select
        AireFacade = MyAire
    End Function

    ''' <summary>
    ''' Governing height h for wind: the larger of the long-side crest and the gable peak.
    ''' VentHauteurHPignon already takes the crest as its lower bound, so the result equals the
    ''' gable peak.
    ''' </summary>
    Public Function VentHauteurMax(ByVal MyBat As Cls_Batiment) As Double
        Dim MaxHLongPan As Double
        Dim MaxHPignon As Double

        MaxHLongPan = VentHauteurHLongPan(MyBat)
        MaxHPignon = VentHauteurHPignon(MyBat)

        VentHauteurMax = Math.Max(MaxHLongPan, MaxHPignon)
    End Function


    ''' <summary>
    ''' Peak gable height: the larger of the crest (eave plus parapet when present) and the highest
    ''' ridge of frame 0. HFaitage(0) is read before the loop, so at least one bay is expected; the
    ''' loop then scans the remaining bays.
    ''' </summary>
    Public Function VentHauteurHPignon(ByVal MyBat As Cls_Batiment) As Double
        Dim MaxHAcrotere As Double
        Dim MaxHFaitage As Double

        If MyBat.lAcrotere = True Then
            MaxHAcrotere = MyBat.HPoteaux + MyBat.HAcrotere
        Else
            MaxHAcrotere = MyBat.HPoteaux
        End If

        MaxHFaitage = MyBat.Portiques(0).HFaitage(0)
        For iTravee = 1 To MyBat.nbTravees - 1
            MaxHFaitage = Math.Max(MaxHFaitage, MyBat.Portiques(0).HFaitage(iTravee))
        Next iTravee

        VentHauteurHPignon = Math.Max(MaxHAcrotere, MaxHFaitage)
    End Function

    ''' <summary>
    ''' Long-side crest height: the eave height, plus the parapet height when the building has one.
    ''' It is the lower bound for every other height in this module.
    ''' </summary>
    Public Function VentHauteurHLongPan(ByVal MyBat As Cls_Batiment) As Double
        Dim MaxHAcrotere As Double

        If MyBat.lAcrotere = True Then
            MaxHAcrotere = MyBat.HPoteaux + MyBat.HAcrotere
        Else
            MaxHAcrotere = MyBat.HPoteaux
        End If

        VentHauteurHLongPan = MaxHAcrotere
    End Function

    ''' <summary>
    ''' Classifies a long side for a wind angle in degrees. At 270 the first long side faces the
    ''' wind; at 90 the second one does. Any other angle, including 0 and 180, makes the side a
    ''' flank. Angles are compared for exact equality, so only the four cardinal values held as
    ''' exact doubles are recognised.
    ''' </summary>
    Public Function SurfaceVentLongPan(ByVal Angle As Double, ByVal lLongPan1 As Boolean) As enu_SurfaceVent
        If (Angle = 270 And lLongPan1 = True) Or (Angle = 90 And lLongPan1 = False) Then
            SurfaceVentLongPan = enu_SurfaceVent.SurfaceAuVent
        ElseIf (Angle = 270 And lLongPan1 = False) Or (Angle = 90 And lLongPan1 = True) Then
            SurfaceVentLongPan = enu_SurfaceVent.SurfaceSousVent
        Else
            SurfaceVentLongPan = enu_SurfaceVent.SurfaceContournement
        End If
    End Function

    ''' <summary>
    ''' Gable classification: at 0 gable A is windward and B leeward, at 180 the reverse, and any
    ''' other angle gives a flank.
    ''' </summary>
    Public Function SurfaceVentPignon(ByVal Angle As Double, ByVal lPignonA As Boolean) As enu_SurfaceVent
        If (Angle = 0 And lPignonA = True) Or (Angle = 180 And lPignonA = False) Then
            SurfaceVentPignon = enu_SurfaceVent.SurfaceAuVent
        ElseIf (Angle = 0 And lPignonA = False) Or (Angle = 180 And lPignonA = True) Then
            SurfaceVentPignon = enu_SurfaceVent.SurfaceSousVent
        Else
            SurfaceVentPignon = enu_SurfaceVent.SurfaceContournement
        End If
    End Function

    ''' <summary>
    ''' Mean wind speed at height zE: vm = cr(zE) × c0 × vb. The reference speed vb, terrain
    ''' category and c0 are all read for the windward face index. For example, cr = 0.755, c0 = 1.0
    ''' and vb = 26 give vm ≈ 19.6 m/s.
    ''' </summary>
    Public Function VitesseMoyenne(ByVal Angle As Double, _
                                  ByVal MyVent As Cls_Vent, _
                                  ByVal lFrenchNA As Boolean, _
                                  ByVal zE As Double) As Double
        Dim VitMoy As Double
        Dim Cr As Double
        Dim c0 As Double
        Dim CategorieTerrain As Int32
        Dim z0 As Double
        Dim zMin As Double
        Dim kR As Double
        Dim VitRef As Double
        Dim IndFaceAuVent As Int32
        Dim RugositeZ0 As Double
        Dim RugositeZMin As Double

        IndFaceAuVent = GetIndiceFaceAuVent(Angle)
        VitRef = MyVent.VitesseReference(IndFaceAuVent)

        CategorieTerrain = MyVent.CategorieTerrain(IndFaceAuVent)

        RugositeZ0 = GetRugositeZ0(CategorieTerrain, lFrenchNA)
        RugositeZMin = GetRugositeZMin(CategorieTerrain, lFrenchNA)

        ' kR and cr are recomputed from the category on every call, so callers need to pass only a
        ' height. The profile loops in the preparation routines rely on this.
        kR = GetRugositeKR(RugositeZ0, RugositeZMin, lFrenchNA)
        Cr = GetRugositeCr(zE, RugositeZ0, RugositeZMin, kR)
        c0 = MyVent.C0_Orography(IndFaceAuVent)

        VitMoy = Cr * c0 * VitRef
        VitesseMoyenne = VitMoy
    End Function

    ''' <summary>
    ''' Turbulence intensity Iv = kL / (c0 ln(z / z0)) with z = max(zMin, zE). With kL = 1, c0 = 1,
    ''' z0 = 0.3 and zE = 10: 1 / ln 33.3 ≈ 0.285. Any zE below zMin gives the constant value at
    ''' zMin.
    ''' </summary>
    Public Function IntensiteTurbulence(ByVal zE As Double, _
                                        ByVal kL As Double, _
                                        ByVal z0 As Double, _
                                        ByVal zMin As Double, _
                                        ByVal c0 As Double) As Double
        Dim z As Double
        Dim Iv As Double

        z = Math.Max(zMin, zE)
        Iv = kL / (c0 * (Math.Log(z / z0)))

        IntensiteTurbulence = Iv
    End Function


    ''' <summary>
    ''' Overload that reads c0, kL and the roughness pair from the wind object for one face index,
    ''' then delegates to the numeric form. It is used where a single height is evaluated, such as
    ''' zRef for the structural factor.
    ''' </summary>
    Public Function IntensiteTurbulence(ByVal zE As Double, _
                                        ByVal MyVent As Cls_Vent, _
                                        ByVal lFrenchNA As Boolean, _
                                        ByVal IndFaceAuVent As Integer) As Double

        Dim kL As Double
        Dim c0 As Double
        Dim RugositeZ0 As Double
        Dim RugositeZMin As Double
        Dim Iv As Double

        c0 = MyVent.C0_Orography(IndFaceAuVent)
        kL = MyVent.CoefficientTurbulence(IndFaceAuVent)

        RugositeZ0 = GetRugositeZ0(MyVent.CategorieTerrain(IndFaceAuVent), lFrenchNA)
        RugositeZMin = GetRugositeZMin(MyVent.CategorieTerrain(IndFaceAuVent), lFrenchNA)

        Iv = IntensiteTurbulence(zE, kL, RugositeZ0, RugositeZMin, c0)

        IntensiteTurbulence = Iv
    End Function

    ''' <summary>
    ''' Peak velocity pressure qp = (1 + 7 Iv) × ½ ρ vm². With Iv = 0.285, ρ = 1.225 and vm = 20:
    ''' 2.995 × 0.5 × 1.225 × 400 ≈ 734 N/m². The 1 + 7 Iv term is the same gust term that divides
    ''' the structural factor.
    ''' </summary>
    Public Function PressionDynamiquePointe(ByVal Iv As Double, ByVal WindM As Double, ByVal RauAir As Double) As Double
        PressionDynamiquePointe = (1.0 + 7.0 * Iv) * 0.5 * RauAir * WindM ^ 2
    End Function

    ''' <summary>
    ''' Reference speed from a plain record: basic speed × season factor × the directional factor of
    ''' the windward face. For a basic speed of 26, a season factor of 1 and a directional factor of
    ''' 0.9, the result is 23.4.
    ''' </summary>
    Public Function VitesseReference(ByVal Angle As Double, _
                                     ByVal MyVent As struc_Vent, _
                                     ByVal lFrenchNA As Boolean) As Double
        Dim iFaceAuVent As Int32
        Dim WindM As Double

        iFaceAuVent = GetIndiceFaceAuVent(Angle)
        WindM = MyVent.VitesseBase * MyVent.CoefSeason * MyVent.CoefDir(iFaceAuVent)

        Return WindM
    End Function

    ''' <summary>
    ''' Crosswind width b: the building width for wind along the length (0/180) and the length for
    ''' wind across it (90/270). Any other angle returns 0.
    ''' </summary>
    Public Function DimensionBatPerpendiculaireVent(ByVal MyBat As Cls_Batiment, ByVal Angle As Double) As Double
        Dim DimBat As Double
        Select Case Angle
            Case 0.0, 180.0
                DimBat = MyBat.Largeur
            Case 90.0, 270.0
                DimBat = MyBat.Longueur
        End Select

        DimensionBatPerpendiculaireVent = DimBat
    End Function

    ''' <summary>
    ''' Alongwind depth d, the complement of the previous function: the length at 0/180 and the
    ''' width at 90/270.
    ''' </summary>
    Public Function DimensionBatParalleleVent(ByVal MyBat As Cls_Batiment, ByVal Angle As Double) As Double
        Dim DimBat As Double
        Select Case Angle
            Case 0.0, 180.0
                DimBat = MyBat.Longueur
            Case 90.0, 270.0
                DimBat = MyBat.Largeur
        End Select

        DimensionBatParalleleVent = DimBat
    End Function

    ''' <summary>
    ''' Maps a wind angle to the index of the face it strikes first, using AireFacade's numbering: 0
    ''' → 0 (gable A), 180 → 1 (gable B), 270 → 2 (long side 1), 90 → 3 (long side 2). This matches
    ''' SurfaceVentPignon and SurfaceVentLongPan. An unmatched angle leaves the default 0.
    ''' </summary>
    Public Function GetIndiceFaceAuVent(ByVal Angle As Double) As Int32
        Dim iAuVent As Int32
        Select Case Angle
            Case 0.0
                iAuVent = 0
            Case 90.0
                iAuVent = 3
            Case 180.0
                iAuVent = 1
            Case 270.0
                iAuVent = 2
        End Select

        Return iAuVent
    End Function


    ''' <summary>
    ''' Structural factor cscd = (1 + 2 kp Iv √(B² + R²)) / (1 + 7 Iv). For example, kp = 3, Iv =
    ''' 0.2, B² = 0.6 and R² = 0.1 give (1 + 1.2 × 0.837) / 2.4 ≈ 0.835.
    ''' </summary>
    Public Function CoefficientStructural(ByVal kP As Double, ByVal Iv As Double, ByVal BCarre As Double, ByVal RCarre As Double) As Double
        Return (1.0 + 2.0 * kP * Iv * Math.Sqrt(BCarre + RCarre)) / (1.0 + 7.0 * Iv)
    End Function

    ''' <summary>
    ''' End-effect factor from the slenderness λ = max(h, b) / min(h, b), so λ is never below 1. The
    ''' factor is 0.6 at λ = 1 and rises log-linearly to 0.7 at 10, 0.95 at 100 and 1.0 at 200, then
    ''' stays at 1.0.
    ''' </summary>
    Public Function EndEffectFactor(ByVal h As Double, ByVal b As Double) As Double
        Dim rapportHD As Double
        Dim LambdaHD As Double
        rapportHD = Math.Max(h, b) / Math.Min(h, b)

        If rapportHD <= 1 Then
            LambdaHD = 0.6
        ElseIf rapportHD <= 10 Then
            ' Between 1 and 10 the increment is 0.1 log10 λ; for λ = 2 the factor is about 0.630.
            LambdaHD = 0.6 + 0.1 * Math.Log(rapportHD) / Math.Log(10)
        ElseIf rapportHD <= 100 Then
            LambdaHD = 0.7 + 0.25 * (Math.Log(rapportHD) - Math.Log(10)) / (Math.Log(100) - Math.Log(10))
        ElseIf rapportHD <= 200 Then
            LambdaHD = 0.95 + 0.05 * (Math.Log(rapportHD) - Math.Log(100)) / (Math.Log(200) - Math.Log(100))
        Else
            LambdaHD = 1.0
        End If
        Return LambdaHD
    End Function

    ''' <summary>
    ''' Force coefficient cf,0 as a function of d / b, interpolated linearly in ln(d / b) between
    ''' the breakpoints (0.2, 2.0), (0.6, 2.35), (0.7, 2.4), (1, 2.1), (2, 1.65), (5, 1.0) and (10,
    ''' 0.9), and held flat outside 0.2 to 10. For d / b = 0.5: 2.0 + 0.35 × ln 2.5 / ln 3 ≈ 2.29.
    ''' </summary>
    Public Function CoefficientForceZero(ByVal b As Double, ByVal d As Double) As Double

        Dim xo, yo, xe, ye As Double
        Dim cf, rapport As Double

        rapport = d / b

        If rapport <= 0.2 Then
            cf = 2.0
        ElseIf rapport <= 0.6 Then
            xo = 0.2
            yo = 2.0
            xe = 0.6
            ye = 2.35
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        ElseIf rapport <= 0.7 Then
            xo = 0.6
            yo = 2.35
            xe = 0.7
            ye = 2.4
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        ElseIf rapport <= 1.0 Then
            xo = 0.7
            yo = 2.4
            xe = 1.0
            ye = 2.1
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        ElseIf rapport <= 2.0 Then
            xo = 1.0
            yo = 2.1
            xe = 2.0
            ye = 1.65
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        ElseIf rapport <= 5.0 Then
            xo = 2.0
            yo = 1.65
            xe = 5.0
            ye = 1.0
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        ElseIf rapport <= 10.0 Then
            xo = 5.0
            yo = 1.0
            xe = 10.0
            ye = 0.9
            cf = InterpolationFunctionCf0(xo, xe, yo, ye, rapport)
        Else
            cf = 0.9
        End If
        Return cf
    End Function

    ''' <summary>
    ''' Log-linear interpolation: y = yo + (ye − yo) × (ln x − ln xo) / (ln xe − ln xo). x, xo and
    ''' xe must be positive, which the ratio brackets of CoefficientForceZero ensure for positive
    ''' dimensions.
    ''' </summary>
    Private Function InterpolationFunctionCf0(ByVal xo As Double, ByVal xe As Double, _
                                              ByVal yo As Double, ByVal ye As Double, _
                                              ByVal x As Double) As Double

        Return yo + (ye - yo) * (Math.Log(x) - Math.Log(xo)) / (Math.Log(xe) - Math.Log(xo))

    End Function


    ''' <summary>
    ''' Force coefficient cf = cf,0 × end-effect factor × Kf, with Kf fixed at 1. h and b set the
    ''' slenderness, while d and b set the section ratio.
    ''' </summary>
    Public Function CoefficientForce(ByVal h As Double, ByVal b As Double, ByVal d As Double) As Double
        Dim cF As Double
        Dim Kf As Double
        Dim cFTheta As Double
        Dim LambdaHD As Double

        Kf = 1.0
        LambdaHD = EndEffectFactor(h, b)
        cFTheta = CoefficientForceZero(b, d)
        cF = cFTheta * LambdaHD * Kf
        CoefficientForce = cF
    End Function

    ''' <summary>
    ''' Logarithmic damping δ = δs + δa + δd, with δs fixed at 0.05 and δd at 0. The aerodynamic
    ''' part is δa = cf ρ b vm / (2 n1 m), where m = MasseB / h is the mass per unit height. For cf
    ''' = 2, ρ = 1.225, b = 20, vm = 25, n1 = 1, MasseB = 10000 and h = 10: δa = 1225 / 2000 ≈ 0.61,
    ''' so δ ≈ 0.66.
    ''' </summary>
    Public Function DecrementLogAmortissement(ByVal n1X As Double, _
                                              ByVal cF As Double, _
                                              ByVal b As Double, _
                                              ByVal h As Double, _
                                              ByVal WindM As Double, _
                                              ByVal MasseB As Double) As Double
        Dim Delta_S As Double
        Dim Delta_A As Double
        Dim Delta_D As Double
        Dim MasseSurface As Double

        MasseSurface = MasseB / h

        Delta_S = 0.05
        Delta_D = 0.0
        ' ρ here is the module-level RauAir set by MAJ_DensiteAir, not the wind object's density
        ' used for qp.
        Delta_A = cF * Mod_Declarations.RauAir * b * WindM / (2 * n1X * MasseSurface)
        DecrementLogAmortissement = Delta_S + Delta_A + Delta_D
    End Function

    ''' <summary>
    ''' Non-dimensional spectral density SL = 6.8 fL / (1 + 10.2 fL)^(5/3), at fL = n1 L / vm. For
    ''' fL = 1: 6.8 / 11.2^(5/3) ≈ 6.8 / 56 ≈ 0.121.
    ''' </summary>
    Public Function DensiteSpectrale(ByVal n1X As Double, _
                                     ByVal LTurb As Double, _
                                     ByVal WindM As Double) As Double
        Dim nX As Double
        Dim St As Double

        nX = FrequenceADimensionnelle(n1X, LTurb, WindM)
        St = 6.8 * nX / ((1.0 + 10.2 * nX) ^ 1.6666666666666667)
        DensiteSpectrale = St
    End Function

    ''' <summary>
    ''' Non-dimensional frequency fL = n1 × L / vm; vm must be non-zero.
    ''' </summary>
    Public Function FrequenceADimensionnelle(ByVal n1x As Double, ByVal LTurb As Double, ByVal WindM As Double) As Double
        Return n1x * LTurb / WindM
    End Function

    ''' <summary>
    ''' Aerodynamic admittance R = 1/x − (1 − e^(−2x)) / (2x²), with x = 4.6 × dimension / L × fL.
    ''' It is called once with h and once with b to get the two admittances that multiply in the
    ''' resonant response. For x = 1: 1 − 0.865 / 2 ≈ 0.568.
    ''' </summary>
    Public Function AdmittanceR(ByVal Valeur As Double, ByVal n1x As Double, ByVal WindM As Double, ByVal zS As Double, ByVal lTurb As Double) As Double
        Dim x As Double
        Dim a, b, c As Double
        Dim R As Double

        x = 4.6 * Valeur / lTurb * FrequenceADimensionnelle(n1x, lTurb, WindM)
        a = 1 / x
        b = 1 / (2 * x ^ 2)
        ' The literal constant is e, so c is (1 − e^(−2x)) / (2x²) built from b = 1 / (2x²).
        c = (1 - 2.718281828459045 ^ (-2 * x)) * b
        R = a - c

        AdmittanceR = R
    End Function

    ''' <summary>
    ''' Background factor B² = 1 / (1 + 0.9 ((b + h) / L)^0.63). For b + h = 30 and L = 100:
    ''' 0.3^0.63 ≈ 0.468, so B² ≈ 0.70. Larger buildings relative to the length scale lower B².
    ''' </summary>
    Public Function CoefficientQuasiStatique(ByVal b As Double, ByVal h As Double, ByVal L As Double) As Double

        CoefficientQuasiStatique = 1.0 / (1.0 + 0.9 * ((b + h) / L) ^ 0.63)

    End Function

    ''' <summary>
    ''' Resonant response R² = π² / (2 δ) × SL × Rh × Rb. For δ = 0.66, SL = 0.12, Rh = 0.57 and Rb
    ''' = 0.3: 7.48 × 0.12 × 0.171 ≈ 0.153. Doubling the damping halves it.
    ''' </summary>
    Public Function CoefficientReponseResonnante(ByVal DeltaLog As Double, _
                                                 ByVal SpectralD As Double, _
                                                 ByVal Rh As Double, _
                                                 ByVal Rb As Double) As Double
        Dim DeltaR As Double
        DeltaR = Math.PI ^ 2 / (2 * DeltaLog) * SpectralD * (Rh) * (Rb)

        Return DeltaR
    End Function

    ''' <summary>
    ''' Turbulence length scale L(z) = 300 (z / 200)^α, with α = 0.67 + 0.05 ln z0 and z clamped
    ''' below at zMin. For z = 6 and z0 = 0.3: α ≈ 0.610, 0.03^0.610 ≈ 0.118, so L ≈ 35 m.
    ''' </summary>
    Public Function EchelleTurbulence(ByVal ZRef As Double, ByVal z0 As Double, ByVal zMin As Double) As Double
        Dim zAeff As Double
        Dim Alpha As Double
        Dim zSA As Double
        Dim L As Double

        zAeff = Math.Max(ZRef, zMin)
        zSA = 200.0
        L = 300.0
        Alpha = 0.67 + 0.05 * Math.Log(z0)

        EchelleTurbulence = L * (zAeff / zSA) ^ Alpha
    End Function

    ''' <summary>
    ''' Peak factor kp = max(3, √(2 ln(600 ν)) + 0.6 / √(2 ln(600 ν))), where the up-crossing
    ''' frequency ν = n1 √(R² / (B² + R²)) is floored at 0.08. The floor keeps 600 ν at 48 or more,
    ''' so the logarithm stays positive. At the floor the expression is about 2.998, so the max
    ''' returns 3.
    ''' </summary>
    Public Function FacteurPointeKp(ByVal n1X As Double, ByVal BCarre As Double, ByVal RCarre As Double) As Double
        Dim VarEff As Double
        Dim aLog As Double
        Dim n0X As Double

        n0X = 600.0
        VarEff = Math.Max(n1X * Math.Sqrt(RCarre / (RCarre + BCarre)), 0.08)

        aLog = 2.0 * Math.Log(VarEff * n0X)
        FacteurPointeKp = Math.Max(3.0, Math.Sqrt(aLog) + 0.6 / Math.Sqrt(aLog))
    End Function

    ''' <summary>
    ''' First natural frequency. Unless the user supplied one, it is estimated as √d / (0.1 h) = 10
    ''' √d / h, with d the alongwind depth and h the governing height; d = 40 and h = 10 give about
    ''' 6.3 Hz. With user values, the longitudinal frequency applies to 0/180 and the transverse one
    ''' to 90/270; any other angle returns 0.
    ''' </summary>
    Public Function FrequencePropre(ByVal MyBat As Cls_Batiment, ByVal MyVent As Cls_Vent, ByVal Angle As Double, ByVal lSimplifiee As Boolean) As Double
        Dim n1, Lx, hMax As Double

        If MyVent.lFrequenceUser = False Then
            hMax = VentHauteurMax(MyBat)
            Lx = DimensionBatParalleleVent(MyBat, Angle)
            n1 = Math.Sqrt(Lx) / (0.1 * hMax)
        Else
            Select Case Angle
                Case 0.0, 180.0
                    n1 = MyVent.FrequenceLongitudinal
                Case 90.0, 270.0
                    n1 = MyVent.FrequenceTransversal
            End Select
        End If
        Return n1
    End Function

    ''' <summary>
    ''' Builds the roof line loads on the 2 × nbTravees rafters of one frame. For each rafter it
    ''' keeps the roof zones tagged for it (or for every rafter) that overlap the frame's tributary
    ''' strip along the length, and cuts the rafter's plan extent at every zone edge. On each piece
    ''' it sums cscd × cpe × qp × (zone length inside the strip) over the covering zones, then
    ''' subtracts cpi × qp × strip width. Each piece becomes one uniform load, positioned along the
    ''' slope.
    ''' </summary>
    Public Sub ActionVentPoutres(ByVal MyBat As Cls_Batiment, _
                                 ByVal IndPortique As Int32, _
                                 ByVal qP As Double, _
                                 ByVal CsCd As Double, _
                                 ByVal Cpi As Double, _
                                 ByVal ZonesToit As List(Of struc_ZoneToitureVent), _
                                 ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                 ByVal ConfigIJ As Enu_ConfigurationCPe, _
                                 ByRef Charges() As List(Of struc_ChargeRepartie))

        Dim MyChRep As struc_ChargeRepartie
        Dim nbPoutres, i, Ip, j, iZone As Integer
        Dim kLoad, LTravee, LPent, Load As Double
        Dim CumulZones As List(Of Int32)
        Dim xPos As List(Of Double)
        Dim dxZ As Double
        Dim dfPos, cA As Double
        Dim lCP As Boolean
        Dim xVer, CEPoined, CosA As Double
        Dim XPosZ, xPosDebZ, xPosFinZ As Double
        Dim AlphaDeb, AlphaFin, dxT, dxZ1, AlphaDebZ, AlphaFinZ, dxVP As Double
        Dim xZoneDeb, xZoneFin, AireZone, cpe As Double
        Dim PSing() As List(Of Int32)
        Dim ii, jj As Integer

        ' Two rafters per bay: index 2k is the left rafter of bay k and 2k + 1 the right one. They
        ' match IndVersant 2k + 1 and 2k + 2 in the zone lists. Charges is reallocated here with
        ' one empty list per rafter.
        nbPoutres = 2 * MyBat.nbTravees
        kLoad = 1.0
        ReDim Charges(nbPoutres - 1)
        For i = 0 To nbPoutres - 1
            Charges(i) = New List(Of struc_ChargeRepartie)
        Next i

        XPosZ = MyBat.Portiques(IndPortique).Position

        ' The two values obtained are used as distances before and after the frame position. They
        ' define the strip [dfPos, xVer] of roof length carried by this frame.
        MyBat.LongueursInfluencePortique(IndPortique, xPosDebZ, xPosFinZ)

        CumulZones = New List(Of Int32)
        xPos = New List(Of Double)
        dfPos = XPosZ - xPosDebZ
        xVer = XPosZ + xPosFinZ
        ' Eave height; each rafter's rise is measured from here to its bay's ridge.
        dxZ = MyBat.HPoteaux
        ' Plan extent of bay k across the width: from 0 for the first bay and up to Largeur for
        ' the last, otherwise between the column positions of frame 0.
        For iTravee = 0 To MyBat.nbTravees - 1
            If iTravee = 0 Then
                AlphaDeb = 0.0
            Else
                AlphaDeb = MyBat.Portiques(0).Poteaux(iTravee).Position
            End If
            If iTravee = MyBat.nbTravees - 1 Then
                AlphaFin = MyBat.Largeur
            Else
                AlphaFin = MyBat.Portiques(0).Poteaux(iTravee + 1).Position
            End If
            ' Plan distance from the bay start to the ridge: the ridge fraction pFaitage times the
            ' bay width.
            dxT = MyBat.Portiques(0).pFaitage(iTravee) * (AlphaFin - AlphaDeb)
            dxZ1 = MyBat.Portiques(0).HFaitage(iTravee)
            'Impact du versant amont
            LTravee = AlphaFin - AlphaDeb
            ' j = 0 is the rafter from the bay start to the ridge and j = 1 the rafter from the
            ' ridge to the bay end. AlphaDebZ and AlphaFinZ are its plan limits; for j = 1 the end
            ' reduces to AlphaFin.
            For j = 0 To 1
                Ip = iTravee * 2 + j
                AlphaDebZ = AlphaDeb + j * dxT
                AlphaFinZ = AlphaDeb + (1 - j) * dxT + j * (AlphaFin - AlphaDeb)
                dxVP = Math.Sqrt((AlphaFinZ - AlphaDebZ) ^ 2 + (dxZ1 - dxZ) ^ 2)
                CEPoined = 0.0
                ' Slope angle from rise over plan run. CosA converts plan distances into distances
                ' along the rafter for Pos1 and Pos2. Both rafters use the positive rise from eave
                ' to ridge, so CosA is positive for either.
                cA = Math.Atan((dxZ1 - dxZ) / (AlphaFinZ - AlphaDebZ))
                CosA = Math.Cos(cA)
                CumulZones.Clear()
                For iZone = 0 To ZonesToit.Count - 1
                    ' Zones tagged for another rafter are skipped. A tag of −1 marks zones that
                    ' apply to every rafter, as the flat-roof layouts produce.
                    If ZonesToit(iZone).IndVersant <> Ip + 1 Then

                        If ZonesToit(iZone).IndVersant <> -1 Then
                            Continue For
                        End If

                    End If
                    ' lCP flags a zone whose length range [xo, xo + Longueur] misses the strip on
                    ' either side; only overlapping zones are kept in CumulZones.
                    lCP = False
                    If ZonesToit(iZone).xo < xVer Then
                        xZoneDeb = Math.Max(ZonesToit(iZone).xo, dfPos)
                    Else
                        lCP = True
                    End If
                    If ZonesToit(iZone).xo + ZonesToit(iZone).Longueur > dfPos Then
                        xZoneFin = Math.Min(ZonesToit(iZone).xo + ZonesToit(iZone).Longueur, xVer)
                    Else
                        lCP = True
                    End If
                    If lCP = False Then
                        CumulZones.Add(iZone)
                    End If
                Next iZone

                ' Breakpoints across the width are every lower and upper edge of the kept zones,
                ' deduplicated within 1e-5 and sorted. Consecutive pairs bound pieces over which
                ' the set of covering zones does not change.
                xPos.Clear()
                For iZone = 0 To CumulZones.Count - 1
                    AjoutePointSingulier(xPos, ZonesToit(CumulZones(iZone)).yo)
                    AjoutePointSingulier(xPos, ZonesToit(CumulZones(iZone)).yo + ZonesToit(CumulZones(iZone)).Largeur)
                Next iZone
                xPos.Sort()

                ' PSing(k) lists, as positions in CumulZones, the zones whose width range covers
                ' the whole piece between breakpoints k and k + 1.
                ReDim PSing(xPos.Count - 2)
                For iPos = 0 To xPos.Count - 2
                    PSing(iPos) = New List(Of Int32)
                Next iPos
                For iZone = 0 To CumulZones.Count - 1
                    For iPos = 1 To xPos.Count - 1
                        ' The 1e-6 allowances on both edges let a piece match a zone whose stored
                        ' edges differ from the breakpoint only by rounding.
                        If xPos(iPos - 1) >= ZonesToit(CumulZones(iZone)).yo - 0.000001 Then
                            If xPos(iPos) <= ZonesToit(CumulZones(iZone)).yo + ZonesToit(CumulZones(iZone)).Largeur + 0.000001 Then
                                PSing(iPos - 1).Add(iZone)
                            End If
                        End If
                    Next
                Next iZone

                For iPos = 0 To xPos.Count - 2
                    ' Piece limits are clipped to the rafter's plan extent and converted to slope
                    ' distance from the rafter start. Pieces lying wholly outside this rafter
                    ' collapse to zero length.
                    MyChRep.Pos1 = (Math.Max(AlphaDebZ, Math.Min(AlphaFinZ, xPos(iPos))) - AlphaDebZ) / CosA
                    MyChRep.Pos2 = (Math.Min(AlphaFinZ, Math.Max(AlphaDebZ, xPos(iPos + 1))) - AlphaDebZ) / CosA
                    ' Pieces shorter than 1e-6 are skipped, which drops the breakpoints belonging
                    ' to other rafters of the same zone set.
                    If Math.Abs(MyChRep.Pos2 - MyChRep.Pos1) > 0.000001 Then
                        MyChRep.q1 = 0.0
                        ' Zones covering the same piece sit at different positions along the
                        ' length, such as an edge band and the band behind it. Summing cpe ×
                        ' length-in-strip over them integrates the external coefficient over the
                        ' whole tributary strip.
                        For jj = 0 To PSing(iPos).Count - 1
                            ii = CumulZones(PSing(iPos)(jj))
                            LPent = Math.Min(ZonesToit(ii).xo + ZonesToit(ii).Longueur, xVer) - Math.Max(ZonesToit(ii).xo, dfPos)

                            ' Load is formed on the piece area and then divided by the piece
                            ' length, so each zone adds cscd × cpe × LPent × qp per unit rafter
                            ' length. For example, cscd = 0.9, cpe = −1.2, LPent = 6 and qp = 700
                            ' add −4536 N/m.
                            AireZone = LPent * (MyChRep.Pos2 - MyChRep.Pos1)
                            cpe = CpeZoneToit(ZonesToit(ii), ConfigFGH, ConfigIJ)
                            Load = kLoad * CsCd * cpe * AireZone * qP

                            Load = kLoad * CsCd * cpe * AireZone * qP

                            MyChRep.q1 = MyChRep.q1 + Load / (MyChRep.Pos2 - MyChRep.Pos1)
                        Next jj

                        ' Internal pressure acts over the full strip width xPosDebZ + xPosFinZ,
                        ' independent of the zones. With cpi = 0.2, qp = 700 and a 6 m strip it
                        ' subtracts 840, giving −5376 N/m in the example above. q2 equals q1, so
                        ' each piece is uniform.
                        MyChRep.q1 = MyChRep.q1 - Cpi * qP * (xPosDebZ + xPosFinZ)
                        MyChRep.q2 = MyChRep.q1
                        Charges(Ip).Add(MyChRep)
                    End If
                Next iPos
            Next j
        Next iTravee
    End Sub

    ''' <summary>
    ''' External coefficient for one roof zone. A zone holding a single cpe,10 uses it. A zone
    ''' holding two uses the smaller or larger of its first two values according to the
    ''' configuration chosen for its label group (F, G, H or I, J). Only Cpe10 is read.
    ''' </summary>
    Public Function CpeZoneToit(ByVal ZoneToitI As struc_ZoneToitureVent, _
                                ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                ByVal ConfigIJ As Enu_ConfigurationCPe) As Double

        Dim config As Enu_ConfigurationCPe
        Dim cpe As Double

        If ZoneToitI.Cpe10.Count = 1 Then
            cpe = ZoneToitI.Cpe10(0)
        Else
            Select Case ZoneToitI.Label
                Case "F", "G", "H"
                    config = ConfigFGH
                Case "I", "J"
                    config = ConfigIJ
            End Select

            Select Case config
                Case Enu_ConfigurationCPe.Mini
                    cpe = Math.Min(ZoneToitI.Cpe10(0), ZoneToitI.Cpe10(1))
                Case Enu_ConfigurationCPe.Maxi
                    cpe = Math.Max(ZoneToitI.Cpe10(0), ZoneToitI.Cpe10(1))
            End Select
        End If
        Return cpe

    End Function

    ''' <summary>
    ''' Overload that runs the struct version and copies each piece into a Cls_ChargesReparties on
    ''' the top flange in local axes. The intensity goes into the qv fields and qh is zero. The
    ''' output has one list per rafter, sized from the struct result.
    ''' </summary>
    Public Sub ActionVentPoutres(ByVal MyBat As Cls_Batiment, _
                                 ByVal IndPortique As Int32, _
                                 ByVal qP As Double, _
                                 ByVal CsCd As Double, _
                                 ByVal Cpi As Double, _
                                 ByVal kCorCor As Double, _
                                 ByVal ZonesToit As List(Of struc_ZoneToitureVent), _
                                 ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                 ByVal ConfigIJ As Enu_ConfigurationCPe, _
                                 ByRef Charges() As List(Of Cls_ChargesReparties))

        Dim ChargesTemp() As List(Of struc_ChargeRepartie) = Nothing
        Dim MyChRep As Cls_ChargesReparties

        ActionVentPoutres(MyBat, IndPortique, qP, CsCd, Cpi, ZonesToit, _
                          ConfigFGH, ConfigIJ, ChargesTemp)
        ' ChargesTemp is reallocated by the struct version, so its upper bound gives the rafter
        ' count minus one.
        ReDim Charges(ChargesTemp.GetUpperBound(0))
        For i = 0 To ChargesTemp.GetUpperBound(0)
            Charges(i) = New List(Of Cls_ChargesReparties)
            For j = 0 To ChargesTemp(i).Count - 1
                MyChRep = New Cls_ChargesReparties
                MyChRep.PositionVerticale = Enu_PositionsVerticales.SemelleSup
                MyChRep.Repere = Enu_Reperes.Local
                MyChRep.x1 = ChargesTemp(i)(j).Pos1
                MyChRep.x2 = ChargesTemp(i)(j).Pos2
                MyChRep.qv1 = ChargesTemp(i)(j).q1
                MyChRep.qv2 = ChargesTemp(i)(j).q2
                MyChRep.qh1 = 0.0
                MyChRep.qh2 = 0.0
                Charges(i).Add(MyChRep)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Appends xPos unless a value within 1e-5 is already present, keeping the breakpoint list free
    ''' of near-duplicates before it is sorted.
    ''' </summary>
    Private Sub AjoutePointSingulier(ByVal PSing As List(Of Double), ByVal xPos As Double)

        Dim ii As Integer
        Dim lAjout As Boolean

        If PSing.Count = 0 Then
            PSing.Add(xPos)
        Else
            lAjout = True
            ii = 0
            While lAjout = True And ii < PSing.Count
                If Math.Abs(PSing(ii) - xPos) < 0.00001 Then
                    lAjout = False
                Else
                    ii = ii + 1
                End If
            End While
            If lAjout = True Then
                PSing.Add(xPos)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index of the cpe value to use for a label: the requested index for its group (F/G/H or I/J),
    ''' capped at NbCpe − 1 so that a single-value zone always yields 0. Labels outside both groups
    ''' return 0.
    ''' </summary>
    Private Function IndiceCpe(ByVal LabelZ As String, _
                               ByVal NbCpe As Integer, _
                               ByVal iAimFGH As Integer, _
                               ByVal iAimIJ As Integer) As Integer

        Dim IndMinMax As Integer

        Select Case LabelZ
            Case "F", "G", "H"
                IndMinMax = Math.Min(NbCpe - 1, iAimFGH)
            Case "I", "J"
                IndMinMax = Math.Min(NbCpe - 1, iAimIJ)
        End Select

        Return IndMinMax


    End Function


    ''' <summary>
    ''' Builds the column and parapet line loads for one long side of one frame. Wall zones are laid
    ''' end to end along the building length from xRef in direction kSigne, and CpInfluence
    ''' integrates their cpe,10 over the frame's tributary strip. In each height band the column
    ''' load is (cscd × ∫cpe × kcorcor − cpi × strip width) × qp of that band. Charges(0) holds the
    ''' column bands and, with a parapet, Charges(1) holds one parapet load.
    ''' </summary>
    Public Sub ActionVentPoteau(ByVal MyBat As Cls_Batiment, _
                             ByVal IndPortique As Int32, _
                             ByVal lNoInverse As Boolean, _
                             ByVal hRef As List(Of Double), _
                             ByVal qP As List(Of Double), _
                             ByVal CsCd As Double, _
                             ByVal Cpi As Double, _
                             ByVal kCorCor As Double, _
                             ByVal ZonesMur As List(Of struc_ZoneMurVent), _
                             ByVal ZonesAcr As List(Of struc_ZoneAcrotere), _
                             ByRef Charges() As List(Of struc_ChargeRepartie))

        Dim CPeNet, ChargeB, ChargeA As Double
        Dim LargeurAcr, HeightAcr As Double
        Dim hBasP, hHautP, xBasP, xHautP, HeighMax, CpeZoneT, CpeZone As Double
        Dim lAcrotere As Boolean
        Dim MyHauteurPoteaux As Double
        Dim kSigne As Double
        Dim xVent As Double
        Dim xInfG, xInfD As Double
        Dim MyCharge As struc_ChargeRepartie


        Dim xPosD As Double
        Dim xPosG As Double
        Dim xRef As Double

        ' lNoInverse = True lays the zones from x = 0 forward; False lays them from Longueur
        ' backward, so the first zone in the list starts at the chosen end.
        If lNoInverse = True Then
            xRef = 0.0
            kSigne = 1.0
        Else
            xRef = MyBat.Longueur
            kSigne = -1.0
        End If

        lAcrotere = MyBat.lAcrotere
        MyHauteurPoteaux = MyBat.HPoteaux

        ' Charges is reallocated with one list for the column and, when the building has a
        ' parapet, a second list for it.
        If lAcrotere Then
            ReDim Charges(1)
        Else
            ReDim Charges(0)
        End If
        For i = 0 To Charges.GetUpperBound(0)
            Charges(i) = New List(Of struc_ChargeRepartie)
        Next

        ' Tributary strip of the frame along the length: [position − xInfG, position + xInfD].
        MyBat.LongueursInfluencePortique(IndPortique, xInfG, xInfD)
        xPosG = MyBat.Portiques(IndPortique).Position - xInfG
        xPosD = MyBat.Portiques(IndPortique).Position + xInfD

        ' CpeZone is ∫cpe over the strip (coefficient × length), computed once and reused for
        ' every height band.
        CpInfluence(ZonesMur, CpeZone, xRef, kSigne, xPosG, xPosD)

        Charges(0).Clear()                 'Poteau

        ' hRef holds the top of each band in ascending order. Band i runs from the previous top (0
        ' for the first) to hRef(i) and uses qP(i), so qP needs one value per hRef entry.
        For i = 0 To hRef.Count - 1
            If i = 0 Then
                hBasP = 0.0
            Else
                hBasP = hRef(i - 1)
            End If
            hHautP = hRef(i)

            ' Bands starting above the eave are dropped, and the band crossing the eave is cut at
            ' the eave height.
            If hBasP <= MyHauteurPoteaux Then
                MyCharge.Pos1 = hBasP
                MyCharge.Pos2 = Math.Min(hHautP, MyHauteurPoteaux)
                ' For example, cscd = 0.9, ∫cpe = −5.6 m, kcorcor = 1, cpi = 0.2, a 6 m strip and
                ' qp = 700 give (−5.04 − 1.2) × 700 ≈ −4368 N/m.
                ChargeB = (CsCd * CpeZone * kCorCor - Cpi * (xInfG + xInfD)) * qP(i)

                MyCharge.q1 = ChargeB
                MyCharge.q2 = ChargeB
                Charges(0).Add(MyCharge)
            End If
        Next

        ' The parapet spans from the eave to eave + parapet height and takes the top band's qp
        ' (the last qP entry). No internal-pressure term is applied to it.
        If lAcrotere Then                'Acrotere
            Charges(1).Clear()
            CpInfluence(ZonesAcr, CPeNet, xRef, kSigne, xPosG, xPosD)

            MyCharge.Pos1 = MyHauteurPoteaux
            MyCharge.Pos2 = MyHauteurPoteaux + MyBat.HAcrotere
            ChargeA = CsCd * CPeNet * kCorCor * qP(qP.Count - 1)

            MyCharge.q1 = ChargeA
            MyCharge.q2 = ChargeA
            Charges(1).Add(MyCharge)
        End If
    End Sub

    ''' <summary>
    ''' Integrates zone coefficients over the strip [xPL, xPR]. Zones are placed end to end from
    ''' xRef, each spanning Largeur in direction kSigne, and CpCom is the sum of coefficient ×
    ''' overlap length, so it carries units of length. For zones A 4 m (−1.2) then B 16 m (−0.8)
    ''' from 0 and a strip [2, 8]: −1.2 × 2 − 0.8 × 4 = −5.6.
    ''' </summary>
    Private Sub CpInfluence(ByVal MyZones As Object, _
                                     ByRef CpCom As Double, _
                                     ByVal xRef As Double, _
                                     ByVal kSigne As Double, _
                                     ByVal xPL As Double, _
                                     ByVal xPR As Double)

        Dim CEPoined() As Double = Nothing
        Dim iZone As Integer
        Dim kA As Double
        Dim dxZP() As Double = Nothing
        Dim iAcc As List(Of Double)
        Dim nbZones As Integer
        Dim d1, d2, d3, LPent, Inf1, Inf2, xL1, xL2 As Double

        ' MyZones is typed Object and its members are reached by late binding. Parapet lists
        ' supply CpeNet and wall lists Cpe10; any other list type leaves nbZones at 0 and CpCom at
        ' 0.
        If TypeOf MyZones Is List(Of struc_ZoneAcrotere) Then
            nbZones = MyZones.count
            ReDim CEPoined(nbZones - 1)
            ReDim dxZP(nbZones - 1)
            For iZone = 0 To nbZones - 1
                CEPoined(iZone) = MyZones(iZone).cpenet
                dxZP(iZone) = MyZones(iZone).largeur
            Next
        ElseIf TypeOf MyZones Is List(Of struc_ZoneMurVent) Then
            nbZones = MyZones.count
            ReDim CEPoined(nbZones - 1)
            ReDim dxZP(nbZones - 1)
            For iZone = 0 To nbZones - 1
                CEPoined(iZone) = MyZones(iZone).cpe10
                dxZP(iZone) = MyZones(iZone).largeur
            Next
        End If

        iAcc = New List(Of Double)()

        iAcc.Clear()
        ' d2 walks from xRef zone by zone, and d1 is the far end of the current zone.
        d2 = xRef
        For iZone = 0 To nbZones - 1
            d1 = d2 + kSigne * dxZP(iZone)
            ' Inf1 and Inf2 order the zone ends, so the overlap test works for either direction of
            ' travel.
            Inf1 = Math.Min(d2, d1)
            Inf2 = Math.Max(d2, d1)
            If xPL < Inf2 Then
                If Inf1 < xPR Then
                    xL1 = Math.Max(xPL, Inf1)
                    xL2 = Math.Min(xPR, Inf2)
                    LPent = xL2 - xL1
                Else
                    LPent = 0.0
                End If
            Else
                LPent = 0.0
            End If
            iAcc.Add(LPent)
            d2 = d1
        Next

        CpCom = 0.0
        For iZone = 0 To nbZones - 1
            CpCom = CpCom + CEPoined(iZone) * iAcc(iZone)
        Next

    End Sub


    Public Sub InitialiseZonesVentAcrotere(ByVal lFrenchNA As Boolean, _
                                           ByVal TypeSurfaceVent As enu_SurfaceVent, _
                                           ByVal hAcc As Double, _
                                           ByVal Longueur As Double, _
                                           ByVal e As Double, _
                                           ByRef ZonesAcc As List(Of struc_ZoneAcrotere))

        If lFrenchNA Then
            InitialiseZonesVentAccrotereFNA(TypeSurfaceVent, hAcc, Longueur, e, ZonesAcc)
        Else
            InitialiseZonesVentAccrotereFNA(TypeSurfaceVent, hAcc, Longueur, e, ZonesAcc)
        End If
    End Sub


    ''' <summary>
    ''' Parapet zones along one long side. A windward side gets F of e/4 at each end and G between
    ''' them, with widths summing to Longueur. A leeward side gets one zone at −1.0 and a flank one
    ''' zone at 0. The list is cleared first, so repeated calls do not accumulate.
    ''' </summary>
    Public Sub InitialiseZonesVentAccrotereFNA(ByVal TypeSurfaceVent As enu_SurfaceVent, _
                                              ByVal hp As Double, _
                                              ByVal Longueur As Double, _
                                              ByVal e As Double, _
                                              ByRef ZonesAcc As List(Of struc_ZoneAcrotere))
        ' Initialisation des zones d'acrotere
        Dim MyZone As struc_ZoneAcrotere

        ZonesAcc.Clear()
        Select Case TypeSurfaceVent
            Case enu_SurfaceVent.SurfaceAuVent
                MyZone.Label = "F"
                MyZone.CpeNet = 2.0
                MyZone.Largeur = e / 4.0
                ZonesAcc.Add(MyZone)
                MyZone.Label = "G"
                MyZone.CpeNet = 1.5
                MyZone.Largeur = Longueur - e / 2.0
                ZonesAcc.Add(MyZone)
                MyZone.Label = "F"
                MyZone.CpeNet = 2.0
                MyZone.Largeur = e / 4.0
                ZonesAcc.Add(MyZone)
            Case enu_SurfaceVent.SurfaceSousVent
                MyZone.Label = ""
                MyZone.CpeNet = -1.0
                MyZone.Largeur = Longueur
                ZonesAcc.Add(MyZone)
            Case enu_SurfaceVent.SurfaceContournement
                MyZone.Label = ""
                MyZone.CpeNet = 0.0
                MyZone.Largeur = Longueur
                ZonesAcc.Add(MyZone)
        End Select
    End Sub

    ''' <summary>
    ''' Wall zones for one facade by its role. Windward and leeward faces get one zone, D or E,
    ''' across the full width b. A flank of depth d is split from its leading edge by e: one A zone
    ''' when e ≥ 5d; A (e/5) and B (d − e/5) when d ≤ e &lt; 5d; otherwise A (e/5), B (4e/5) and C
    ''' (d − e). For d = 40 and e = 16 this gives A 3.2, B 12.8 and C 24.
    ''' </summary>
    Public Sub InitialiseZonesVentFacade(ByVal TypeSurfaceVent As enu_SurfaceVent, ByVal RatioHsurD As Double, _
                                  ByVal b As Double, ByVal d As Double, ByVal e As Double, _
                                  ByRef ZonesMur As List(Of struc_ZoneMurVent))

        Dim MyZone As struc_ZoneMurVent

        ' Clearing lets callers reuse one list for several faces in turn, as CalculVentPortique
        ' does.
        ZonesMur.Clear()

        Select Case TypeSurfaceVent
            Case enu_SurfaceVent.SurfaceAuVent
                MyZone.Label = "D"
                MyZone.Largeur = b
                Tableau7_1("D", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                ZonesMur.Add(MyZone)
            Case enu_SurfaceVent.SurfaceSousVent
                MyZone.Label = "E"
                MyZone.Largeur = b
                Tableau7_1("E", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                ZonesMur.Add(MyZone)

            Case enu_SurfaceVent.SurfaceContournement
                ' The three flank cases keep the zone widths summing to d, so CpInfluence and the
                ' opening averages cover the whole wall.
                If e >= 5.0 * d Then
                    MyZone.Label = "A"
                    MyZone.Largeur = d
                    Tableau7_1("A", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                ElseIf e >= d Then
                    MyZone.Label = "A"
                    MyZone.Largeur = e / 5.0
                    Tableau7_1("A", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                    MyZone.Label = "B"
                    MyZone.Largeur = d - e / 5.0
                    Tableau7_1("B", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                Else
                    MyZone.Label = "A"
                    MyZone.Largeur = e / 5.0
                    Tableau7_1("A", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                    MyZone.Label = "B"
                    MyZone.Largeur = 4.0 * e / 5.0
                    Tableau7_1("B", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                    MyZone.Label = "C"
                    MyZone.Largeur = d - e
                    Tableau7_1("C", RatioHsurD, MyZone.Cpe10, MyZone.Cpe1)
                    ZonesMur.Add(MyZone)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Reference heights at which qp is evaluated, stored as band tops measured from the ground.
    ''' With crosswind width b: h ≤ b gives one band to h; b &lt; h ≤ 2b gives tops b and h; taller
    ''' buildings get b, then equal strips up to h − b, then h. For b = 10 and h = 35: 15 / 2.5 = 6,
    ''' CInt(6) + 1 = 7 strips of about 2.14 m, giving tops 10, 12.14 … 25, then 35.
    ''' </summary>
    Public Sub InitialiseVentProfilH(ByVal MyBat As Cls_Batiment, _
                                     ByVal Angle As Double, _
                                     ByRef hRef As List(Of Double))

        Dim hMax As Double
        Dim nSTot As Integer
        Dim hP As Double
        Dim dimMax, dimEff As Double

        hMax = VentHauteurMax(MyBat)
        Select Case Angle
            Case 0.0, 180.0
                dimMax = MyBat.Largeur
            Case 90.0, 270.0
                dimMax = MyBat.Longueur
        End Select

        hRef.Clear()
        ' dimMax is the crosswind width b for the angle, the same value
        ' DimensionBatPerpendiculaireVent returns.
        If hMax <= dimMax Then
            hRef.Add(hMax)
        ElseIf hMax <= 2 * dimMax Then
            hRef.Add(dimMax)
            hRef.Add(hMax)
        Else
            ' CInt rounds to the nearest integer, so the added 1 makes the strip count exceed (h −
            ' 2b) / (b/4). Each strip is therefore narrower than b/4.
            nSTot = CInt((hMax - 2 * dimMax) / (dimMax / 4)) + 1
            dimEff = (hMax - 2 * dimMax) / nSTot
            hRef.Add(dimMax)
            For i = 1 To nSTot
                hRef.Add(dimMax + i * dimEff)
            Next i
            hRef.Add(hMax)
        End If

    End Sub

    ''' <summary>
    ''' Internal pressure coefficients for a wind angle. With no openings at all, both 0.2 and −0.3
    ''' are returned as two separate cases. Otherwise a single value is returned: from the
    ''' dominant-face rule when one face has at least twice the opening area of all the others, or
    ''' else from the opening-ratio curves.
    ''' </summary>
    Public Sub CoefficientPressionInterieure(ByVal MyBat As Cls_Batiment, _
                                             ByVal Angle As Double, _
                                             ByVal h As Double, _
                                             ByVal d As Double, _
                                             ByRef CPi As List(Of Double))

        Dim AireOuv(3) As Double
        Dim AireOuvTot As Double
        Dim xMin, xMax, yMin, yMax As Double
        Dim iDominant As Int32
        Dim rDominant As Double
        Dim lDominant As Boolean
        Dim CPe As Double
        Dim lInterpol As Boolean

        AireOuvTot = 0.0
        For i = 0 To 3
            AireOuv(i) = MyBat.AireOuverturesFacade(i)
            AireOuvTot = AireOuvTot + AireOuv(i)
        Next i

        CPi.Clear()
        ' The total is compared exactly with 0; any positive opening area goes to the
        ' dominant-face analysis.
        If AireOuvTot = 0.0 Then
            CPi.Add(0.2)
            CPi.Add(-0.3)
        Else
            AnalyseFaceDominante(AireOuv, lDominant, iDominant, rDominant)
            If lDominant = True Then
                CPi.Add(CPiFacadeDominante(MyBat, Angle, iDominant, rDominant, CPe, lInterpol))
            Else
                CPi.Add(CPiPasDominant(Angle, AireOuv, AireOuvTot, h, d))
            End If

        End If
    End Sub

    ''' <summary>
    ''' cpi without a dominant face. μ is the share of the opening area that is not on the windward
    ''' face. For h/d ≤ 0.25 or ≥ 1 the matching curve is used; between them the two curve values
    ''' are interpolated in h/d. For example, 10 m² of openings with 2 m² on the windward face give
    ''' μ = 0.8.
    ''' </summary>
    Public Function CPiPasDominant(ByVal Angle As Double, _
                                    ByVal AireOuv() As Double, _
                                    ByVal AireTotaleOuv As Double, _
                                    ByVal h As Double, _
                                    ByVal d As Double) As Double
        Dim CpiHd025 As Double
        Dim CpiHd100 As Double
        Dim Cpi As Double
        Dim iFaceAuVent As Integer
        Dim Mu, ROuv, Rhd As Double

        iFaceAuVent = GetIndiceFaceAuVent(Angle)

        ' A zero total would divide by zero; CoefficientPressionInterieure reaches this function
        ' only when the total is positive.
        ROuv = (AireTotaleOuv - AireOuv(iFaceAuVent)) / AireTotaleOuv
        Rhd = h / d
        If Rhd <= 0.25 Then
            Cpi = CpiFig713_HsurD025(ROuv)
        ElseIf Rhd >= 1.0 Then
            Cpi = CpiFig713_HsurD100(ROuv)
        Else
            CpiHd025 = CpiFig713_HsurD025(ROuv)
            CpiHd100 = CpiFig713_HsurD100(ROuv)
            Cpi = InterpoleLineaire(CpiHd025, CpiHd100, 0.25, 1.0, Rhd)
        End If

        Return Cpi

    End Function

    ''' <summary>
    ''' Curve for h/d ≤ 0.25: 0.35 for μ below 0.33, −0.3 above 0.9, and interpolated between those
    ''' two points in between.
    ''' </summary>
    Public Function CpiFig713_HsurD025(ByVal Mu As Double) As Double

        If Mu > 0.9 Then
            CpiFig713_HsurD025 = -0.3
        ElseIf Mu < 0.33 Then
            CpiFig713_HsurD025 = 0.35
        Else
            CpiFig713_HsurD025 = InterpoleLineaire(0.35, -0.3, 0.33, 0.9, Mu)
        End If

    End Function

    ''' <summary>
    ''' Curve for h/d ≥ 1: the same shape, with the upper break at 0.95 and the end value −0.5.
    ''' </summary>
    Public Function CpiFig713_HsurD100(ByVal Mu As Double) As Double

        If Mu > 0.95 Then
            CpiFig713_HsurD100 = -0.5
        ElseIf Mu < 0.33 Then
            CpiFig713_HsurD100 = 0.35
        Else
            CpiFig713_HsurD100 = InterpoleLineaire(0.35, -0.5, 0.33, 0.95, Mu)
        End If

    End Function

    ''' <summary>
    ''' cpi for a dominant face: the external cpe at that face's openings times a factor between
    ''' 0.75 and 0.9. It rebuilds the zones of the dominant face for its role in this wind direction
    ''' (windward, leeward or flank) and averages their cpe,10 over the openings. It sets lInterpole
    ''' when that face has more than one zone.
    ''' </summary>
    Public Function CPiFacadeDominante(ByVal MyBat As Cls_Batiment, _
                                       ByVal Angle As Double, _
                                       ByVal iDominant As Integer, _
                                       ByVal rDominant As Double, _
                                       ByRef CPe As Double, _
                                       ByRef lInterpole As Boolean) As Double

        Dim b, d, e, h, RatioHD, xOrig, xSens As Double
        Dim MySurfaceVent As enu_SurfaceVent
        Dim MyZones As New List(Of struc_ZoneMurVent)

        'Recherche de la surface au vent 
        Select Case Angle
            Case 0.0, 180.0
                b = MyBat.Largeur
                d = MyBat.Longueur
            Case 90.0, 270.0
                b = MyBat.Longueur
                d = MyBat.Largeur
        End Select
        ' h, e = min(b, 2h) and h/d follow the definitions used in the preparation routines, so
        ' these zones have the same widths as the wall zones there.
        h = VentHauteurMax(MyBat)
        e = Math.Min(b, 2.0 * h)
        RatioHD = h / d
        ' xOrig and xSens give the end from which zones are laid along the dominant face and the
        ' direction of travel. At 90 and 180 the end depends on whether that face is a gable or a
        ' long side. They are passed on as PosRef and kSigne for the opening overlaps.
        Select Case Angle
            Case 0.0
                xOrig = 0.0
                xSens = 1.0
            Case 90.0
                Select Case iDominant
                    Case 2, 3
                        xOrig = 0.0
                        xSens = 1.0
                    Case 0, 1
                        xOrig = MyBat.Largeur
                        xSens = -1.0
                End Select
            Case 180.0
                Select Case iDominant
                    Case 2, 3
                        xOrig = MyBat.Longueur
                        xSens = -1.0
                    Case 0, 1
                        xOrig = 0.0
                        xSens = 1.0
                End Select
            Case 270.0
                xOrig = 0.0
                xSens = 1.0
        End Select
        Select Case iDominant
            Case 2, 3
                'Initialisation des zones du coté dominant

                MySurfaceVent = SurfaceVentLongPan(Angle, (iDominant = 2))
                ' For long sides, iDominant = 2 is long side 1 and its role comes from
                ' SurfaceVentLongPan. For gables, 0 is gable A and its role comes from
                ' SurfaceVentPignon.
                InitialiseZonesVentFacade(MySurfaceVent, RatioHD, b, d, e, MyZones)

                CoefficientPressionCpEOuverture(MyBat, MyZones, iDominant, CPe, xOrig, xSens)

            Case 0, 1
                'Initialisation des zones du coté dominant

                MySurfaceVent = SurfaceVentPignon(Angle, (iDominant = 0))
                InitialiseZonesVentFacade(MySurfaceVent, RatioHD, b, d, e, MyZones)

                CoefficientPressionCpEOuverture(MyBat, MyZones, iDominant, CPe, xOrig, xSens)

        End Select
        Dim Mu As Double

        ' The area ratio from AnalyseFaceDominante lies in [2, 3]. A ratio of 3 maps directly to
        ' 0.9, and smaller ratios are interpolated between 0.75 at 2 and 0.9 at 3. With cpe = 0.8
        ' and a ratio of 3, cpi = 0.72.
        If rDominant = 3.0 Then
            Mu = 0.9
        Else
            Mu = InterpoleLineaire(3 / 4, 0.9, 2, 3, rDominant)
        End If
        CPiFacadeDominante = Mu * CPe

        ' lInterpole reports whether the dominant face had more than one zone, that is, whether
        ' cpe came from an average rather than a single zone.
        lInterpole = CBool(MyZones.Count > 1)
    End Function

    ''' <summary>
    ''' Equivalent cpe,10 at one opening. The opening spans [PosXY, PosXY + Largeur] along the wall,
    ''' and zones are laid end to end from PosRef in direction kSigne. Each zone's cpe,10 is
    ''' weighted by its overlap with the opening, and the sum is divided by the opening width. For
    ''' an opening at 2 m, 4 m wide, over A (0–3.2, −1.2) and B (3.2–16, −0.8): (1.2 × −1.2 + 2.8 ×
    ''' −0.8) / 4 = −0.92.
    ''' </summary>
    Private Function CoefficientCpEUneOuverture(ByVal ZonesMur As List(Of struc_ZoneMurVent), _
                                                ByVal PosRef As Double, _
                                                ByVal kSigne As Double, _
                                                ByVal Ouverture As struc_Ouverture) As Double

        Dim CPeI, hAOuv, AirePent() As Double
        Dim CPeEq As Double
        Dim Inf1, Inf2, xL1, xL2 As Double
        Dim d1, d2, AireTot As Double

        hAOuv = Ouverture.PosXY
        AireTot = Ouverture.Largeur

        ReDim AirePent(ZonesMur.Count - 1)

        Inf1 = hAOuv
        Inf2 = hAOuv + AireTot
        d2 = PosRef
        For iZone = 0 To ZonesMur.Count - 1
            d1 = d2 + kSigne * ZonesMur(iZone).Largeur
            xL1 = Math.Min(d2, d1)
            xL2 = Math.Max(d2, d1)

            ' With ≤ and ≥, an opening that only touches a zone boundary gets a zero-length
            ' overlap with the neighbouring zone.
            If Inf1 <= xL2 And Inf2 >= xL1 Then
                AirePent(iZone) = Math.Min(Inf2, xL2) - Math.Max(Inf1, xL1)
            Else
                AirePent(iZone) = 0.0
            End If

            d2 = d1
        Next

        CPeEq = 0.0
        For iZone = 0 To ZonesMur.Count - 1
            CPeEq = CPeEq + AirePent(iZone) * ZonesMur(iZone).Cpe10
        Next
        ' Parts of the opening outside every zone add nothing to the sum but still count in
        ' AireTot.
        CPeEq = CPeEq / AireTot

        CoefficientCpEUneOuverture = CPeEq
    End Function

    ''' <summary>
    ''' External cpe at a wall's openings. A single zone gives its cpe,10 directly. With detailed
    ''' openings, each opening's equivalent cpe is weighted by its area (width × height). Otherwise
    ''' the zones' cpe,10 are averaged by width over the wall length: Longueur for long sides 2/3,
    ''' Largeur for gables 0/1. For a 40 m flank with A 3.2, B 12.8 and C 24: (−3.84 − 10.24 − 12) /
    ''' 40 ≈ −0.65.
    ''' </summary>
    Public Sub CoefficientPressionCpEOuverture(ByVal MyBat As Cls_Batiment, _
                                               ByVal ZonesMur As List(Of struc_ZoneMurVent), _
                                               ByVal iParoi As Integer, _
                                               ByRef Cpe As Double, _
                                               ByVal PosRef As Double, _
                                               ByVal kSigne As Double)

        Dim MyBatLongueur As Double
        Dim MyOuv As struc_OuverturesParoi
        Dim CPeEqui() As Double
        Dim AireTotale As Double

        ' Windward and leeward faces always have one zone, so only flank faces reach the averaging
        ' below.
        If ZonesMur.Count = 1 Then
            Cpe = ZonesMur(0).Cpe10
        Else
            MyOuv = MyBat.Ouvertures(iParoi)

            If MyOuv.lDetail Then
                ReDim CPeEqui(MyOuv.Ouvertures.Count - 1)
                AireTotale = 0.0
                Cpe = 0.0
                For iOuv = 0 To MyOuv.Ouvertures.Count - 1
                    CPeEqui(iOuv) = CoefficientCpEUneOuverture(ZonesMur, PosRef, kSigne, MyOuv.Ouvertures(iOuv))
                    Cpe = Cpe + CPeEqui(iOuv) * MyOuv.Ouvertures(iOuv).Largeur * MyOuv.Ouvertures(iOuv).Hauteur
                    AireTotale = AireTotale + MyOuv.Ouvertures(iOuv).Largeur * MyOuv.Ouvertures(iOuv).Hauteur
                Next
                ' A non-zero total opening area is required when lDetail is set; a zero total
                ' makes this 0 / 0, which yields NaN.
                Cpe = Cpe / AireTotale

            Else

                Select Case iParoi
                    Case 2, 3
                        MyBatLongueur = MyBat.Longueur
                    Case 0, 1
                        MyBatLongueur = MyBat.Largeur
                End Select

                Cpe = 0.0
                For iZone = 0 To ZonesMur.Count - 1
                    Cpe = Cpe + ZonesMur(iZone).Cpe10 * ZonesMur(iZone).Largeur / MyBatLongueur
                Next

            End If
        End If
    End Sub


    ''' <summary>
    ''' Prepares the wall loads for one long side. It finds the side's role for this angle, the qp
    ''' profile at the hRef heights, the zones of that side, the structural factor at zRef = 0.6 h
    ''' and the correlation reduction kCorCor. Geometry comes from Mod_Declarations.MyBatiment. qP
    ''' is passed ByVal but is a list, so it is cleared and filled in place and the caller's list
    ''' receives the values.
    ''' </summary>
    Public Sub PrepareActionVentPoteaux(ByVal Angle As Double, _
                                       ByVal lLongPan1 As Boolean, _
                                       ByVal MyVent As Cls_Vent, _
                                       ByVal lFrenchNA As Boolean, _
                                       ByRef CsCd As Double, _
                                       ByRef kCorCor As Double, _
                                       ByRef hRef As List(Of Double), _
                                       ByVal qP As List(Of Double), _
                                       ByRef ZonesMur As List(Of struc_ZoneMurVent))

        Dim hMax As Double
        Dim iFaceAuVent As Int32
        Dim nSTot As Integer
        Dim hP As Double
        Dim MyZones As List(Of struc_ZoneMurVent)
        Dim MySurfaceVent As enu_SurfaceVent
        Dim d, b, e, h, RatioHD, RatioH_d, xOrig, xSens As Double
        Dim Iv As Double
        Dim Cr As Double
        Dim c0 As Double
        Dim kI As Double
        Dim CategorieTerrain As Int32
        Dim zRef, z0 As Double
        Dim zMin As Double
        Dim kR As Double
        Dim VitRef As Double
        Dim MasseB As Double
        Dim CoefForce As Double
        Dim DeltaLog As Double
        Dim CoefReponseR As Double
        Dim CoefQuasiStatH As Double
        Dim Kp As Double
        Dim n1 As Double
        Dim i As Integer
        Dim L As Double
        Dim SpectralD As Double
        Dim Rfacade As Double
        Dim Rtoiture As Double
        Dim VitMoy As Double

        ' Role of the chosen long side (windward, leeward or flank) for this angle.
        MySurfaceVent = SurfaceVentLongPan(Angle, lLongPan1)
        VitRef = MyVent.VitesseReference(GetIndiceFaceAuVent(Angle))

        ' b, d, h and e = min(b, 2h) set the zone layout; e scales every zone width in this
        ' module.
        b = DimensionBatPerpendiculaireVent(Mod_Declarations.MyBatiment, Angle)

        d = DimensionBatParalleleVent(Mod_Declarations.MyBatiment, Angle)

        h = VentHauteurMax(Mod_Declarations.MyBatiment)

        e = Math.Min(b, 2.0 * h)

        RatioHD = h / b
        RatioH_d = h / d

        ' hRef is rebuilt for the global building, and qP below receives one value per hRef entry.
        InitialiseVentProfilH(Mod_Declarations.MyBatiment, Angle, hRef)
        i = GetIndiceFaceAuVent(Angle)
        c0 = MyVent.C0_Orography(i)
        kI = MyVent.CoefficientTurbulence(i)

        z0 = GetRugositeZ0(MyVent.CategorieTerrain(i), lFrenchNA)
        zMin = GetRugositeZMin(MyVent.CategorieTerrain(i), lFrenchNA)

        qP.Clear()
        ' Each qp uses the Iv and vm evaluated at the top of its band, so a band's load takes the
        ' pressure at its upper edge.
        For j = 0 To hRef.Count - 1
            Iv = IntensiteTurbulence(hRef(j), kI, z0, zMin, c0)
            VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, hRef(j))
            qP.Add(PressionDynamiquePointe(Iv, VitMoy, MyVent.RauAir))
        Next

        'Coefficient de pression des surfaces
        InitialiseZonesVentFacade(MySurfaceVent, RatioH_d, b, d, e, ZonesMur)

        ' The structural-factor chain runs at zRef = 0.6 h; it repeats inline the steps of
        ' GetCoefficientStructural.
        zRef = 0.6 * h
        Iv = IntensiteTurbulence(zRef, MyVent, lFrenchNA, i)

        L = EchelleTurbulence(zRef, z0, zMin)
        CoefQuasiStatH = CoefficientQuasiStatique(b, h, L)

        n1 = FrequencePropre(Mod_Declarations.MyBatiment, MyVent, Angle, True)
        VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, zRef)
        Rtoiture = AdmittanceR(h, n1, VitMoy, zRef, L)
        Rfacade = AdmittanceR(b, n1, VitMoy, zRef, L)
        SpectralD = DensiteSpectrale(n1, L, VitMoy)
        MasseB = Mod_Declarations.MyBatiment.MasseStructure

        CoefForce = CoefficientForce(h, b, d)
        DeltaLog = DecrementLogAmortissement(n1, CoefForce, b, h, VitMoy, MasseB)
        CoefReponseR = CoefficientReponseResonnante(DeltaLog, SpectralD, Rtoiture, Rfacade)

        Kp = FacteurPointeKp(n1, CoefQuasiStatH, CoefReponseR)
        CsCd = CoefficientStructural(Kp, Iv, CoefQuasiStatH, CoefReponseR)
        kCorCor = 1.0
        ' The correlation reduction applies only when it is enabled on the wind object and only
        ' for wind at 90 or 270; otherwise kCorCor stays 1.
        If MyVent.lRedLackCorrelation = True Then
            If Angle = 90.0 Or Angle = 270.0 Then
                kCorCor = ReductionLackCorrelation(h, d)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Correlation reduction as a function of h/d: 0.85 up to h/d = 1, 1.0 above 5, and linear
    ''' between. A zero d gives an infinite ratio and hence 1.0.
    ''' </summary>
    Public Function ReductionLackCorrelation(ByVal h As Double, ByVal d As Double) As Double

        Dim RatioHD, kcorcor As Double

        RatioHD = h / d
        If RatioHD > 5.0 Then
            kcorcor = 1.0
        ElseIf RatioHD <= 1.0 Then
            kcorcor = 0.85
        Else
            kcorcor = InterpoleLineaire(1.0, 0.85, 5.0, 1.0, RatioHD)
        End If

        Return kcorcor
    End Function
    ''' <summary>
    ''' Gable counterpart of PrepareActionVentPoteaux. It uses the same qp profile and
    ''' structural-factor chain with zones from the gable's role, but applies no correlation
    ''' reduction. qP is ByRef here, yet it is still cleared and refilled in place rather than
    ''' replaced.
    ''' </summary>
    Public Sub PrepareActionVentPignon(ByVal Angle As Double, _
                                       ByVal lPignonA As Boolean, _
                                       ByVal MyVent As Cls_Vent, _
                                       ByVal lFrenchNA As Boolean, _
                                       ByRef CsCd As Double, _
                                       ByRef hRef As List(Of Double), _
                                       ByRef qP As List(Of Double), _
                                       ByRef ZonesMur As List(Of struc_ZoneMurVent))

        Dim MySurfaceVent As enu_SurfaceVent
        Dim d, b, e, h, RatioHD, RatioH_d, xOrig, xSens As Double
        Dim iFaceAuVent As Integer
        Dim Iv As Double
        Dim Cr As Double
        Dim c0 As Double
        Dim kI As Double
        Dim CategorieTerrain As Int32
        Dim zRef, z0 As Double
        Dim zMin As Double
        Dim kR As Double
        Dim VitRef As Double
        Dim MasseB As Double
        Dim CoefForce As Double
        Dim DeltaLog As Double
        Dim CoefReponseR As Double
        Dim CoefQuasiStatH As Double
        Dim Kp As Double
        Dim n1 As Double
        Dim i As Integer
        Dim L As Double
        Dim SpectralD As Double
        Dim Rfacade As Double
        Dim Rtoiture As Double
        Dim VitMoy, VitMoy2 As Double

        'Init Hauteur de ref et pression dynamique de pointe

        MySurfaceVent = SurfaceVentPignon(Angle, lPignonA)

        iFaceAuVent = GetIndiceFaceAuVent(Angle)

        ' The profile and qp values are computed before b, d and e, because they depend only on
        ' the angle and the building.
        InitialiseVentProfilH(Mod_Declarations.MyBatiment, Angle, hRef)
        c0 = MyVent.C0_Orography(iFaceAuVent)
        kI = MyVent.CoefficientTurbulence(iFaceAuVent)
        z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        qP.Clear()
        For iL = 0 To hRef.Count - 1
            Iv = IntensiteTurbulence(hRef(iL), kI, z0, zMin, c0)
            VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, hRef(iL))
            qP.Add(PressionDynamiquePointe(Iv, VitMoy, MyVent.RauAir))

        Next

        'Coefficient de pression des surfaces
        b = DimensionBatPerpendiculaireVent(Mod_Declarations.MyBatiment, Angle)

        d = DimensionBatParalleleVent(Mod_Declarations.MyBatiment, Angle)

        h = VentHauteurMax(Mod_Declarations.MyBatiment)

        e = Math.Min(b, 2.0 * h)
        RatioHD = h / b
        RatioH_d = h / d

        zRef = 0.6 * h
        Iv = IntensiteTurbulence(zRef, MyVent, lFrenchNA, iFaceAuVent)

        L = EchelleTurbulence(zRef, z0, zMin)
        CoefQuasiStatH = CoefficientQuasiStatique(b, h, L)

        n1 = FrequencePropre(Mod_Declarations.MyBatiment, MyVent, Angle, True)
        VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, zRef)
        Rtoiture = AdmittanceR(h, n1, VitMoy, zRef, L)
        Rfacade = AdmittanceR(b, n1, VitMoy, zRef, L)
        SpectralD = DensiteSpectrale(n1, L, VitMoy)
        MasseB = Mod_Declarations.MyBatiment.MasseStructure

        CoefForce = CoefficientForce(h, b, d)
        DeltaLog = DecrementLogAmortissement(n1, CoefForce, b, h, VitMoy, MasseB)
        CoefReponseR = CoefficientReponseResonnante(DeltaLog, SpectralD, Rtoiture, Rfacade)

        Kp = FacteurPointeKp(n1, CoefQuasiStatH, CoefReponseR)
        CsCd = CoefficientStructural(Kp, Iv, CoefQuasiStatH, CoefReponseR)

        ' Zones are built last, from h/d, with the same b, d and e as the structural factor.
        InitialiseZonesVentFacade(MySurfaceVent, RatioH_d, b, d, e, ZonesMur)


    End Sub

    ''' <summary>
    ''' Structural factor cscd for an angle, evaluated at zRef = 0.6 h. The steps are: Iv(zRef);
    ''' length scale L(zRef); background B² from b + h and L; frequency n1; vm(zRef); admittances
    ''' for h and b; spectral density; force coefficient; damping; resonant R²; peak factor kp; then
    ''' CoefficientStructural. Each step feeds the later ones.
    ''' </summary>
    Public Function GetCoefficientStructural(ByVal Angle As Double, ByVal MyBat As Cls_Batiment, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean) As Double
        Dim iFaceAuVent As Int32
        Dim b As Double
        Dim d As Double
        Dim e As Double
        Dim h As Double
        Dim zRef As Double
        Dim z0 As Double
        Dim zMin As Double
        Dim Iv As Double
        Dim L As Double
        Dim n1 As Double
        Dim MasseB As Double
        Dim CoefForce As Double
        Dim DeltaLog As Double
        Dim SpectralD As Double
        Dim Rfacade As Double
        Dim Rtoiture As Double
        Dim VitMoy As Double
        Dim CoefQuasiStat As Double
        Dim CoefReponseR As Double
        Dim kp As Double

        iFaceAuVent = GetIndiceFaceAuVent(Angle)

        b = DimensionBatPerpendiculaireVent(MyBat, Angle)

        d = DimensionBatParalleleVent(MyBat, Angle)

        h = VentHauteurMax(MyBat)

        e = Math.Min(b, 2.0 * h)

        zRef = 0.6 * h

        Iv = IntensiteTurbulence(zRef, MyVent, lFrenchNA, iFaceAuVent)

        'Calcul kc Cs --------------------
        z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)

        L = EchelleTurbulence(zRef, z0, zMin)
        CoefQuasiStat = CoefficientQuasiStatique(b, h, L)

        n1 = FrequencePropre(MyBat, MyVent, Angle, True)
        VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, zRef)
        Rtoiture = AdmittanceR(h, n1, VitMoy, zRef, L)
        Rfacade = AdmittanceR(b, n1, VitMoy, zRef, L)
        SpectralD = DensiteSpectrale(n1, L, VitMoy)
        ' The mass is read from Mod_Declarations.MyBatiment, while all the geometry comes from
        ' MyBat.
        MasseB = Mod_Declarations.MyBatiment.MasseStructure

        CoefForce = CoefficientForce(h, b, d)
        DeltaLog = DecrementLogAmortissement(n1, CoefForce, b, h, VitMoy, MasseB)
        CoefReponseR = CoefficientReponseResonnante(DeltaLog, SpectralD, Rtoiture, Rfacade)

        kp = FacteurPointeKp(n1, CoefQuasiStat, CoefReponseR)

        Return CoefficientStructural(kp, Iv, CoefQuasiStat, CoefReponseR)

    End Function

    ''' <summary>
    ''' Finds a face whose opening area is at least twice the sum of the others. Such a face holds
    ''' at least two thirds of the total, so at most one face can qualify, and the scan stops at it.
    ''' For areas {6, 1, 1, 1}: 6 ≥ 2 × 3, so face 0 is dominant with a ratio of 2. When no face
    ''' qualifies, iDominant and RDominant are left as passed in.
    ''' </summary>
    Public Sub AnalyseFaceDominante(ByVal AireOuv() As Double, _
                                    ByRef lDominant As Boolean, _
                                    ByRef iDominant As Int32, _
                                    ByRef RDominant As Double)

        Dim AireT As Double
        Dim iSurface As Int32

        AireT = 0.0
        For iSurface = 0 To AireOuv.GetUpperBound(0)
            AireT = AireT + AireOuv(iSurface)
        Next iSurface

        If AireT = 0.0 Then
            lDominant = False
        Else
            lDominant = False
            iSurface = 0
            While iSurface <= AireOuv.GetUpperBound(0) And lDominant = False
                ' The test is equivalent to the face holding at least two thirds of the total
                ' opening area.
                If AireOuv(iSurface) >= 2.0 * (AireT - AireOuv(iSurface)) Then
                    lDominant = True
                    iDominant = iSurface
                    ' At three times the others, or three quarters of the total, the ratio is
                    ' capped at 3.
                    If AireOuv(iSurface) >= 3.0 * (AireT - AireOuv(iSurface)) Then
                        RDominant = 3.0
                    Else
                        RDominant = AireOuv(iSurface) / (AireT - AireOuv(iSurface))
                    End If
                Else
                    iSurface = iSurface + 1
                End If
            End While
        End If

    End Sub

    ''' <summary>
    ''' Maps a configuration index to the coefficient choice: 0 takes the maximum and 1 the minimum
    ''' of two-valued zones. Any other index falls through and returns the enum's default value.
    ''' </summary>
    Public Function GetConfiguration(ByVal Indice As Int32) As Enu_ConfigurationCPe
        Select Case Indice
            Case 0
                Return Enu_ConfigurationCPe.Maxi
            Case 1
                Return Enu_ConfigurationCPe.Mini
        End Select
    End Function


    ''' <summary>
    ''' Computes the three load sets for one frame and one wind angle. It derives qp at the
    ''' reference heights, the structural factor and the correlation reduction, then the column and
    ''' parapet loads on each long side (LoadP1 for long side 1, LoadPN for long side 2). Finally it
    ''' builds the rafter loads from the roof zones using the top qp.
    ''' </summary>
    Public Sub CalculVentPortique(ByVal MyBat As Cls_Batiment, _
                                        ByVal IndPort As Integer, _
                                        ByVal Angle As Double, _
                                        ByVal MyVent As Cls_Vent, _
                                        ByVal lFrenchNA As Boolean, _
                                        ByVal CPi As Double, _
                                        ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                        ByVal ConfigIJ As Enu_ConfigurationCPe, _
                                        ByRef LoadP1() As List(Of struc_ChargeRepartie), _
                                        ByRef LoadPN() As List(Of struc_ChargeRepartie), _
                                        ByRef LoadB() As List(Of struc_ChargeRepartie))


        Dim hRef As New List(Of Double)
        Dim iFaceAuVent As Int32
        Dim d, b, e, h, RatioHD, RatioH_d, xOrig, xSens As Double
        Dim Iv As Double
        Dim Cr As Double
        Dim c0 As Double
        Dim kI As Double
        Dim CategorieTerrain As Int32
        Dim zRef, z0 As Double
        Dim lAcrotere As Boolean
        Dim zMin As Double
        Dim kR As Double
        Dim kcorcor As Double
        Dim VitRef As Double
        Dim VitRef2 As Double
        Dim MasseB As Double
        Dim CoefForce As Double
        Dim DeltaLog As Double
        Dim CoefReponseR As Double
        Dim n1 As Double
        Dim i As Integer
        Dim L As Double
        Dim SpectralD As Double
        Dim Rfacade As Double
        Dim Rtoiture As Double
        Dim VitMoy As Double
        Dim VitMoy2 As Double
        Dim qPHauteur As New List(Of Double)
        Dim CoefStructural As Double
        Dim CoefQuasiStat As Double
        Dim kP As Double
        Dim MySurfaceVent As enu_SurfaceVent
        Dim lNoInverse, lToitPlat As Boolean
        Dim BPonderee As Double
        Dim ZonesMur As List(Of struc_ZoneMurVent)
        Dim ZonesAcrot As List(Of struc_ZoneAcrotere)
        Dim ZonesToit As List(Of struc_ZoneToitureVent)

        ' Calcul des surfaces et des frises

        lAcrotere = MyBat.lAcrotere

        VitRef = MyVent.VitesseReference(GetIndiceFaceAuVent(Angle))
        ' NdlR @ partir du stanford 
        b = DimensionBatPerpendiculaireVent(MyBat, Angle)

        d = DimensionBatParalleleVent(MyBat, Angle)

        h = VentHauteurMax(MyBat)

        e = Math.Min(b, 2.0 * h)
        RatioHD = h / b
        RatioH_d = h / d

        'Calcul Intensite de turbulence (NA : style K4, Art 4.4 sinon art B.4) --------------------
        InitialiseVentProfilH(MyBat, Angle, hRef)
        iFaceAuVent = GetIndiceFaceAuVent(Angle)
        c0 = MyVent.C0_Orography(iFaceAuVent)
        kI = MyVent.CoefficientTurbulence(iFaceAuVent)
        z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        qPHauteur.Clear()
        ' qp at each band top, computed the same way as in the preparation routines.
        For j = 0 To hRef.Count - 1
            Iv = IntensiteTurbulence(hRef(j), kI, z0, zMin, c0)
            VitMoy2 = VitesseMoyenne(Angle, MyVent, lFrenchNA, hRef(j))
            qPHauteur.Add(PressionDynamiquePointe(Iv, VitMoy2, MyVent.RauAir))
        Next

        zRef = 0.6 * h
        ' This Iv comes from the overload that rereads the wind object at zRef. It is the value
        ' passed to the structural factor, not one of the band values above.
        Iv = IntensiteTurbulence(zRef, MyVent, lFrenchNA, iFaceAuVent)

        L = EchelleTurbulence(zRef, z0, zMin)
        CoefQuasiStat = CoefficientQuasiStatique(b, h, L)

        n1 = FrequencePropre(MyBat, MyVent, Angle, True)
        VitMoy2 = VitesseMoyenne(Angle, MyVent, lFrenchNA, zRef)
        Rtoiture = AdmittanceR(h, n1, VitMoy2, zRef, L)
        Rfacade = AdmittanceR(b, n1, VitMoy2, zRef, L)
        SpectralD = DensiteSpectrale(n1, L, VitMoy2)
        MasseB = MyBat.MasseStructure
        'Calcul kc Cs --------------------
        CoefForce = CoefficientForce(h, b, d)
        DeltaLog = DecrementLogAmortissement(n1, CoefForce, b, h, VitMoy2, MasseB)
        CoefReponseR = CoefficientReponseResonnante(DeltaLog, SpectralD, Rtoiture, Rfacade)

        kP = FacteurPointeKp(n1, CoefQuasiStat, CoefReponseR)
        CoefStructural = CoefficientStructural(kP, Iv, CoefQuasiStat, CoefReponseR)


        'reduction coeff eaction vent en cas de manque de corrélation 
        ' dans le cas d'un vent perpandiculaire aux actions
        kcorcor = 1.0
        ' The reduction is limited to wind at 90 or 270, the same rule as in
        ' PrepareActionVentPoteaux.
        If MyVent.lRedLackCorrelation = True Then
            If Angle = 90 Or Angle = 270 Then
                kcorcor = ReductionLackCorrelation(h, d)
            End If
        End If


        ' Calcul charges Facades --------------------------------------------------


        ZonesMur = New List(Of struc_ZoneMurVent)
        ZonesAcrot = New List(Of struc_ZoneAcrotere)

        'Cote Longpan A si circulation G->D (cad angle = 0 ou 180)
        lNoInverse = Not CBool(Angle = 180.0)
        ' Long side 1 is processed first into LoadP1. The zone initialisers clear ZonesMur and
        ' ZonesAcrot, so both lists are reused for long side 2. The parapet list is filled only
        ' when the building has a parapet, which is the same condition ActionVentPoteau tests.
        MySurfaceVent = SurfaceVentLongPan(Angle, True)
        InitialiseZonesVentFacade(MySurfaceVent, RatioH_d, b, d, e, ZonesMur)
        If lAcrotere = True Then
            InitialiseZonesVentAcrotere(lFrenchNA, MySurfaceVent, MyBat.HAcrotere, MyBat.Longueur, e, ZonesAcrot)
        End If
        ActionVentPoteau(MyBat, IndPort, lNoInverse, hRef, qPHauteur, CoefStructural, CPi, kcorcor, ZonesMur, ZonesAcrot, LoadP1)
        'Cote longpan 1 si circulation G->D (cad angle = 0 ou 180)
        MySurfaceVent = SurfaceVentLongPan(Angle, False)
        InitialiseZonesVentFacade(MySurfaceVent, RatioH_d, b, d, e, ZonesMur)
        If lAcrotere = True Then
            InitialiseZonesVentAcrotere(lFrenchNA, MySurfaceVent, MyBat.HAcrotere, MyBat.Longueur, e, ZonesAcrot)
        End If
        ' Long side 2 uses the same strip, profile and factors; only its zones differ, through its
        ' role for the angle.
        ActionVentPoteau(MyBat, IndPort, lNoInverse, hRef, qPHauteur, CoefStructural, CPi, kcorcor, ZonesMur, ZonesAcrot, LoadPN)

        ' Calcul charges Toiture (suivant Epic ou EC)  -------------------
        ZonesToit = New List(Of struc_ZoneToitureVent)
        ' Roof zones depend on the angle, e and the roof shape; the call also sets lToitPlat.
        InitialiseZonesVentToiture(MyBat, Angle, e, lToitPlat, ZonesToit)

        ' Rafters take the qp of the highest band, the last entry of the profile.
        ActionVentPoutres(MyBat, IndPort, qPHauteur(qPHauteur.Count - 1), CoefStructural, CPi, ZonesToit, _
                          ConfigFGH, ConfigIJ, LoadB)

    End Sub

    ''' <summary>
    ''' Applies the loads of the first overload to frame IndPort under load case iCasCharges. Column
    ''' bands are shifted from ground level onto each column by its foot height, parapet loads are
    ''' measured from the eave, and rafter pieces are copied unchanged. The left column, left
    ''' parapet and rafters receive negated intensities on the top flange; the right column and
    ''' right parapet keep the computed values on the bottom flange.
    ''' </summary>
    Public Sub CalculVentPortique(ByVal MyBat As Cls_Batiment, _
                                        ByVal IndPort As Integer, _
                                        ByVal Angle As Double, _
                                        ByVal MyVent As Cls_Vent, _
                                        ByVal lFrenchNA As Boolean, _
                                        ByVal CPi As Double, _
                                        ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                        ByVal ConfigIJ As Enu_ConfigurationCPe, _
                                        ByVal iCasCharges As Integer)

        Dim nbPoutres, iPoutre, iTravee, i, iParoi As Int32
        Dim LoadP1(), LoadPN(), LoadB(), ChargesTemp1, ChargesTemp2 As List(Of struc_ChargeRepartie)
        Dim MaxWPivotH, Ph0, pH1, MaxChargePoutre As Double

        CalculVentPortique(MyBat, IndPort, Angle, MyVent, lFrenchNA, CPi, ConfigFGH, ConfigIJ, LoadP1, LoadPN, LoadB)

        ' Création des charges sur les poteaux
        For i = 0 To LoadP1(0).Count - 1
            ' Zero or very short pieces are skipped on columns and parapets; rafter pieces are not
            ' filtered.
            If IsChargeRepartieNonNulle(LoadP1(0)(i)) Then
                ' A band starting at or above the column foot is shifted down by the foot height.
                ' A band starting below it is cut at the foot, and Ph0 is the intensity at the
                ' foot, interpolated linearly between q1 and q2; for a uniform band Ph0 equals q1.
                If MyBat.Portiques(IndPort).zPiedsPoteaux(0) <= LoadP1(0)(i).Pos1 Then
                    MyBat.Portiques(IndPort).Poteaux(0).ChargesReparties.Add(New Cls_ChargesReparties(LoadP1(0)(i).Pos1 - MyBat.Portiques(IndPort).zPiedsPoteaux(0), LoadP1(0)(i).Pos2 - MyBat.Portiques(IndPort).zPiedsPoteaux(0), _
                                                                             0.0, 0.0, -LoadP1(0)(i).q1, -LoadP1(0)(i).q2, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Local, iCasCharges))
                Else
                    Ph0 = (LoadP1(0)(i).q2 - LoadP1(0)(i).q1) / (LoadP1(0)(i).Pos2 - LoadP1(0)(i).Pos1) * (MyBat.Portiques(IndPort).zPiedsPoteaux(0) - LoadP1(0)(i).Pos1) + LoadP1(0)(i).q1
                    MyBat.Portiques(IndPort).Poteaux(0).ChargesReparties.Add(New Cls_ChargesReparties(0.0, LoadP1(0)(i).Pos2 - MyBat.Portiques(IndPort).zPiedsPoteaux(0), _
                                                                             0.0, 0.0, -Ph0, -LoadP1(0)(i).q2, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Local, iCasCharges))
                End If
            End If
        Next

        ' Parapet positions were measured from the ground, so subtracting the eave height makes
        ' them start at zero on the parapet member.
        If MyBat.lAcrotere Then
            For i = 0 To LoadP1(1).Count - 1
                If IsChargeRepartieNonNulle(LoadP1(1)(i)) Then
                    MyBat.Portiques(IndPort).AcrotereGauche.ChargesReparties.Add(New Cls_ChargesReparties(LoadP1(1)(i).Pos1 - MyBat.HPoteaux, LoadP1(1)(i).Pos2 - MyBat.HPoteaux, _
                                                                            0.0, 0.0, -LoadP1(1)(i).q1, -LoadP1(1)(i).q2, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Local, iCasCharges))
                End If
            Next
        End If

        For i = 0 To LoadPN(0).Count - 1
            If IsChargeRepartieNonNulle(LoadPN(0)(i)) Then
                ' The right column is index nbTravees, the last of the nbTravees + 1 columns, and
                ' its foot level is read at that same index.
                If MyBat.Portiques(IndPort).zPiedsPoteaux(MyBat.nbTravees) <= LoadPN(0)(i).Pos1 Then
                    MyBat.Portiques(IndPort).Poteaux(MyBat.nbTravees).ChargesReparties.Add(New Cls_ChargesReparties(LoadPN(0)(i).Pos1 - MyBat.Portiques(IndPort).zPiedsPoteaux(MyBat.nbTravees), LoadPN(0)(i).Pos2 - MyBat.Portiques(IndPort).zPiedsPoteaux(MyBat.nbTravees), _
                                                                             0.0, 0.0, LoadPN(0)(i).q1, LoadPN(0)(i).q2, Enu_PositionsVerticales.SemelleInf, Enu_Reperes.Local, iCasCharges))
                Else
                    ' The right column gets the same cut at its foot as the left one, with the
                    ' sign kept.
                    Ph0 = (LoadPN(0)(i).q2 - LoadPN(0)(i).q1) / (LoadPN(0)(i).Pos2 - LoadPN(0)(i).Pos1) * (MyBat.Portiques(IndPort).zPiedsPoteaux(MyBat.nbTravees) - LoadPN(0)(i).Pos1) + LoadPN(0)(i).q1
                    MyBat.Portiques(IndPort).Poteaux(MyBat.nbTravees).ChargesReparties.Add(New Cls_ChargesReparties(0.0, LoadPN(0)(i).Pos2 - MyBat.Portiques(IndPort).zPiedsPoteaux(MyBat.nbTravees), _
                                                                             0.0, 0.0, Ph0, LoadPN(0)(i).q2, Enu_PositionsVerticales.SemelleInf, Enu_Reperes.Local, iCasCharges))
                End If

            End If
        Next

        If MyBat.lAcrotere Then
            For i = 0 To LoadPN(1).Count - 1
                If IsChargeRepartieNonNulle(LoadPN(1)(i)) Then
                    MyBat.Portiques(IndPort).AcrotereDroite.ChargesReparties.Add(New Cls_ChargesReparties(LoadPN(1)(i).Pos1 - MyBat.HPoteaux, LoadPN(1)(i).Pos2 - MyBat.HPoteaux, _
                                                                             0.0, 0.0, LoadPN(1)(i).q1, LoadPN(1)(i).q2, Enu_PositionsVerticales.SemelleInf, Enu_Reperes.Local, iCasCharges))
                End If
            Next
        End If

        ' Rafter index 2k + j follows the same numbering as ActionVentPoutres.
        For iTravee = 0 To MyBat.nbTravees - 1
            For j = 0 To 1
                iPoutre = 2 * iTravee + j
                For i = 0 To LoadB(iPoutre).Count - 1
                    MyBat.Portiques(IndPort).Poutres(iPoutre).ChargesReparties.Add(New Cls_ChargesReparties(LoadB(iPoutre)(i).Pos1, LoadB(iPoutre)(i).Pos2, _
                                                                            0.0, 0.0, -LoadB(iPoutre)(i).q1, -LoadB(iPoutre)(i).q2, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Local, iCasCharges))
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' A piece counts as a load when at least one end intensity is non-zero and its length is at
    ''' least 0.01.
    ''' </summary>
    Private Function IsChargeRepartieNonNulle(ByVal MyCharge As struc_ChargeRepartie) As Boolean
        Dim bool As Boolean = True
        If MyCharge.q1 = 0 AndAlso MyCharge.q2 = 0 Then bool = False
        If Math.Abs(MyCharge.Pos1 - MyCharge.Pos2) < 0.01 Then bool = False

        Return bool

    End Function

    ''' <summary>
    ''' Roof-level quantities for an angle: qp at the full height h, using kI from the wind object;
    ''' one structural factor for the whole roof from GetCoefficientStructural; and the same
    ''' correlation reduction as for the walls. Geometry comes from Mod_Declarations.MyBatiment.
    ''' </summary>
    Public Sub PrepareActionVentToiture(ByVal Angle As Double, _
                                        ByVal MyVent As Cls_Vent, _
                                        ByVal lFrenchNA As Boolean, _
                                        ByRef kCorCor As Double, _
                                        ByRef CsCd As Double, _
                                        ByRef qPToit As Double)

        Dim iFaceAuVent As Int32
        Dim b, d, e, h, RatioHD, xOrig, xSens As Double
        Dim Iv As Double
        Dim Cr As Double
        Dim c0 As Double
        Dim kI As Double
        Dim CategorieTerrain As Int32
        Dim zRef, z0 As Double
        Dim zMin As Double
        Dim kR As Double
        Dim VitRef As Double
        Dim VitMoy As Double

        'Calcul Intensite de turbulence (NA : style K4, Art 4.4 sinon art B.4) --------------------
        iFaceAuVent = GetIndiceFaceAuVent(Angle)
        d = DimensionBatParalleleVent(Mod_Declarations.MyBatiment, Angle)
        h = VentHauteurMax(Mod_Declarations.MyBatiment)

        c0 = MyVent.C0_Orography(iFaceAuVent)
        kI = MyVent.CoefficientTurbulence(iFaceAuVent)
        z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFaceAuVent), lFrenchNA)
        ' zRef here is the full governing height rather than 0.6 h, so the roof takes the qp at
        ' its top.
        zRef = VentHauteurMax(Mod_Declarations.MyBatiment)

        Iv = IntensiteTurbulence(zRef, kI, z0, zMin, c0)
        VitMoy = VitesseMoyenne(Angle, MyVent, lFrenchNA, zRef)
        qPToit = PressionDynamiquePointe(Iv, VitMoy, MyVent.RauAir)

        ' un seul coefficient structural toiture
        CsCd = GetCoefficientStructural(Angle, Mod_Declarations.MyBatiment, MyVent, lFrenchNA)

        kCorCor = 1.0
        If MyVent.lRedLackCorrelation = True Then
            If Angle = 90 Or Angle = 270 Then
                kCorCor = ReductionLackCorrelation(h, d)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the roof zone layout. A flat roof gets the flat layouts. Wind across the ridges
    ''' (90/270) gives a duopitch for a single bay, or a sequence of monopitch and trough slopes for
    ''' several bays. Wind along the ridges (0/180) gives per-bay duopitch zones. Every branch
    ''' clears ZonesToit before its first zone.
    ''' </summary>
    Public Sub InitialiseZonesVentToiture(ByVal MyBat As Cls_Batiment, _
                                          ByVal Angle As Double, _
                                          ByVal e As Double, _
                                          ByRef lToitPlat As Boolean, _
                                          ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        Dim lPerpendiculaire As Boolean
        Dim Alpha, Beta, dFaitage, hFaitage, LargeurTravee, xRef, kSigneX, yRef As Double

        ' Only exact 90 or 270 count as wind across the ridges; every other angle takes the
        ' parallel branch.
        lPerpendiculaire = CBool(Angle = 90.0 Or Angle = 270.0)
        lToitPlat = MyBat.HasToiturePlate

        If lToitPlat Then
            InitialiseZonesVentToiturePlate(MyBat, True, Angle, e, ZonesToit)
        Else
            If lPerpendiculaire Then

                ' A single bay uses the duopitch layout directly; several bays are split into
                ' outer monopitch slopes and inner troughs.
                If MyBat.nbTravees = 1 Then

                    Dim sh, st As Double
                    ' st makes both pitches negative when the ridge is below the eave, which
                    ' selects the negative-pitch rows of the duopitch table.
                    If MyBat.Portiques(0).HFaitage(0) >= MyBat.HPoteaux Then
                        st = 1.0
                    Else
                        st = -1.0
                    End If
                    ' dFaitage is the ridge's distance from y = 0 across the single bay. At 90 the
                    ' zones are laid from y = Largeur downward, and at 270 from y = 0 upward.
                    dFaitage = MyBat.Portiques(0).pFaitage(0) * MyBat.Largeur
                    sh = st * Math.Abs(MyBat.Portiques(0).AnglePoutre(0, 0, MyBat))
                    Alpha = AngleDegre(sh)
                    sh = st * Math.Abs(MyBat.Portiques(0).AnglePoutre(0, 1, MyBat))
                    Beta = AngleDegre(sh)
                    If Angle = 90.0 Then
                        xRef = MyBat.Largeur
                        kSigneX = -1.0
                    ElseIf Angle = 270.0 Then
                        xRef = 0.0
                        kSigneX = 1.0
                    End If
                    InitialiseZonesVentPerpendiculaireToitureBiPente(MyBat, Alpha, Beta, 1, 2, dFaitage, MyBat.Largeur, e, True, _
                                                                 1.0, xRef, kSigneX, True, ZonesToit)

                Else
                    InitialiseZonesVentPerpendiculaireToitureMultiPente(MyBat, Angle, e, ZonesToit)

                End If ' cas nb Trav > 1

            Else

                InitialiseZonesVentParalleleToitureMultiPente(MyBat, Angle, e, ZonesToit)

            End If
        End If
    End Sub


    ''' <summary>
    ''' Flat-roof zones. For wind on a gable they are laid along the length from the windward gable;
    ''' for wind on a long side, across the width from the windward side. lInit clears the list
    ''' first.
    ''' </summary>
    Private Sub InitialiseZonesVentToiturePlate(ByVal MyBat As Cls_Batiment, _
                                     ByVal lInit As Boolean, _
                                     ByVal Angle As Double, _
                                     ByVal e As Double, _
                                     ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        Dim lPignon As Boolean
        Dim kSign, xRef, yRef As Double

        If lInit Then
            ZonesToit.Clear()
        End If
        lPignon = CBool(Angle = 0.0 Or Angle = 180.0)

        If lPignon Then
            If Angle = 0.0 Then
                xRef = 0.0
                kSign = 1.0
            ElseIf Angle = 180.0 Then
                xRef = MyBat.Longueur
                kSign = -1.0
            End If
            InitialiseZonesVentToiturePlateVPignonGlobal(MyBat, e, xRef, kSign, ZonesToit)

        Else
            If Angle = 270.0 Then
                yRef = 0.0
                kSign = 1.0
            ElseIf Angle = 90.0 Then
                yRef = MyBat.Largeur
                kSign = -1.0
            End If
            InitialiseZonesVentToiturePlateVLongPanGlobal(MyBat, e, yRef, kSign, ZonesToit)
        End If

    End Sub

    Private Sub GetCpeToiturePlate(ByVal lAccrotere As Boolean, ByVal RapHpSurH As Double, ByVal Zone As String, ByVal lCpe10 As Boolean, ByRef Cpe As List(Of Double))

        If lAccrotere Then

            Select Case Zone
                Case "I"
                    Cpe.Add(0.2)
                    Cpe.Add(-0.2)
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If

                Case Else

                    Dim V_Cpe(2), V_RapHD(2), tRapH, Pond As Double
                    Dim iRapH As Integer

                    Select Case Zone
                        Case "F"
                            If lCpe10 Then
                                V_Cpe(0) = -1.6
                                V_Cpe(1) = -1.4
                                V_Cpe(2) = -1.2
                            Else
                                V_Cpe(0) = -2.2
                                V_Cpe(1) = -2.0
                                V_Cpe(2) = -1.8
                            End If
                        Case "G"
                            If lCpe10 Then
                                V_Cpe(0) = -1.1
                                V_Cpe(1) = -0.9
                                V_Cpe(2) = -0.8
                            Else
                                V_Cpe(0) = -1.8
                                V_Cpe(1) = -1.6
                                V_Cpe(2) = -1.4
                            End If
                    End Select


                    V_RapHD(0) = 0.025
                    V_RapHD(1) = 0.05
                    V_RapHD(2) = 0.1

                    ' iRapH picks the lower end of the interval and Pond the fraction into it.
                    ' Below 0.025, Pond = 0 on the first value; above 0.1, Pond = 1 on the last.
                    ' For F, cpe,10 and hp/h = 0.075: iRapH = 1, Pond = 0.5, so cpe = −1.4 + 0.5 ×
                    ' 0.2 = −1.3.
                    If RapHpSurH < V_RapHD(0) Then
                        iRapH = 0
                        Pond = 0
                    ElseIf RapHpSurH > V_RapHD(2) Then
                        iRapH = 1
                        Pond = 1
                    ElseIf RapHpSurH < V_RapHD(1) Then
                        iRapH = 0
                        Pond = (RapHpSurH - V_RapHD(0)) / (V_RapHD(1) - V_RapHD(0))
                    Else
                        iRapH = 1
                        Pond = (RapHpSurH - V_RapHD(1)) / (V_RapHD(2) - V_RapHD(1))
                    End If
                    Cpe.Add(V_Cpe(iRapH) + Pond * (V_Cpe(iRapH + 1) - V_Cpe(iRapH)))
            End Select

        Else

            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.8)
                    Else
                        Cpe.Add(-2.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(0.2)
                    Cpe.Add(-0.2)

            End Select
        End If

    End Sub

    Private Sub InitialiseZonesVentToiturePlateVPignonGlobal(ByVal MyBat As Cls_Batiment, _
                                                  ByVal e As Double, _
                                                  ByVal xRef As Double, _
                                                  ByVal kSigne As Double, _
                                                  ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        Dim kAcc, RapHpSurH As Double
        Dim lAccrotere As Boolean
        Dim MyZone As struc_ZoneToitureVent

        ' kAcc is 0 when laying forward and −1 when laying backward, so xo = xRef + kSigne ×
        ' offset + kAcc × Longueur is always the zone's lower coordinate. At 180 with Longueur 50
        ' and e = 16: F spans 48.4–50, H 42–48.4 and I 0–42.
        kAcc = 0.5 * (kSigne - 1.0)
        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        lAccrotere = MyBat.lAcrotere
        If lAccrotere Then
            ' The parapet ratio hp/h uses the eave height as h.
            RapHpSurH = MyBat.HAcrotere / MyBat.HPoteaux
        Else
            RapHpSurH = 0.0
        End If

        ' IndVersant −1 marks a zone shared by every rafter, and AlphaVersant 0 records a flat
        ' pitch.
        MyZone.IndVersant = -1
        MyZone.AlphaVersant = 0.0
        MyZone.Label = "F"
        MyZone.Longueur = e / 10.0
        MyZone.Largeur = e / 4.0
        MyZone.yo = 0.0
        MyZone.xo = xRef + kSigne * 0.0 + kAcc * MyZone.Longueur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        ' The second F corner keeps the first corner's Cpe lists and changes only yo. Fresh lists
        ' are created before G because GetCpeToiturePlate appends to the lists it receives, which
        ' would otherwise add values to the lists held by the stored zones.
        MyZone.yo = MyBat.Largeur - e / 4.0
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        MyZone.Label = "G"
        MyZone.Longueur = e / 10.0
        MyZone.Largeur = MyBat.Largeur - e / 2.0
        MyZone.yo = e / 4.0
        MyZone.xo = xRef + kSigne * 0.0 + kAcc * MyZone.Longueur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        MyZone.Label = "H"
        MyZone.Longueur = e / 2.0 - e / 10.0
        MyZone.Largeur = MyBat.Largeur
        MyZone.yo = 0.0
        MyZone.xo = xRef + kSigne * e / 10.0 + kAcc * MyZone.Longueur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        MyZone.Label = "I"
        MyZone.Longueur = MyBat.Longueur - e / 2.0
        MyZone.Largeur = MyBat.Largeur
        MyZone.yo = 0.0
        MyZone.xo = xRef + kSigne * e / 2.0 + kAcc * MyZone.Longueur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)
    End Sub

    Private Sub InitialiseZonesVentToiturePlateVLongPanGlobal(ByVal MyBat As Cls_Batiment, _
                                                  ByVal e As Double, _
                                                  ByVal yRef As Double, _
                                                  ByVal kSigne As Double, _
                                                  ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        Dim kAcc, RapHpSurH As Double
        Dim lAccrotere As Boolean
        Dim MyZone As struc_ZoneToitureVent

        kAcc = 0.5 * (kSigne - 1.0)
        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        lAccrotere = MyBat.lAcrotere
        If lAccrotere Then
            RapHpSurH = MyBat.HAcrotere / MyBat.HPoteaux
        Else
            RapHpSurH = 0.0
        End If

        MyZone.IndVersant = -1
        MyZone.AlphaVersant = 0.0
        MyZone.Label = "F"
        MyZone.Longueur = e / 4.0
        MyZone.Largeur = e / 10.0
        MyZone.xo = 0.0
        ' kAcc keeps yo at the lower edge of each band when laying from y = Largeur downward.
        MyZone.yo = yRef + kSigne * 0.0 + kAcc * MyZone.Largeur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        MyZone.xo = MyBat.Longueur - e / 4.0
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "G"
        MyZone.Longueur = MyBat.Longueur - e / 2.0
        MyZone.Largeur = e / 10.0
        MyZone.xo = e / 4.0
        MyZone.yo = yRef + kSigne * 0.0 + kAcc * MyZone.Largeur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "H"
        MyZone.Largeur = e / 2.0 - e / 10.0
        MyZone.Longueur = MyBat.Longueur
        MyZone.xo = 0.0
        MyZone.yo = yRef + kSigne * e / 10.0 + kAcc * MyZone.Largeur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "I"
        MyZone.Largeur = MyBat.Largeur - e / 2.0
        MyZone.Longueur = MyBat.Longueur
        MyZone.xo = 0.0
        MyZone.yo = yRef + kSigne * e / 2.0 + kAcc * MyZone.Largeur
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToiturePlate(lAccrotere, RapHpSurH, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)
    End Sub

    Private Function AngleDegre(ByVal AngleRad As Double) As Double
        Return AngleRad * 180 / System.Math.PI
    End Function
    Public Sub InitialiseZonesVentPerpendiculaireToitureBiPente(ByVal MyBat As Cls_Batiment, _
                                                  ByVal Alpha1 As Double, _
                                                  ByVal Alpha2 As Double, _
                                                  ByVal IndVersant1 As Integer, _
                                                  ByVal IndVersant2 As Integer, _
                                                  ByVal dFaitage As Double, _
                                                  ByVal LargeurTravee As Double, _
                                                  ByVal e As Double, _
                                                  ByVal lInit As Boolean, _
                                                  ByVal kPond As Double, _
                                                  ByVal yRef As Double, _
                                                  ByVal kSigne As Double, _
                                                  ByVal lEffetLocal As Boolean, _
                                                  ByRef ZonesToit As List(Of struc_ZoneToitureVent))


        Dim kAcc As Double
        Dim MyZone As struc_ZoneToitureVent
        Dim lVersant1 As Boolean
        Dim lFrance As Boolean

        ' The table choice follows the building's standard setting, not a caller flag.
        lFrance = CBool(MyBat.Parameters.Standard = enu_Reglements.EurocodeANFrance)

        If lInit Then
            ZonesToit.Clear()
        End If
        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        ' kSigne −1 means the zones are laid from the far side, where the second slope is reached
        ' first.
        lVersant1 = CBool(kSigne = -1.0)

        kAcc = 0.5 * (kSigne - 1.0)

        If lVersant1 Then
            MyZone.IndVersant = IndVersant2
            MyZone.AlphaVersant = Alpha2
        Else
            MyZone.IndVersant = IndVersant1
            MyZone.AlphaVersant = Alpha1
        End If
        If lEffetLocal Then
            MyZone.Label = "F"
            MyZone.Longueur = e / 4.0
            MyZone.Largeur = e / 10.0
            MyZone.xo = 0.0
            ' F and G form the e/10 strip at the starting edge: F is e/4 long at each gable end,
            ' and G fills the length between them.
            MyZone.yo = yRef + kSigne * 0.0 + kAcc * MyZone.Largeur
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, True, lFrance, MyZone.Cpe10)
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, False, lFrance, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
            MyZone.xo = MyBat.Longueur - e / 4.0
            ZonesToit.Add(MyZone)

            MyZone.Cpe1 = New List(Of Double)()
            MyZone.Cpe10 = New List(Of Double)()
            MyZone.Label = "G"
            MyZone.Longueur = MyBat.Longueur - 2.0 * e / 4.0
            MyZone.Largeur = e / 10.0
            MyZone.xo = e / 4.0
            MyZone.yo = yRef + kSigne * 0.0 + kAcc * MyZone.Largeur
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, True, lFrance, MyZone.Cpe10)
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, False, lFrance, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
        End If

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "H"
        MyZone.Longueur = MyBat.Longueur
        MyZone.xo = 0.0
        If lEffetLocal Then
            ' H runs from the F/G strip up to the ridge. With kSigne = +1 its width is dFaitage −
            ' e/10, starting at yRef + e/10. With −1 its width is LargeurTravee − dFaitage − e/10,
            ' which for yRef = LargeurTravee places it from dFaitage to LargeurTravee − e/10.
            MyZone.Largeur = -kAcc * LargeurTravee + kSigne * dFaitage - e / 10.0
            MyZone.yo = yRef + kSigne * e / 10.0 + kAcc * MyZone.Largeur
        Else
            MyZone.Largeur = -kAcc * LargeurTravee + kSigne * dFaitage
            MyZone.yo = yRef + kAcc * MyZone.Largeur
        End If
        GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, True, lFrance, MyZone.Cpe10)
        GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, False, lFrance, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        ' From here on the zones belong to the leeward slope, so the slope index and pitch switch
        ' to the other side.
        If lVersant1 Then
            MyZone.IndVersant = IndVersant1
            MyZone.AlphaVersant = Alpha1
        Else
            MyZone.IndVersant = IndVersant2
            MyZone.AlphaVersant = Alpha2
        End If
        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "I"
        MyZone.Longueur = MyBat.Longueur
        MyZone.xo = 0.0
        If lEffetLocal Then
            MyZone.Largeur = -kAcc * LargeurTravee + kSigne * (LargeurTravee - dFaitage) - e / 10.0
            MyZone.yo = yRef + kSigne * (LargeurTravee - MyZone.Largeur) + kAcc * MyZone.Largeur
        Else
            MyZone.Largeur = -kAcc * LargeurTravee + kSigne * (LargeurTravee - dFaitage)
            MyZone.yo = yRef + kSigne * (LargeurTravee - MyZone.Largeur) + kAcc * MyZone.Largeur
        End If
        GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, True, lFrance, MyZone.Cpe10)
        GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, False, lFrance, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

        If lEffetLocal Then
            MyZone.Cpe1 = New List(Of Double)()
            MyZone.Cpe10 = New List(Of Double)()
            MyZone.Label = "J"
            MyZone.Longueur = MyBat.Longueur
            MyZone.Largeur = e / 10.0
            MyZone.xo = 0.0
            ' J is the e/10 strip placed at yRef + kSigne × dFaitage, carrying the leeward slope's
            ' pitch.
            MyZone.yo = yRef + kSigne * dFaitage + kAcc * MyZone.Largeur
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, True, lFrance, MyZone.Cpe10)
            GetCpeToitureBiPente(MyZone.AlphaVersant, MyZone.Label, kPond, False, lFrance, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
        End If
    End Sub

    ''' <summary>
    ''' Duopitch coefficient lookup for any pitch. Negative pitches use the rows −45 to −5 and all
    ''' others the rows 5 to 75. Pitches beyond the end rows take the end row, so no interpolation
    ''' crosses zero. Between rows the values are interpolated linearly in degrees, then scaled by
    ''' kPond and ordered with the larger value first.
    ''' </summary>
    Public Sub GetCpeToitureBiPente(ByVal Alpha As Double, _
                                    ByVal Zone As String, _
                                    ByVal kPond As Double, _
                                    ByVal lCpe10 As Boolean, _
                                    ByVal lFrenchNA As Boolean, _
                                    ByRef Cpe As List(Of Double))

        Dim a1 As Double() = New Double() {-45.0, -30.0, -15.0, -5.0}
        Dim a2 As Double() = New Double() {5.0, 15.0, 30.0, 45.0, 60.0, 75.0}
        Dim Alpha1, Alpha2 As Double()
        Dim iA As Integer
        Dim AlphaRef() As Double
        Dim Cpe1, Cpe2 As List(Of Double)
        Dim iAlpha As Integer
        Dim lIntKCoin As Boolean
        Dim alpha_i, alpha_s, Pond1 As Double
        Dim nC1, nC2, j As Integer

        Cpe.Clear()
        ' The pitch sign selects the row set, and a pitch of 0 counts as positive.
        If Alpha < 0.0 Then
            iA = 0
            iAlpha = a1.GetUpperBound(0)
            AlphaRef = a1
        Else
            iA = 0
            iAlpha = a2.GetUpperBound(0)
            AlphaRef = a2
        End If
        ' Pitches at or beyond the outer rows take those rows unchanged. This also sends −5 < α <
        ' 0 to the −5 row and 0 ≤ α < 5 to the 5 row.
        If Alpha >= AlphaRef(iAlpha) Then
            EN1991_1_4_Tableau7_4_a(AlphaRef(iAlpha), Zone, lCpe10, lFrenchNA, Cpe)
        ElseIf Alpha <= AlphaRef(iA) Then
            EN1991_1_4_Tableau7_4_a(AlphaRef(iA), Zone, lCpe10, lFrenchNA, Cpe)
        Else
            Cpe1 = New List(Of Double)()
            Cpe2 = New List(Of Double)()
            lIntKCoin = False
            iA = 0
            ' Finds the first row at or above the pitch, so that AlphaRef(iA) and AlphaRef(iA + 1)
            ' bracket it.
            While iA <= iAlpha - 1 And lIntKCoin = False
                If Alpha <= AlphaRef(iA + 1) Then
                    lIntKCoin = True
                Else
                    iA = iA + 1
                End If
            End While
            If lIntKCoin = True Then
                'NdlR exceptionnellement on travail en degrés
                alpha_i = AlphaRef(iA)
                alpha_s = AlphaRef(iA + 1)
                ' Pond1 is the fraction of the way from the lower row to the upper row, in
                ' degrees; a pitch of 10 between 5 and 15 gives 0.5.
                Pond1 = (Alpha - alpha_i) / (alpha_s - alpha_i)
                EN1991_1_4_Tableau7_4_a(alpha_i, Zone, lCpe10, lFrenchNA, Cpe1)
                EN1991_1_4_Tableau7_4_a(alpha_s, Zone, lCpe10, lFrenchNA, Cpe2)
                nC1 = Cpe1.Count
                nC2 = Cpe2.Count
                '---------------------------non conservatif---------------------------

                If nC1 = 1 And nC2 = 1 Then
                    ' When both rows give a single value, the two are interpolated directly.
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                ElseIf nC1 = 1 And nC2 = 2 Then
                    ' One row has one value and the other has two. The single value is paired with
                    ' the same-sign value of the two-value row, and the other-sign value is
                    ' interpolated from 0. Each row arrives largest first, so Cpe2(0) is the
                    ' larger of its pair.
                    If Cpe2(0) > Cpe2(1) Then
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        End If
                    Else
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        Else
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        End If
                    End If
                ElseIf nC2 = 1 And nC1 = 2 Then
                    ' Mirror case, with two values on the lower row: the upper row's lone value
                    ' pairs by sign with one of them, and the other value is interpolated toward
                    ' 0.
                    If Cpe1(0) < Cpe1(1) Then
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        End If

                    Else
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        End If

                    End If
                ElseIf nC1 = 2 And nC2 = 2 Then
                    ' Both rows give two values, paired by position. For zone F, cpe,10, French
                    ' rows and a pitch of 10: row 5 gives (0.0, −1.7) and row 15 gives (0.2,
                    ' −0.9), so the result is (0.1, −1.3).
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                    Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(1) - Cpe1(1)))

                End If


            Else
                MessageBox.Show("Probleme avec GetCpeToitureBiPente")
            End If
        End If

        ' kPond scales the values after interpolation, and ClasseCpe then restores the
        ' larger-first order.
        For j = 0 To Cpe.Count - 1
            Cpe(j) = kPond * Cpe(j)
        Next
        ClasseCpe(Cpe)
    End Sub


    ''' <summary>
    ''' Orders a two-value list with the larger value first and leaves lists of other lengths
    ''' unchanged. The duopitch and monopitch lookups end with it, so index 0 is always the larger
    ''' coefficient.
    ''' </summary>
    Private Sub ClasseCpe(ByRef Cpe As List(Of Double))
        Dim xx As Double
        If Cpe.Count = 2 Then
            If Cpe(0) < Cpe(1) Then
                xx = Cpe(1)
                Cpe(1) = Cpe(0)
                Cpe(0) = xx
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses the row set by the flag. The two sets differ only at +5 for zone I, where the French
    ''' set returns two values (−0.6, 0.2) and the other set one value (−0.6).
    ''' </summary>
    Public Sub EN1991_1_4_Tableau7_4_a(ByVal Alpha As Double, _
                                       ByVal Zone As String, _
                                       ByVal lCpe10 As Boolean, _
                                       ByVal lFrenchNA As Boolean, _
                                       ByRef Cpe As List(Of Double))

        If lFrenchNA Then
            EN1991_1_4_Tableau7_4_aFNA(Alpha, Zone, lCpe10, Cpe)
        Else
            EN1991_1_4_Tableau7_4_aEN(Alpha, Zone, lCpe10, Cpe)
        End If

    End Sub
    ''' <summary>
    ''' Duopitch table rows keyed by pitch, for zone labels F to J. Zones with one sign give one
    ''' value, and zones with both signs give two. An unlisted pitch shows a message and leaves the
    ''' list empty, and an unknown label also leaves it empty. The list is cleared first.
    ''' </summary>
    Public Sub EN1991_1_4_Tableau7_4_aFNA(ByVal Alpha As Double, _
                                          ByVal Zone As String, _
                                          ByVal lCpe10 As Boolean, _
                                          ByRef Cpe As List(Of Double))

        Cpe.Clear()
        ' Each row matches within 1e-4 of its pitch; the callers pass row values taken from their
        ' own arrays.
        If Math.Abs(Alpha + 45.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G"
                    Cpe.Add(-0.6)
                Case "H"
                    Cpe.Add(-0.8)
                Case "I"
                    Cpe.Add(-0.7)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                    Else
                        Cpe.Add(-1.5)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "H"
                    Cpe.Add(-0.8)
                Case "I"
                    Cpe.Add(-0.6)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.4)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-2.5)
                    Else
                        Cpe.Add(-2.8)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.3)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-2.3)
                    Else
                        Cpe.Add(-2.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I", "J"
                    Cpe.Add(-0.6)
                    Cpe.Add(0.2)

            End Select

        ElseIf Math.Abs(Alpha - 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.7)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-2.5)
                        Cpe.Add(0.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-2.0)
                        Cpe.Add(0.0)

                    End If

                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.6)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-1.2)
                        Cpe.Add(0.0)
                    End If

                Case "I", "J"
                    Cpe.Add(-0.6)
                    Cpe.Add(0.2)

            End Select
        ElseIf Math.Abs(Alpha - 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                        Cpe.Add(0.2)
                    Else
                        Cpe.Add(-2.0)
                        Cpe.Add(0.2)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                        Cpe.Add(0.2)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.2)
                    End If
                Case "H"
                    Cpe.Add(-0.3)
                    Cpe.Add(0.2)

                Case "I"
                    Cpe.Add(-0.4)
                    Cpe.Add(0.0)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.0)
                    End If


            End Select
        ElseIf Math.Abs(Alpha - 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-0.5)
                        Cpe.Add(0.7)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.7)
                    End If

                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.5)
                        Cpe.Add(0.7)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.7)
                    End If

                Case "H"
                    Cpe.Add(-0.2)
                    Cpe.Add(0.4)

                Case "I"
                    Cpe.Add(-0.4)
                    Cpe.Add(0.0)

                Case "J"
                    Cpe.Add(-0.5)
                    Cpe.Add(0.0)
            End Select
        ElseIf Math.Abs(Alpha - 45.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G"
                    Cpe.Add(0.0)
                    Cpe.Add(0.7)

                Case "H"
                    Cpe.Add(0.0)
                    Cpe.Add(0.6)
                Case "I"
                    Cpe.Add(-0.2)
                    Cpe.Add(0.0)
                Case "J"
                    Cpe.Add(-0.3)
                    Cpe.Add(0.0)

            End Select
        ElseIf Math.Abs(Alpha - 60.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G", "H"
                    Cpe.Add(0.7)

                Case "I"
                    Cpe.Add(-0.2)
                Case "J"
                    Cpe.Add(-0.3)

            End Select
        ElseIf Math.Abs(Alpha - 75.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G", "H"
                    Cpe.Add(0.8)

                Case "I"
                    Cpe.Add(-0.2)

                Case "J"
                    Cpe.Add(-0.3)
            End Select
        Else
            MessageBox.Show("EN1991_1_4_Tableau7_4_a - Impossible case  Alpha = " & Alpha)
        End If
        ClasseCpe(Cpe)

    End Sub
    ''' <summary>
    ''' Same structure as the French variant; EN1991_1_4_Tableau7_4_a notes where the rows differ.
    ''' </summary>
    Public Sub EN1991_1_4_Tableau7_4_aEN(ByVal Alpha As Double, _
                                         ByVal Zone As String, _
                                         ByVal lCpe10 As Boolean, _
                                         ByRef Cpe As List(Of Double))

        Cpe.Clear()
        If Math.Abs(Alpha + 45.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G"
                    Cpe.Add(-0.6)
                Case "H"
                    Cpe.Add(-0.8)
                Case "I"
                    Cpe.Add(-0.7)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                    Else
                        Cpe.Add(-1.5)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "H"
                    Cpe.Add(-0.8)
                Case "I"
                    Cpe.Add(-0.6)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.4)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-2.5)
                    Else
                        Cpe.Add(-2.8)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.3)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-2.3)
                    Else
                        Cpe.Add(-2.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I", "J"
                    Cpe.Add(0.2)
                    Cpe.Add(-0.6)

            End Select

        ElseIf Math.Abs(Alpha - 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.7)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-2.5)
                        Cpe.Add(0.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-2.0)
                        Cpe.Add(0.0)
                    End If

                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.6)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-1.2)
                        Cpe.Add(0.0)
                    End If

                Case "I"
                    Cpe.Add(-0.6)
                Case "J"
                    Cpe.Add(0.2)
                    Cpe.Add(-0.6)

            End Select
        ElseIf Math.Abs(Alpha - 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                        Cpe.Add(0.2)
                    Else
                        Cpe.Add(-2.0)
                        Cpe.Add(0.2)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                        Cpe.Add(0.2)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.2)
                    End If
                Case "H"
                    Cpe.Add(-0.3)
                    Cpe.Add(0.2)

                Case "I"
                    Cpe.Add(-0.4)
                    Cpe.Add(0.0)
                Case "J"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                        Cpe.Add(0.0)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.0)
                    End If


            End Select
        ElseIf Math.Abs(Alpha - 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-0.5)
                        Cpe.Add(0.7)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.7)
                    End If

                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-0.5)
                        Cpe.Add(0.7)
                    Else
                        Cpe.Add(-1.5)
                        Cpe.Add(0.7)
                    End If

                Case "H"
                    Cpe.Add(-0.2)
                    Cpe.Add(0.4)

                Case "I"
                    Cpe.Add(-0.4)
                    Cpe.Add(0.0)

                Case "J"
                    Cpe.Add(-0.5)
                    Cpe.Add(0.0)
            End Select
        ElseIf Math.Abs(Alpha - 45.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G"
                    Cpe.Add(0.0)
                    Cpe.Add(0.7)

                Case "H"
                    Cpe.Add(0.0)
                    Cpe.Add(0.6)
                Case "I"
                    Cpe.Add(-0.2)
                    Cpe.Add(0.0)
                Case "J"
                    Cpe.Add(-0.3)
                    Cpe.Add(0.0)

            End Select
        ElseIf Math.Abs(Alpha - 60.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G", "H"
                    Cpe.Add(0.7)

                Case "I"
                    Cpe.Add(-0.2)
                Case "J"
                    Cpe.Add(-0.3)

            End Select
        ElseIf Math.Abs(Alpha - 75.0) < 0.0001 Then
            Select Case Zone
                Case "F", "G", "H"
                    Cpe.Add(0.8)

                Case "I"
                    Cpe.Add(-0.2)

                Case "J"
                    Cpe.Add(-0.3)
            End Select
        Else
            MessageBox.Show("EN1991_1_4_Tableau7_4_a - Impossible case  Alpha = " & Alpha)
        End If
        ClasseCpe(Cpe)

    End Sub

    ''' <summary>
    ''' Monopitch zones for one slope. F corners and G form the strip along the starting edge, and H
    ''' covers the rest of LargeurVersant; all zones carry IndVersant and the pitch. lVentRiveBasse
    ''' selects the table side and kPond scales the values. lEffetLocal False replaces everything
    ''' with one H over the whole slope.
    ''' </summary>
    Public Sub InitialiseZonesVentPerpendiculaireToitureMonoPente(ByVal MyBat As Cls_Batiment, _
                                                  ByVal Alpha As Double, _
                                                  ByVal IndVersant As Int32, _
                                                  ByVal e As Double, _
                                                  ByVal LargeurVersant As Double, _
                                                  ByVal lInit As Boolean, _
                                                  ByVal yRef As Double, _
                                                  ByVal kSigne As Double, _
                                                  ByVal lVentRiveBasse As Boolean, _
                                                  ByVal kPond As Double, _
                                                  ByVal lEffetLocal As Boolean, _
                                                  ByRef ZonesToit As List(Of struc_ZoneToitureVent))


        Dim kAcc As Double
        Dim MyZone As struc_ZoneToitureVent

        ' Equivalent to 0.5 (kSigne − 1): 0 when laying forward and −1 when laying backward.
        kAcc = -0.5 + 0.5 * kSigne

        If lInit Then
            ZonesToit.Clear()
        End If

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()


        ' F and G form the e/10 strip at yRef: F is e/4 long at each end, and G lies between them.
        If lEffetLocal Then
            MyZone.Label = "F"
            MyZone.xo = 0.0
            MyZone.yo = yRef + kSigne * 0.0 + kAcc * e / 10.0
            MyZone.Longueur = e / 4.0
            MyZone.Largeur = e / 10.0
            MyZone.IndVersant = IndVersant
            MyZone.AlphaVersant = Alpha
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, True, MyZone.Cpe10)
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, False, MyZone.Cpe1)
            ZonesToit.Add(MyZone)

            MyZone.Label = "F"
            MyZone.xo = MyBat.Longueur - e / 4.0
            MyZone.yo = yRef + kSigne * 0.0 + kAcc * e / 10.0
            MyZone.Longueur = e / 4.0
            MyZone.Largeur = e / 10.0
            MyZone.IndVersant = IndVersant
            MyZone.AlphaVersant = Alpha
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, True, MyZone.Cpe10)
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, False, MyZone.Cpe1)
            ZonesToit.Add(MyZone)

            MyZone.Cpe1 = New List(Of Double)()
            MyZone.Cpe10 = New List(Of Double)()
            MyZone.Label = "G"
            MyZone.xo = e / 4.0
            MyZone.yo = yRef + kSigne * 0.0 + kAcc * e / 10.0
            MyZone.Longueur = MyBat.Longueur - 2.0 * e / 4.0
            MyZone.Largeur = e / 10.0
            MyZone.IndVersant = IndVersant
            MyZone.AlphaVersant = Alpha
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, True, MyZone.Cpe10)
            GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, False, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
        End If

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "H"
        MyZone.Longueur = MyBat.Longueur
        MyZone.xo = 0.0
        If lEffetLocal Then
            ' With local effects H starts after the e/10 strip; without them it covers the whole
            ' slope width.
            MyZone.Largeur = LargeurVersant - e / 10.0
            MyZone.yo = yRef + kSigne * e / 10.0 + kAcc * MyZone.Largeur
        Else
            MyZone.Largeur = LargeurVersant
            MyZone.yo = yRef + kAcc * MyZone.Largeur
        End If
        MyZone.IndVersant = IndVersant
        MyZone.AlphaVersant = Alpha
        GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, True, MyZone.Cpe10)
        GetCpeToitureMonoPente(Alpha, MyZone.Label, lVentRiveBasse, kPond, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

    End Sub
    ''' <summary>
    ''' Monopitch table rows by pitch, matched within 1e-4. With lVentRiveBasse, the rows 5 to 45
    ''' give two values per zone and 60 and 75 give one; otherwise each zone has one negative value.
    ''' Only F, G and H are listed. An unmatched pitch or label leaves the list empty without a
    ''' message.
    ''' </summary>
    Public Sub EN1991_1_4_Tableau7_3_a(ByVal Alpha As Double, _
                                       ByVal Zone As String, _
                                       ByVal lVentRiveBasse As Boolean, _
                                       ByVal lCpe10 As Boolean, _
                                       ByRef Cpe As List(Of Double))

        Cpe.Clear()
        If lVentRiveBasse Then
            ' Wind on the low edge: the rows carry a suction value and a pressure value up to 45.
            If Math.Abs(Alpha - 5.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-1.7)
                            Cpe.Add(0.0)
                        Else
                            Cpe.Add(-2.5)
                            Cpe.Add(0.0)
                        End If
                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-1.2)
                            Cpe.Add(0.0)
                        Else
                            Cpe.Add(-2.0)
                            Cpe.Add(0.0)
                        End If

                    Case "H"
                        If lCpe10 Then
                            Cpe.Add(-0.6)
                            Cpe.Add(0.0)
                        Else
                            Cpe.Add(-1.2)
                            Cpe.Add(0.0)
                        End If
                End Select
            ElseIf Math.Abs(Alpha - 15.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-0.9)
                            Cpe.Add(0.2)
                        Else
                            Cpe.Add(-2.0)
                            Cpe.Add(0.2)
                        End If
                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-0.8)
                            Cpe.Add(0.2)
                        Else
                            Cpe.Add(-1.5)
                            Cpe.Add(0.2)
                        End If
                    Case "H"
                        Cpe.Add(-0.3)
                        Cpe.Add(0.2)

                End Select
            ElseIf Math.Abs(Alpha - 30.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-0.5)
                            Cpe.Add(0.7)
                        Else
                            Cpe.Add(-1.5)
                            Cpe.Add(0.7)
                        End If

                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-0.5)
                            Cpe.Add(0.7)
                        Else
                            Cpe.Add(-1.5)
                            Cpe.Add(0.7)
                        End If
                    Case "H"
                        Cpe.Add(-0.2)
                        Cpe.Add(0.4)

                End Select
            ElseIf Math.Abs(Alpha - 45.0) < 0.0001 Then
                Select Case Zone
                    Case "F", "G"
                        Cpe.Add(0.0)
                        Cpe.Add(0.7)
                    Case "H"
                        Cpe.Add(0.0)
                        Cpe.Add(0.6)

                End Select
            ElseIf Math.Abs(Alpha - 60.0) < 0.0001 Then
                Select Case Zone
                    Case "F", "G", "H"
                        Cpe.Add(0.7)

                End Select
            ElseIf Math.Abs(Alpha - 75.0) < 0.0001 Then
                Select Case Zone
                    Case "F", "G", "H"
                        Cpe.Add(0.8)

                End Select

            End If
        Else
            ' Wind on the high edge: one negative value per zone and row.
            If Math.Abs(Alpha - 5.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-2.3)
                        Else
                            Cpe.Add(-2.5)
                        End If
                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-1.3)
                        Else
                            Cpe.Add(-2.0)
                        End If
                    Case "H"
                        If lCpe10 Then
                            Cpe.Add(-0.8)
                        Else
                            Cpe.Add(-1.2)
                        End If
                End Select
            ElseIf Math.Abs(Alpha - 15.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-2.5)
                        Else
                            Cpe.Add(-2.8)
                        End If
                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-1.3)
                        Else
                            Cpe.Add(-2.0)
                        End If
                    Case "H"
                        If lCpe10 Then
                            Cpe.Add(-0.9)
                        Else
                            Cpe.Add(-1.2)
                        End If
                End Select

            ElseIf Math.Abs(Alpha - 30.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-1.1)
                        Else
                            Cpe.Add(-2.3)
                        End If
                    Case "G"
                        If lCpe10 Then
                            Cpe.Add(-0.8)
                        Else
                            Cpe.Add(-1.5)
                        End If
                    Case "H"
                        Cpe.Add(-0.8)
                End Select

            ElseIf Math.Abs(Alpha - 45.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-0.6)
                        Else
                            Cpe.Add(-1.3)
                        End If

                    Case "G"
                        Cpe.Add(-0.5)
                    Case "H"
                        Cpe.Add(-0.7)
                End Select
            ElseIf Math.Abs(Alpha - 60.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-0.5)
                        Else
                            Cpe.Add(-1.0)
                        End If
                    Case "G", "H"
                        Cpe.Add(-0.5)
                End Select
            ElseIf Math.Abs(Alpha - 75.0) < 0.0001 Then
                Select Case Zone
                    Case "F"
                        If lCpe10 Then
                            Cpe.Add(-0.5)
                        Else
                            Cpe.Add(-1.0)
                        End If
                    Case "G", "H"
                        Cpe.Add(-0.5)
                End Select

            End If
        End If
        ClasseCpe(Cpe)
    End Sub
    ''' <summary>
    ''' Monopitch lookup with the same clamping and sign-pairing interpolation as
    ''' GetCpeToitureBiPente, but only the rows 5 to 75 exist. Any pitch below 5, including a
    ''' negative one, therefore takes the 5 row.
    ''' </summary>
    Public Sub GetCpeToitureMonoPente(ByVal Alpha As Double, _
                                        ByVal Zone As String, _
                                        ByVal lVentRiveBasse As Boolean, _
                                        ByVal kPond As Double, _
                                        ByVal lCpe10 As Boolean, _
                                        ByRef Cpe As List(Of Double))

        Dim aRef() As Double = New Double() {5.0, 15.0, 30.0, 45.0, 60.0, 75.0}
        Dim iA, iAlpha As Integer
        Dim Cpe1, Cpe2 As List(Of Double)
        Dim iAlpha2 As Integer
        Dim lIntKCoin As Boolean
        Dim alpha_i, alpha_s, Pond1 As Double
        Dim nC1, nC2, j As Integer

        Cpe.Clear()
        iA = 0
        iAlpha = aRef.GetUpperBound(0)

        ' Pitches outside the range are clamped to the 5 or 75 row.
        If Alpha >= aRef(iAlpha) Then
            EN1991_1_4_Tableau7_3_a(aRef(iAlpha), Zone, lVentRiveBasse, lCpe10, Cpe)
        ElseIf Alpha <= aRef(iA) Then
            EN1991_1_4_Tableau7_3_a(aRef(iA), Zone, lVentRiveBasse, lCpe10, Cpe)
        Else
            Cpe1 = New List(Of Double)()
            Cpe2 = New List(Of Double)()
            lIntKCoin = False
            iA = 0
            While iA <= iAlpha - 1 And lIntKCoin = False
                If Alpha <= aRef(iA + 1) Then
                    lIntKCoin = True
                Else
                    iA = iA + 1
                End If
            End While
            If lIntKCoin = True Then
                'NdlR exceptionnellement on travail en degrés
                alpha_i = aRef(iA)
                alpha_s = aRef(iA + 1)
                ' Linear fraction between the bracketing rows in degrees, as in the duopitch
                ' lookup.
                Pond1 = (Alpha - alpha_i) / (alpha_s - alpha_i)
                EN1991_1_4_Tableau7_3_a(alpha_i, Zone, lVentRiveBasse, lCpe10, Cpe1)
                EN1991_1_4_Tableau7_3_a(alpha_s, Zone, lVentRiveBasse, lCpe10, Cpe2)
                nC1 = Cpe1.Count
                nC2 = Cpe2.Count
                '---------------------------non conservatif---------------------------
                If nC1 = 1 And nC2 = 1 Then
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                ElseIf nC1 = 1 And nC2 = 2 Then
                    If Cpe2(0) > Cpe2(1) Then
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        End If
                    Else
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        Else
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        End If
                    End If
                ElseIf nC2 = 1 And nC1 = 2 Then
                    If Cpe1(0) < Cpe1(1) Then
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        End If

                    Else
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        End If

                    End If
                ElseIf nC1 = 2 And nC2 = 2 Then
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                    Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(1) - Cpe1(1)))

                End If
            Else
                MessageBox.Show("Probleme avec GetCpeToitureBiPente")
            End If
        End If

        For j = 0 To Cpe.Count - 1
            Cpe(j) = Cpe(j) * kPond
        Next
        ClasseCpe(Cpe)
    End Sub
    ''' <summary>
    ''' Roof zones for wind across the ridges of several bays. The outer slopes of the first and
    ''' last bays are treated as monopitch roofs, and each valley between two ridges as a duopitch
    ''' trough with negative pitches. The outer slope facing the wind, and the trough next to it,
    ''' get factor 1.0; the outer slope facing the wind also gets local effects. The remaining
    ''' slopes get 0.6.
    ''' </summary>
    Public Sub InitialiseZonesVentPerpendiculaireToitureMultiPente(ByVal MyBat As Cls_Batiment, _
                                                   ByVal Angle As Double, _
                                                   ByVal e As Double, _
                                                   ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        'NdlR : e est non Modifiable ds les fonction selon portique
        Dim nbTravees, iTravee, iVerA, iVerR As Int32
        Dim LargeurVersant, dFaitage, d1 As Double
        Dim AngRad, AngVers, Ang1, Ang2 As Double
        Dim xRef, kSign, kPondFaitage As Double
        Dim AlphaDeb As Double
        Dim AlphaFin As Double
        Dim AlphaFin2 As Double
        Dim Alpha2 As Double
        Dim lCummul As Boolean
        Dim xRef1, xRef2 As Double

        ' Calcul de la toiture  
        nbTravees = MyBat.nbTravees

        ' Plan width of the first outer slope: the ridge fraction times the first bay's width,
        ' read as frame 0's second column position.
        dFaitage = MyBat.Portiques(0).pFaitage(0) * MyBat.Portiques(0).Poteaux(1).Position
        AngRad = MyBat.Portiques(0).AnglePoutre(0, 0, MyBat)
        AngVers = AngleDegre(AngRad)

        ' At 90 the first slope is laid backward from its ridge, without local effects and with
        ' kPond 0.6. At 270 it is laid from y = 0 with local effects, as wind on the low edge,
        ' with kPond 1.0.
        If Angle = 90.0 Then
            xRef = dFaitage
            kSign = -1.0
            lCummul = False
            kPondFaitage = 0.6
        Else
            xRef = 0.0
            kSign = 1.0
            lCummul = True
            kPondFaitage = 1.0
        End If
        LargeurVersant = dFaitage
        ' The first slope carries rafter index 1 and starts the list with lInit True.
        InitialiseZonesVentPerpendiculaireToitureMonoPente(MyBat, AngVers, 1, e, LargeurVersant, True, xRef, kSign, lCummul, kPondFaitage, lCummul, ZonesToit)


        ' Bays k − 1 and k share the valley at column k. The trough runs from the ridge of bay k −
        ' 1 (xRef1) to the ridge of bay k (xRef2), with the valley at distance dFaitage from
        ' xRef1. Indices 2k and 2k + 1 are the right rafter of bay k − 1 and the left rafter of
        ' bay k.
        For iTravee = 1 To nbTravees - 1
            iVerA = iTravee * 2
            iVerR = iVerA + 1
            If iTravee = 1 Then
                AlphaDeb = 0.0
            Else
                AlphaDeb = MyBat.Portiques(0).Poteaux(iTravee - 1).Position
            End If
            AlphaFin = MyBat.Portiques(0).Poteaux(iTravee).Position
            If iTravee = nbTravees - 1 Then
                AlphaFin2 = MyBat.Largeur
            Else
                AlphaFin2 = MyBat.Portiques(0).Poteaux(iTravee + 1).Position
            End If
            Alpha2 = MyBat.Portiques(0).Poteaux(iTravee).Position
            xRef1 = AlphaDeb + MyBat.Portiques(0).pFaitage(iTravee - 1) * (Alpha2 - AlphaDeb)
            xRef2 = AlphaFin + MyBat.Portiques(0).pFaitage(iTravee) * (AlphaFin2 - AlphaFin)
            d1 = xRef2 - xRef1
            dFaitage = Alpha2 - xRef1
            ' Trough pitches come from each ridge's height above the eave over its plan distance
            ' to the valley. They are forced negative so that the negative-pitch rows are used.
            AngRad = System.Math.Atan((MyBat.Portiques(0).HFaitage(iTravee - 1) - MyBat.HPoteaux) / (Alpha2 - xRef1))
            Ang1 = -System.Math.Abs(AngleDegre(AngRad))
            AngRad = System.Math.Atan((MyBat.Portiques(0).HFaitage(iTravee) - MyBat.HPoteaux) / (Alpha2 - xRef2))
            Ang2 = -System.Math.Abs(AngleDegre(AngRad))
            ' At 90 the trough is laid backward from the later ridge, and at 270 forward from the
            ' earlier one. The weighting is 1.0 only for the trough next to the windward outer
            ' slope.
            If Angle = 90.0 Then
                xRef = xRef2
                kSign = -1.0
                If nbTravees = 2 Then
                    kPondFaitage = 1.0
                ElseIf iTravee < nbTravees - 1 Then
                    kPondFaitage = 0.6
                Else
                    kPondFaitage = 1.0
                End If

            Else
                xRef = xRef1
                kSign = 1.0
                If iTravee > 1 Then
                    kPondFaitage = 0.6
                Else
                    kPondFaitage = 1.0
                End If
            End If
            InitialiseZonesVentPerpendiculaireToitureBiPente(MyBat, Ang1, Ang2, iVerA, iVerR, dFaitage, d1, e, False, kPondFaitage, xRef, kSign, False, ZonesToit)

        Next iTravee

        ' Plan width of the last outer slope, from the last ridge to the side at Largeur.
        dFaitage = (1.0 - MyBat.Portiques(0).pFaitage(nbTravees - 1)) * (MyBat.Largeur - MyBat.Portiques(0).Poteaux(nbTravees - 1).Position)


        AngRad = System.Math.Atan((MyBat.Portiques(0).HFaitage(nbTravees - 1) - MyBat.HPoteaux) / (dFaitage))
        AngVers = AngleDegre(AngRad)

        If Angle = 90.0 Then
            xRef = MyBat.Largeur
            kSign = -1.0
            lCummul = True
            kPondFaitage = 1.0
        Else
            xRef = MyBat.Largeur - dFaitage
            kSign = 1.0
            lCummul = False
            kPondFaitage = 0.6
        End If
        iVerR = nbTravees * 2
        LargeurVersant = dFaitage
        ' The last outer slope carries the last rafter index, 2 × nbTravees.
        InitialiseZonesVentPerpendiculaireToitureMonoPente(MyBat, AngVers, iVerR, e, LargeurVersant, False, xRef, kSign, lCummul, kPondFaitage, lCummul, ZonesToit)

    End Sub

    Public Sub InitialiseZonesVentParalleleToitureMultiPente(ByVal MyBat As Cls_Batiment, ByVal Angle As Double, ByVal e As Double, _
                                                              ByRef ZonesToit As List(Of struc_ZoneToitureVent))


        Dim iVerA, iVerR As Int32
        Dim xRef, kSignX, d2, d1 As Double
        Dim AlphaFaitageM, AlphaFaitageD, dFaitage, xPosTrav, dTrav, hFaitage As Double

        ' Angle 0 lays the zones from x = 0 forward; every other angle lays them from Longueur
        ' backward.
        If Angle = 0.0 Then
            xRef = 0.0
            kSignX = 1.0
        Else
            xRef = MyBat.Longueur
            kSignX = -1.0
        End If

        For iTravee = 0 To MyBat.nbTravees - 1
            iVerA = 1 + 2 * iTravee
            iVerR = iVerA + 1
            If iTravee = 0 Then
                xPosTrav = 0.0
            Else
                xPosTrav = MyBat.Portiques(0).Poteaux(iTravee).Position
            End If
            If iTravee = MyBat.nbTravees - 1 Then
                d1 = MyBat.Largeur
            Else
                d1 = MyBat.Portiques(0).Poteaux(iTravee + 1).Position
            End If
            hFaitage = MyBat.Portiques(0).HFaitage(iTravee)
            ' dFaitage is the plan distance from the bay start to the ridge and d2 is the bay
            ' width. Each pitch comes from the ridge rise over that slope's plan width.
            dFaitage = (d1 - xPosTrav) * MyBat.Portiques(0).pFaitage(iTravee)
            d2 = d1 - xPosTrav
            dTrav = xPosTrav
            If Angle = 0.0 Then
                AlphaFaitageM = AngleDegre(System.Math.Atan((hFaitage - MyBat.HPoteaux) / dFaitage))
                AlphaFaitageD = AngleDegre(System.Math.Atan((hFaitage - MyBat.HPoteaux) / (d2 - dFaitage)))
            Else
                AlphaFaitageM = AngleDegre(System.Math.Atan((hFaitage - MyBat.HPoteaux) / dFaitage))
                AlphaFaitageD = AngleDegre(System.Math.Atan((hFaitage - MyBat.HPoteaux) / (d2 - dFaitage)))
            End If

            ' lInit and lEffetLocal1 are true only for the first bay, and lEffetLocal2 only for
            ' the last. yRef is the bay's start across the width.
            InitialiseZonesVentParalleleToitureBiPente(MyBat, AlphaFaitageM, AlphaFaitageD, iVerA, iVerR, _
                                                       dFaitage, hFaitage, d2, e, iTravee = 0, _
                                                       xRef, kSignX, dTrav, iTravee = 0, iTravee = MyBat.nbTravees - 1, ZonesToit)
        Next

    End Sub

    Public Sub InitialiseZonesVentParalleleToitureBiPente(ByVal MyBat As Cls_Batiment, ByVal Alpha1 As Double, ByVal Alpha2 As Double, _
                                                           ByVal IndVersant1 As Integer, ByVal IndVersant2 As Integer, ByVal dFaitage As Double, _
                                                           ByVal hFaitage As Double, ByVal LargeurTravee As Double, ByVal e As Double, ByVal lInit As Boolean, _
                                                           ByVal xRef As Double, ByVal kSigneX As Double, ByVal yRef As Double, _
                                                           ByVal lEffetLocal1 As Boolean, ByVal lEffetLocal2 As Boolean, _
                                                           ByRef ZonesToit As List(Of struc_ZoneToitureVent))

        Dim kAcc As Double
        Dim MyZone As struc_ZoneToitureVent

        ' kAcc is 0 forward and −1 backward, keeping xo at each band's lower end.
        kAcc = 0.5 * (kSigneX - 1.0)
        If lInit Then
            ZonesToit.Clear()
        End If

        If lEffetLocal1 Then
            MyZone.Cpe1 = New List(Of Double)()
            MyZone.Cpe10 = New List(Of Double)()

            MyZone.Label = "F"
            MyZone.Longueur = e / 10.0
            MyZone.Largeur = e / 4.0
            MyZone.xo = xRef + kAcc * MyZone.Longueur
            MyZone.yo = yRef
            MyZone.IndVersant = IndVersant1
            MyZone.AlphaVersant = Alpha1
            GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
            GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
        End If

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()

        MyZone.Label = "G"
        MyZone.Longueur = e / 10.0
        If lEffetLocal1 Then
            ' With an F corner, G starts e/4 from the outer eave and its width shrinks by the same
            ' amount.
            MyZone.Largeur = dFaitage - e / 4.0
            MyZone.yo = yRef + e / 4.0
        Else
            MyZone.Largeur = dFaitage
            MyZone.yo = yRef
        End If
        MyZone.xo = xRef + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant1
        MyZone.AlphaVersant = Alpha1
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)


        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "H"
        MyZone.Longueur = e / 2.0 - e / 10.0
        MyZone.Largeur = dFaitage
        MyZone.yo = yRef
        MyZone.xo = xRef + kSigneX * e / 10.0 + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant1
        MyZone.AlphaVersant = Alpha1
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)


        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "I"
        MyZone.Longueur = MyBat.Longueur - e / 2.0
        MyZone.Largeur = dFaitage
        MyZone.yo = yRef
        MyZone.xo = xRef + kSigneX * e / 2.0 + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant1
        MyZone.AlphaVersant = Alpha1
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)


        ' Versant D

        If lEffetLocal2 Then
            MyZone.Cpe1 = New List(Of Double)()
            MyZone.Cpe10 = New List(Of Double)()
            MyZone.Label = "F"
            MyZone.Longueur = e / 10.0
            MyZone.Largeur = e / 4.0
            MyZone.xo = xRef + kAcc * MyZone.Longueur
            ' The second slope's F corner sits at its outer eave, e/4 in from the bay end.
            MyZone.yo = yRef + LargeurTravee - e / 4.0
            MyZone.IndVersant = IndVersant2
            MyZone.AlphaVersant = Alpha2
            GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
            GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
            ZonesToit.Add(MyZone)
        End If

        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "G"
        MyZone.Longueur = e / 10.0
        If lEffetLocal2 Then
            ' Slope 2 starts at the ridge (yRef + dFaitage); with local effects its G band stops
            ' e/4 short of the outer eave.
            MyZone.Largeur = LargeurTravee - dFaitage - e / 4.0
            MyZone.yo = yRef + dFaitage
        Else
            MyZone.Largeur = LargeurTravee - dFaitage
            MyZone.yo = yRef + dFaitage
        End If
        MyZone.xo = xRef + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant2
        MyZone.AlphaVersant = Alpha2
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)


        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "H"
        MyZone.Longueur = e / 2.0 - e / 10.0
        MyZone.Largeur = LargeurTravee - dFaitage
        MyZone.yo = yRef + dFaitage
        MyZone.xo = xRef + kSigneX * e / 10.0 + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant2
        MyZone.AlphaVersant = Alpha2
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)


        MyZone.Cpe1 = New List(Of Double)()
        MyZone.Cpe10 = New List(Of Double)()
        MyZone.Label = "I"
        MyZone.Longueur = MyBat.Longueur - e / 2.0
        MyZone.Largeur = LargeurTravee - dFaitage
        MyZone.yo = yRef + dFaitage
        MyZone.xo = xRef + kSigneX * e / 2.0 + kAcc * MyZone.Longueur
        MyZone.IndVersant = IndVersant2
        MyZone.AlphaVersant = Alpha2
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, True, MyZone.Cpe10)
        GetCpeToitureBiPenteParallele(MyZone.AlphaVersant, MyZone.Label, False, MyZone.Cpe1)
        ZonesToit.Add(MyZone)

    End Sub
    ''' <summary>
    ''' Coefficients for wind along the ridge, with the same clamping at the row ends as the
    ''' duopitch case and no kPond. The bracketing row is searched by signed pitch.
    ''' </summary>
    Public Sub GetCpeToitureBiPenteParallele(ByVal Alpha As Double, _
                                             ByVal Zone As String, _
                                             ByVal lCpe10 As Boolean, _
                                             ByRef Cpe As List(Of Double))



        Dim a1 As Double() = New Double() {-45.0, -30.0, -15.0, -5.0}
        Dim a2 As Double() = New Double() {5.0, 15.0, 30.0, 45.0, 60.0, 75.0}
        Dim Alpha1, Alpha2 As Double()
        Dim iA As Integer
        Dim AlphaRef() As Double
        Dim Cpe1, Cpe2 As List(Of Double)
        Dim iAlpha As Integer
        Dim lIntKCoin As Boolean
        Dim alpha_i, alpha_s, Pond1 As Double
        Dim nC1, nC2 As Integer

        Cpe.Clear()
        If Alpha < 0.0 Then
            iA = 0
            iAlpha = a1.GetUpperBound(0)
            AlphaRef = a1
        Else
            iA = 0
            iAlpha = a2.GetUpperBound(0)
            AlphaRef = a2
        End If
        If Alpha >= AlphaRef(iAlpha) Then
            EN1991_1_4_Tableau7_4_b(AlphaRef(iAlpha), Zone, lCpe10, Cpe)
        ElseIf Alpha <= AlphaRef(iA) Then
            EN1991_1_4_Tableau7_4_b(AlphaRef(iA), Zone, lCpe10, Cpe)
        Else
            Cpe1 = New List(Of Double)()
            Cpe2 = New List(Of Double)()
            lIntKCoin = False
            iA = 0
            While iA <= iAlpha - 1 And lIntKCoin = False
                If Alpha <= AlphaRef(iA + 1) Then
                    lIntKCoin = True
                Else
                    iA = iA + 1
                End If
            End While
            If lIntKCoin = True Then
                'NdlR exceptionnellement on travail en degrés
                alpha_i = AlphaRef(iA)
                alpha_s = AlphaRef(iA + 1)
                Pond1 = (Alpha - alpha_i) / (alpha_s - alpha_i)
                ' Every row of EN1991_1_4_Tableau7_4_b yields one value for zones F to I, so
                ' interpolation between rows goes through the single-value branch.
                EN1991_1_4_Tableau7_4_b(alpha_i, Zone, lCpe10, Cpe1)
                EN1991_1_4_Tableau7_4_b(alpha_s, Zone, lCpe10, Cpe2)
                nC1 = Cpe1.Count
                nC2 = Cpe2.Count
                '---------------------------non conservatif---------------------------

                If nC1 = 1 And nC2 = 1 Then
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                ElseIf nC1 = 1 And nC2 = 2 Then
                    If Cpe2(0) > Cpe2(1) Then
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        End If
                    Else
                        If Cpe1(0) < 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(0.0 + Pond1 * (Cpe2(1) - 0.0))
                        Else
                            Cpe.Add(0.0 + Pond1 * (Cpe2(0) - 0.0))
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(1) - Cpe1(0)))
                        End If
                    End If
                ElseIf nC2 = 1 And nC1 = 2 Then
                    If Cpe1(0) < Cpe1(1) Then
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        End If

                    Else
                        If Cpe2(0) > 0.0 Then
                            Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (0.0 - Cpe1(1)))
                        Else
                            Cpe.Add(Cpe1(0) + Pond1 * (0.0 - Cpe1(0)))
                            Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(0) - Cpe1(1)))
                        End If

                    End If
                ElseIf nC1 = 2 And nC2 = 2 Then
                    Cpe.Add(Cpe1(0) + Pond1 * (Cpe2(0) - Cpe1(0)))
                    Cpe.Add(Cpe1(1) + Pond1 * (Cpe2(1) - Cpe1(1)))

                End If
            Else
                MessageBox.Show("Probleme avec GetCpeToitureBiPente")
            End If
        End If

        ClasseCpe(Cpe)
    End Sub
    ''' <summary>
    ''' Wind-along-ridge rows, with one value per zone F to I, matched within 1e-4. This table does
    ''' not call ClasseCpe and lists no J zone. An unmatched pitch shows a message and leaves the
    ''' list empty.
    ''' </summary>
    Public Sub EN1991_1_4_Tableau7_4_b(ByVal Alpha As Double, _
                                             ByVal Zone As String, _
                                             ByVal lCpe10 As Boolean, _
                                             ByRef Cpe As List(Of Double))

        Cpe.Clear()
        If Math.Abs(Alpha + 45.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.4)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                    Else
                        Cpe.Add(-1.3)
                    End If
                Case "I"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select

        ElseIf Math.Abs(Alpha + 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.5)
                    Else
                        Cpe.Add(-2.1)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-1.0)
                    Else
                        Cpe.Add(-1.3)
                    End If
                Case "I"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select

        ElseIf Math.Abs(Alpha + 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.9)
                    Else
                        Cpe.Add(-2.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select
        ElseIf Math.Abs(Alpha + 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.8)
                    Else
                        Cpe.Add(-2.5)
                    End If

                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    If lCpe10 Then
                        Cpe.Add(-0.6)
                    Else
                        Cpe.Add(-1.2)
                    End If
            End Select

        ElseIf Math.Abs(Alpha - 5.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.6)
                    Else
                        Cpe.Add(-2.2)
                    End If

                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.3)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.7)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.6)
            End Select

        ElseIf Math.Abs(Alpha - 15.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.3)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.3)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.6)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
            End Select

        ElseIf Math.Abs(Alpha - 30.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.4)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
            End Select
        ElseIf Math.Abs(Alpha - 45.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.4)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.9)
                    Else
                        Cpe.Add(-1.2)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
            End Select

        ElseIf Math.Abs(Alpha - 60.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.0)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
            End Select

        ElseIf Math.Abs(Alpha - 75.0) < 0.0001 Then
            Select Case Zone
                Case "F"
                    If lCpe10 Then
                        Cpe.Add(-1.1)
                    Else
                        Cpe.Add(-1.5)
                    End If
                Case "G"
                    If lCpe10 Then
                        Cpe.Add(-1.2)
                    Else
                        Cpe.Add(-2.0)
                    End If
                Case "H"
                    If lCpe10 Then
                        Cpe.Add(-0.8)
                    Else
                        Cpe.Add(-1.0)
                    End If
                Case "I"
                    Cpe.Add(-0.5)
            End Select
        Else
            MessageBox.Show("EN1991_1_4_Tableau7_4_B - Impossible case  Alpha = " & Alpha)
        End If

    End Sub
    ''' <summary>
    ''' Number of coefficient configurations per label group: the largest count of cpe,10 values
    ''' among the zones of that group, and at least 1. Lists built by this module's table routines
    ''' hold 1 or 2 values, so looping over indices below these counts stays within what
    ''' GetConfiguration maps.
    ''' </summary>
    Public Sub NombreConfigurationsCPeToiture(ByVal ZonesToit As List(Of struc_ZoneToitureVent), _
                                                      ByRef nbCasFGH As Integer, _
                                                      ByRef nbCasIJ As Integer)
        'NdlR Version simplifiée : on ne de questionne pas cpe moyen / mini suivant rive haute et basse
        '       Cpe mini de façon systematique

        nbCasFGH = 1
        nbCasIJ = 1

        ' Only labels F to J count; zones with other labels leave both counts unchanged.
        For iZone = 0 To ZonesToit.Count - 1
            With ZonesToit(iZone)
                Select Case .Label
                    Case "F", "G", "H"
                        nbCasFGH = Math.Max(nbCasFGH, ZonesToit(iZone).Cpe10.Count)
                    Case "I", "J"
                        nbCasIJ = Math.Max(nbCasIJ, ZonesToit(iZone).Cpe10.Count)

                End Select
            End With
        Next iZone

    End Sub

    ''' <summary>
    ''' Sets the module-wide air density read by DecrementLogAmortissement. Other standards leave
    ''' the previous value in place. Peak pressures use the wind object's own RauAir instead.
    ''' </summary>
    Public Sub MAJ_DensiteAir()

        Select Case Mod_Declarations.MyBatiment.Parameters.Standard
            Case enu_Reglements.Eurocode
                Mod_Declarations.RauAir = 1.25
            Case enu_Reglements.EurocodeANFrance
                Mod_Declarations.RauAir = 1.225
        End Select



    End Sub

    ''' <summary>
    ''' Wall coefficients cpe,10 and cpe,1 by zone. A, B and C are constant. D and E depend on h/d
    ''' through CalculLineaireCpe; cpe,1 is fixed at 1.0 for D and equals cpe,10 for E. Unknown
    ''' labels leave both outputs unchanged.
    ''' </summary>
    Public Sub Tableau7_1(ByVal Zone As String, _
                          ByVal RatioHsurD As Double, _
                          ByRef Cpe10 As Double, _
                          ByRef Cpe1 As Double)

        Select Case Zone
            Case "A"
                Cpe10 = -1.2
                Cpe1 = -1.4
            Case "B"
                Cpe10 = -0.8
                Cpe1 = -1.1
            Case "C"
                Cpe10 = -0.5
                Cpe1 = -0.5
            Case "D"
                ' For D, cpe,10 is 0.7 up to h/d = 0.25, rises to 0.8 at h/d = 1, and stays at 0.8
                ' up to 5.
                Cpe10 = CalculLineaireCpe(0.8, 0.8, 0.7, RatioHsurD)
                Cpe1 = 1.0
            Case "E"
                Cpe10 = CalculLineaireCpe(-0.7, -0.5, -0.3, RatioHsurD)
                Cpe1 = Cpe10
        End Select
    End Sub

    ''' <summary>
    ''' Piecewise interpolation in h/d through the points (0.25, Valeur025), (1, Valeur1) and (5,
    ''' Valeur5), held at Valeur025 below 0.25. Ratios above 5, beyond a 1e-5 margin, show a message
    ''' and return 0.
    ''' </summary>
    Private Function CalculLineaireCpe(ByVal Valeur5 As Double, _
                                       ByVal Valeur1 As Double, _
                                       ByVal Valeur025 As Double, _
                                       ByVal RatioHsurD As Double) As Double
        Dim Ratio1, Ratio2, Cpe1, Cpe2 As Double
        If RatioHsurD <= 0.25 Then
            CalculLineaireCpe = Valeur025
        ElseIf RatioHsurD > 5.00001 Then
            MessageBox.Show("h/d out of scope")
            CalculLineaireCpe = 0.0
        Else
            If RatioHsurD <= 1.0 Then
                Ratio1 = 0.25
                Ratio2 = 1.0
                Cpe1 = Valeur025
                Cpe2 = Valeur1
            Else
                Ratio1 = 1.0
                Ratio2 = 5.0
                Cpe1 = Valeur1
                Cpe2 = Valeur5
            End If
            CalculLineaireCpe = InterpoleLineaire(Cpe1, Cpe2, Ratio1, Ratio2, RatioHsurD)
        End If

    End Function

End Module
