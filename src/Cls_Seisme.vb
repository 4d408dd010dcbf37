''' <summary>
''' Holds the seismic input settings for a structural calculation and turns them into horizontal and
''' vertical design spectrum ordinates for a period T. Each spectrum parameter has three parts: a
''' stored _USER field, a _Default function that picks a constant from tables keyed on Zone,
''' GroundType, SpectrumType or ClasseImportance, and a property indexed by the Boolean lANF. With
''' lANF True, reading or writing the property overwrites the stored field with the default. With
''' lANF False, the property reads or writes the stored field. ag, avg, HSpectreCalcul and
''' VSpectreCalcul pass one flag down to these properties, so a single call uses one consistent set
''' of parameters.
''' </summary>
Public Class Cls_Seisme
    'EQ tous ANF
    Public lEarthquakeCalculation As Boolean = False 'Calcul avec esisme (oui/non)
    ''' <summary>
    ''' Zone selects agr_Default for the True branch and, through the "Zone &lt;= 4" tests, which
    ''' table the period and amplification defaults use in that branch.
    ''' </summary>
    Public Zone As enu_ZoneSeismicite = enu_ZoneSeismicite.Zone1 'Zone sismique
    Public GroundType As enu_TypedeSol = enu_TypedeSol.A 'Type de sol
    ''' <summary>
    ''' SpectrumType only affects the False-branch defaults of Sh, TBh, TCh and TDh and the False
    ''' branch of avg_ag_Default.
    ''' </summary>
    Public SpectrumType As enu_TypeSpectre = enu_TypeSpectre.Type1
    ''' <summary>
    ''' Stored value behind agr; the parameterless constructor seeds it to 1.4715, and any access to
    ''' agr with lANF True replaces it with the zone table value.
    ''' </summary>
    Private agr_USER As Double
    Public ClasseImportance As enu_ClasseImportance = enu_ClasseImportance.II
    ''' <summary>
    ''' Feeds CoefficientCorrectionAmortissement, which is used only in the q = 1 branches of both
    ''' spectra; the initial 5 gives a factor of exactly 1.
    ''' </summary>
    Public CoefAmortissement As Double = 5R
    'Dissipatifs
    Private beta_USER As Double = 0.2R 'Fraction minimale de l'accélération de calcul associée à la composante verticale
    'ANF
    Public q As Double = 1.5R 'Coefficient de comportement
    Public nbModes As Integer = 10 'Nombre modes à retenir
    Public CumulMethod As enu_CumulMethod = enu_CumulMethod.SRSS 'Méthode de combinaison des modes
    Public qini As Double = 1.5R 'Valeur de q initiale
    ''' <summary>
    ''' Stored value behind nu; the nu property forces it to 0.4 whenever lANF is True.
    ''' </summary>
    Private nu_USER As Double = 0.4R 'Coefficient de réduction
    'Spectre de calcul
    Private Sh_USER As Double
    Private TBh_USER As Double
    Private TCh_USER As Double
    Private TDh_USER As Double
    ''' <summary>
    ''' Ratio that avg multiplies by ag to obtain the vertical acceleration used by VSpectreCalcul.
    ''' </summary>
    Private avg_ag_USER As Double 'Coefficient de correction
    ''' <summary>
    ''' Plain public field with no default function and no lANF handling; VSpectreCalcul reads it as
    ''' it stands.
    ''' </summary>
    Public Sv As Double = 1R
    Private TBv_USER As Double
    Private TCv_USER As Double
    Private TDv_USER As Double
    'Dissipatifs
    Private gammaI_USER As Double = 1R 'Coefficient d’importance de la structure
    ''' <summary>
    ''' Turned into a numeric ratio only by Coef_LimitationDrift.
    ''' </summary>
    Public LimitationDrift As enu_LimitationDrift = enu_LimitationDrift.b_0_0075 'Limitation du drift

    ''' <summary>
    ''' Field initializers run before this body, so each default is computed from Zone1, ground A,
    ''' Type1 and class II. The False branch is used for every field except gammaI, which takes no
    ''' flag. These values are a snapshot: later changes to the selectors do not recompute them
    ''' unless a property is accessed with lANF True or set explicitly.
    ''' </summary>
    Public Sub New()
        agr_USER = agr_Default(False)
        Sh_USER = Sh_Default(False)
        TBh_USER = TBh_Default(False)
        TCh_USER = TCh_Default(False)
        TDh_USER = TDh_Default(False)
        gammaI_USER = gammaI_Default()
        avg_ag_USER = avg_ag_Default(False)
        TBv_USER = TBv_Default(False)
        TCv_USER = TCv_Default(False)
        TDv_USER = TDv_Default(False)
    End Sub
    ''' <summary>
    ''' Copies every field, private ones included, because the source is the same class. The new
    ''' object therefore keeps the source's stored user values instead of recomputing defaults. All
    ''' fields are Doubles, Integers, Booleans or enums, so later changes to either object do not
    ''' reach the other.
    ''' </summary>
    Public Sub New(ByVal MySeisme As Cls_Seisme)
        With MySeisme
            lEarthquakeCalculation = .lEarthquakeCalculation
            Zone = .Zone
            GroundType = .GroundType
            SpectrumType = .SpectrumType
            agr_USER = .agr_USER
            ClasseImportance = .ClasseImportance
            CoefAmortissement = .CoefAmortissement
            beta_USER = .beta_USER
            q = .q
            nbModes = .nbModes
            CumulMethod = .CumulMethod
            qini = .qini
            nu_USER = .nu_USER
            Sh_USER = .Sh_USER
            TBh_USER = .TBh_USER
            TCh_USER = .TCh_USER
            TDh_USER = .TDh_USER
            gammaI_USER = .gammaI_USER
            LimitationDrift = .LimitationDrift
            TBv_USER = .TBv_USER
            TCv_USER = .TCv_USER
            TDv_USER = .TDv_USER
            avg_ag_USER = .avg_ag_USER
            Sv = .Sv
        End With
    End Sub

    ''' <summary>
    ''' Being the Default property, this is what Me(lANF) reads inside both spectrum methods. With
    ''' lANF True, both get and set replace beta_USER by beta_Default and ignore any assigned value.
    ''' With False, the setter stores value and the getter returns it. It has no As clause, so it
    ''' carries an Object.
    ''' </summary>
    Default Public Property beta(ByVal lANF As Boolean)
        Get
            If lANF Then beta_USER = beta_Default()
            Return beta_USER
        End Get
        Set(value)
            If lANF Then
                beta_USER = beta_Default()
            Else
                beta_USER = value
            End If
        End Set
    End Property
    Public Function beta_Default() As Double
        Return 0.2R
    End Function
    ''' <summary>
    ''' Returns False only when lANF is True, q equals 2 and ag * Sh exceeds 2.4525; every other
    ''' combination returns True. Example: Zone5 gives agr 3.0, class II gives gammaI 1 and ground A
    ''' gives Sh 1.0, so ag * Sh = 3.0 &gt; 2.4525 and the result is False when q = 2. The True
    ''' reads also reset agr_USER, gammaI_USER and Sh_USER to their defaults.
    ''' </summary>
    Public Function IsOK_Condition_ANF_q2(ByVal lANF As Boolean) As Boolean
        If lANF = True Then
            If IsEqual(q, 2) Then
                If IsSmallerOrEqual(ag(lANF) * Sh(lANF), 2.4525) Then Return True
            Else
                Return True
            End If
        Else
            Return True
        End If
        ' Reached only when q equals 2 and the product test fails.
        Return False
    End Function
    ''' <summary>
    ''' Maps the drift limit choice to 0.005, 0.0075 or 0.01. A value outside these cases leaves the
    ''' function without a Return, so it yields the Double default 0.
    ''' </summary>
    Public Function Coef_LimitationDrift() As Double
        Select Case LimitationDrift
            Case enu_LimitationDrift.a_0_005
                Return 0.005
            Case enu_LimitationDrift.b_0_0075
                Return 0.0075
            Case enu_LimitationDrift.c_0_010
                Return 0.01
        End Select
    End Function
    'Spectre de calcul pour le bruit ambiant
    Public Function Sh_Default(ByVal lANF As Boolean) As Double
        ' Picks one of three tables. For lANF False the choice depends on SpectrumType, Type1 or
        ' anything else. For True it depends on whether Zone compares at most 4, and the table for
        ' larger Zone repeats the Type1 one. A GroundType outside A to E reaches no Return and
        ' yields 0.
        If lANF = False Then
            If SpectrumType = enu_TypeSpectre.Type1 Then 'Spectre type 1
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 1.0R
                    Case enu_TypedeSol.B
                        Return 1.2R
                    Case enu_TypedeSol.C
                        Return 1.15R
                    Case enu_TypedeSol.D
                        Return 1.35R
                    Case enu_TypedeSol.E
                        Return 1.4R
                End Select
            Else 'Spectre type 2
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 1.0R
                    Case enu_TypedeSol.B
                        Return 1.35R
                    Case enu_TypedeSol.C
                        Return 1.5R
                    Case enu_TypedeSol.D
                        Return 1.8R
                    Case enu_TypedeSol.E
                        Return 1.6R
                End Select
            End If
        Else 'Spectre pour le calcul sismique ANF
            ' Zone is an enum compared with the integer 4, so this split rests on the underlying
            ' enum values.
            If Zone <= 4 Then
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 1.0R
                    Case enu_TypedeSol.B
                        Return 1.35R
                    Case enu_TypedeSol.C
                        Return 1.5R
                    Case enu_TypedeSol.D
                        Return 1.6R
                    Case enu_TypedeSol.E
                        Return 1.8R
                End Select
            Else
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 1.0R
                    Case enu_TypedeSol.B
                        Return 1.2R
                    Case enu_TypedeSol.C
                        Return 1.15R
                    Case enu_TypedeSol.D
                        Return 1.35R
                    Case enu_TypedeSol.E
                        Return 1.4R
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' With lANF True, the getter stores and returns Sh_Default(True), discarding any user entry,
    ''' and the setter ignores value. With False, it is a plain stored value, initially
    ''' Sh_Default(False) for the settings at construction.
    ''' </summary>
    Public Property Sh(ByVal lANF As Boolean)
        Get
            If lANF Then Sh_USER = Sh_Default(True)
            Return Sh_USER
        End Get
        Set(value)
            If lANF Then
                Sh_USER = Sh_Default(True)
            Else
                Sh_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TBh_Default(ByVal lANF As Boolean) As Double
        ' Same three-table layout as Sh_Default. TBh ends the rising branch of HSpectreCalcul and
        ' divides T there, so it must stay above zero, which IsOKSpectre checks for the stored
        ' value.
        If lANF = False Then
            If SpectrumType = enu_TypeSpectre.Type1 Then 'Spectre type 1
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.15R
                    Case enu_TypedeSol.B
                        Return 0.15R
                    Case enu_TypedeSol.C
                        Return 0.2R
                    Case enu_TypedeSol.D
                        Return 0.2R
                    Case enu_TypedeSol.E
                        Return 0.15R
                End Select
            Else 'Spectre type 2
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.05R
                    Case enu_TypedeSol.B
                        Return 0.05R
                    Case enu_TypedeSol.C
                        Return 0.1R
                    Case enu_TypedeSol.D
                        Return 0.1R
                    Case enu_TypedeSol.E
                        Return 0.05R
                End Select
            End If
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.03R
                    Case enu_TypedeSol.B
                        Return 0.05R
                    Case enu_TypedeSol.C
                        Return 0.06R
                    Case enu_TypedeSol.D
                        Return 0.1R
                    Case enu_TypedeSol.E
                        Return 0.08R
                End Select
            Else
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.15R
                    Case enu_TypedeSol.B
                        Return 0.15R
                    Case enu_TypedeSol.C
                        Return 0.2R
                    Case enu_TypedeSol.D
                        Return 0.2R
                    Case enu_TypedeSol.E
                        Return 0.15R
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh: True forces the default into TBh_USER on every read or write.
    ''' </summary>
    Public Property TBh(ByVal lANF As Boolean)
        Get
            If lANF Then TBh_USER = TBh_Default(True)
            Return TBh_USER
        End Get
        Set(value)
            If lANF Then
                TBh_USER = TBh_Default(True)
            Else
                TBh_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TBv_Default(ByVal lANF As Boolean) As Double
        ' Vertical counterpart of TBh_Default that ignores GroundType and SpectrumType: 0.05 for
        ' False, otherwise 0.03 or 0.15 depending on Zone.
        If lANF = False Then
            Return 0.05R
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Return 0.03R
            Else
                Return 0.15R
            End If
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern; TBv divides T in the rising branch of VSpectreCalcul, so a stored 0 would
    ''' make T = 0 evaluate 0/0.
    ''' </summary>
    Public Property TBv(ByVal lANF As Boolean)
        Get
            If lANF Then TBv_USER = TBv_Default(True)
            Return TBv_USER
        End Get
        Set(value)
            If lANF Then
                TBv_USER = TBv_Default(True)
            Else
                TBv_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TCh_Default(ByVal lANF As Boolean) As Double
        ' TCh ends the plateau, so the branches of HSpectreCalcul stay ordered only if TBh < TCh <
        ' TDh; every row of the three tables here satisfies that with the matching TBh and TDh
        ' rows.
        If lANF = False Then
            If SpectrumType = enu_TypeSpectre.Type1 Then 'Spectre type 1
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.4R
                    Case enu_TypedeSol.B
                        Return 0.5R
                    Case enu_TypedeSol.C
                        Return 0.6R
                    Case enu_TypedeSol.D
                        Return 0.8R
                    Case enu_TypedeSol.E
                        Return 0.5R
                End Select
            Else 'Spectre type 2
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.25R
                    Case enu_TypedeSol.B
                        Return 0.25R
                    Case enu_TypedeSol.C
                        Return 0.25R
                    Case enu_TypedeSol.D
                        Return 0.3R
                    Case enu_TypedeSol.E
                        Return 0.25R
                End Select
            End If
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.2R
                    Case enu_TypedeSol.B
                        Return 0.25R
                    Case enu_TypedeSol.C
                        Return 0.4R
                    Case enu_TypedeSol.D
                        Return 0.6R
                    Case enu_TypedeSol.E
                        Return 0.45R
                End Select
            Else
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 0.4R
                    Case enu_TypedeSol.B
                        Return 0.5R
                    Case enu_TypedeSol.C
                        Return 0.6R
                    Case enu_TypedeSol.D
                        Return 0.8R
                    Case enu_TypedeSol.E
                        Return 0.5R
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh; a user value must keep TBh &lt; TCh &lt; TDh for the branch order
    ''' to hold.
    ''' </summary>
    Public Property TCh(ByVal lANF As Boolean)
        Get
            If lANF Then TCh_USER = TCh_Default(True)
            Return TCh_USER
        End Get
        Set(value)
            If lANF Then
                TCh_USER = TCh_Default(True)
            Else
                TCh_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TCv_Default(ByVal lANF As Boolean) As Double
        ' Returns 0.15 for False, and 0.2 or 0.4 for True depending on Zone.
        If lANF = False Then
            Return 0.15R
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Return 0.2R
            Else
                Return 0.4R
            End If
        End If
    End Function
    Public Property TCv(ByVal lANF As Boolean)
        Get
            If lANF Then TCv_USER = TCv_Default(True)
            Return TCv_USER
        End Get
        Set(value)
            If lANF Then
                TCv_USER = TCv_Default(True)
            Else
                TCv_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TDh_Default(ByVal lANF As Boolean) As Double
        ' TDh starts the 1/T² branch. The Type1 table gives 2.0 and the Type2 table 1.2 for every
        ' ground type; only the True-branch table for Zone up to 4 varies, from 2.5 down to 1.25.
        If lANF = False Then
            If SpectrumType = enu_TypeSpectre.Type1 Then 'Spectre type 1
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 2.0R
                    Case enu_TypedeSol.B
                        Return 2.0R
                    Case enu_TypedeSol.C
                        Return 2.0R
                    Case enu_TypedeSol.D
                        Return 2.0R
                    Case enu_TypedeSol.E
                        Return 2.0R
                End Select
            Else 'Spectre type 2
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 1.2R
                    Case enu_TypedeSol.B
                        Return 1.2R
                    Case enu_TypedeSol.C
                        Return 1.2R
                    Case enu_TypedeSol.D
                        Return 1.2R
                    Case enu_TypedeSol.E
                        Return 1.2R
                End Select
            End If
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 2.5R
                    Case enu_TypedeSol.B
                        Return 2.5R
                    Case enu_TypedeSol.C
                        Return 2.0R
                    Case enu_TypedeSol.D
                        Return 1.50R
                    Case enu_TypedeSol.E
                        Return 1.25R
                End Select
            Else
                Select Case GroundType
                    Case enu_TypedeSol.A
                        Return 2R
                    Case enu_TypedeSol.B
                        Return 2R
                    Case enu_TypedeSol.C
                        Return 2R
                    Case enu_TypedeSol.D
                        Return 2R
                    Case enu_TypedeSol.E
                        Return 2R
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh.
    ''' </summary>
    Public Property TDh(ByVal lANF As Boolean)
        Get
            If lANF Then TDh_USER = TDh_Default(True)
            Return TDh_USER
        End Get
        Set(value)
            If lANF Then
                TDh_USER = TDh_Default(True)
            Else
                TDh_USER = value
            End If
        End Set
    End Property
    'Spectre de calcul pour le bruit ambiant
    Public Function TDv_Default(ByVal lANF As Boolean) As Double
        ' Returns 1.0 for False, and 2.5 or 2.0 for True depending on Zone; it must stay above TCv
        ' for the vertical branches to be ordered.
        If lANF = False Then
            Return 1.0R
        Else 'Spectre pour le calcul sismique ANF
            If Zone <= 4 Then
                Return 2.5R
            Else
                Return 2.0R
            End If
        End If
    End Function
    Public Property TDv(ByVal lANF As Boolean)
        Get
            If lANF Then TDv_USER = TDv_Default(True)
            Return TDv_USER
        End Get
        Set(value)
            If lANF Then
                TDv_USER = TDv_Default(True)
            Else
                TDv_USER = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter forces 0.4 for True. The setter writes 0.4 first and then overwrites it with
    ''' value only for False, so a True assignment stores 0.4 whatever is passed. The fixed 0.4 here
    ''' is written inline rather than taken from nu_Default.
    ''' </summary>
    Public Property nu(ByVal lANF As Boolean)
        Get
            If lANF Then nu_USER = 0.4R
            Return nu_USER
        End Get
        Set(value)
            nu_USER = 0.4R
            If lANF = False Then
                nu_USER = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compares field by field and returns False at the first difference: Doubles go through
    ''' IsEqual, and enums and nbModes use &lt;&gt;. It reads the stored _USER fields directly
    ''' rather than the properties, so it triggers none of the lANF resets. Fields absent from the
    ''' list, such as lEarthquakeCalculation, qini and Sv, do not affect the result.
    ''' </summary>
    Public Function IsTheSame(ByVal MySeisme As Cls_Seisme) As Boolean
        With Me
            If .Zone <> MySeisme.Zone Then Return False
            If .GroundType <> MySeisme.GroundType Then Return False
            If .SpectrumType <> MySeisme.SpectrumType Then Return False
            If Not IsEqual(.agr_USER, MySeisme.agr_USER) Then Return False
            If .ClasseImportance <> MySeisme.ClasseImportance Then Return False
            If Not IsEqual(.CoefAmortissement, MySeisme.CoefAmortissement) Then Return False
            If Not IsEqual(.beta_USER, MySeisme.beta_USER) Then Return False
            If Not IsEqual(.q, MySeisme.q) Then Return False
            If Not IsEqual(.nu_USER, MySeisme.nu_USER) Then Return False
            If .nbModes <> MySeisme.nbModes Then Return False
            If .CumulMethod <> MySeisme.CumulMethod Then Return False
            If Not IsEqual(.Sh_USER, MySeisme.Sh_USER) Then Return False
            If Not IsEqual(.TBh_USER, MySeisme.TBh_USER) Then Return False
            If Not IsEqual(.TCh_USER, MySeisme.TCh_USER) Then Return False
            If Not IsEqual(.TDh_USER, MySeisme.TDh_USER) Then Return False
            If Not IsEqual(.agr_USER, MySeisme.agr_USER) Then Return False
            If Not IsEqual(.gammaI_USER, MySeisme.gammaI_USER) Then Return False
            If .LimitationDrift <> MySeisme.LimitationDrift Then Return False
            If Not IsEqual(.avg_ag_USER, MySeisme.avg_ag_USER) Then Return False
            If Not IsEqual(.TBv_USER, MySeisme.TBv_USER) Then Return False
            If Not IsEqual(.TCv_USER, MySeisme.TCv_USER) Then Return False
            If Not IsEqual(.TDv_USER, MySeisme.TDv_USER) Then Return False

        End With
        Return True
    End Function
    ''' <summary>
    ''' sqrt(10 / (5 + damping)) with a floor of 0.55. Damping 5 gives 1; damping 10 gives
    ''' sqrt(10/15) ≈ 0.816; damping 30 gives sqrt(10/35) ≈ 0.535, which is raised to 0.55. The
    ''' floor applies once CoefAmortissement exceeds about 28.06.
    ''' </summary>
    Public Function CoefficientCorrectionAmortissement() As Double
        Return Math.Max((10 / (5 + CoefAmortissement)) ^ 0.5R, 0.55R)
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh, with the default taken from ClasseImportance through
    ''' gammaI_Default.
    ''' </summary>
    Public Property gammaI(ByVal lANF As Boolean)
        Get
            If lANF Then gammaI_USER = gammaI_Default()
            Return gammaI_USER
        End Get
        Set(value)
            If lANF Then
                gammaI_USER = gammaI_Default()
            Else
                gammaI_USER = value
            End If
        End Set
    End Property
    Public Function gammaI_Default() As Double
        Select Case ClasseImportance
            Case enu_ClasseImportance.I
                Return 0.8R
            Case enu_ClasseImportance.II
                Return 1R
            Case enu_ClasseImportance.III
                Return 1.2R
            Case enu_ClasseImportance.IV
                Return 1.4R
        End Select
    End Function
    ''' <summary>
    ''' For True, Zone1 to Zone5 give 0.4, 0.7, 1.1, 1.6 or 3.0, and any other Zone reaches no
    ''' Return and yields 0. For False, the value is a fixed 1.4715 regardless of Zone.
    ''' </summary>
    Public Function agr_Default(ByVal lANF As Boolean) As Double
        'agr est le coefficient d’accélération de sol
        If lANF Then
            Select Case Zone
                Case enu_ZoneSeismicite.Zone1
                    Return 0.4R
                Case enu_ZoneSeismicite.Zone2
                    Return 0.7R
                Case enu_ZoneSeismicite.Zone3
                    Return 1.1R
                Case enu_ZoneSeismicite.Zone4
                    Return 1.6R
                Case enu_ZoneSeismicite.Zone5
                    Return 3.0R
            End Select
        Else
            Return 1.4715R
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh: True forces the zone value into agr_USER.
    ''' </summary>
    Public Property agr(ByVal lANF As Boolean)
        Get
            If lANF Then agr_USER = agr_Default(True)
            Return agr_USER
        End Get
        Set(value)
            If lANF Then
                agr_USER = agr_Default(True)
            Else
                agr_USER = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Multiplies agr by gammaI read with the same flag. Example: lANF True, Zone3 and class III
    ''' give 1.1 × 1.2 = 1.32. Both properties are untyped, so the product is resolved at run time
    ''' and converted to Double.
    ''' </summary>
    Public Function ag(ByVal lANF As Boolean) As Double
        Return agr(lANF) * gammaI(lANF)
    End Function
    'Spectre de calcul pour le bruit ambiant
    Public Function avg_ag_Default(ByVal lANF As Boolean) As Double
        ' For True, Zone5 gives 0.9 and every other zone 0.8. For False, Type1 gives 0.9 and any
        ' other spectrum type 0.45.
        If lANF Then
            Select Case Zone
                Case enu_ZoneSeismicite.Zone5
                    Return 0.9R
                Case Else
                    Return 0.8R
            End Select
        Else
            Select Case SpectrumType
                Case enu_TypeSpectre.Type1
                    Return 0.9R
                Case Else
                    Return 0.45R
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same lANF pattern as Sh.
    ''' </summary>
    Public Property avg_ag(ByVal lANF As Boolean)
        Get
            If lANF Then avg_ag_USER = avg_ag_Default(True)
            Return avg_ag_USER
        End Get
        Set(value)
            If lANF Then
                avg_ag_USER = avg_ag_Default(True)
            Else
                avg_ag_USER = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Vertical design acceleration. Example: lANF False, Type1 and class II give 0.9 × 1.4715 =
    ''' 1.32435.
    ''' </summary>
    Public Function avg(ByVal lANF As Boolean) As Double
        Return avg_ag(lANF) * ag(lANF)
    End Function
    'Spectre de calcul pour le bruit ambiant
    Public Function HSpectreCalcul(ByVal T As Double, ByVal lANF As Boolean) As Double
        ' Each parameter is read once with the same flag; with lANF True, these reads also
        ' overwrite the stored _USER values with defaults.
        Dim Sh As Double = Me.Sh(lANF)
        Dim ag As Double = Me.ag(lANF)
        Dim TBh As Double = Me.TBh(lANF)
        Dim TCh As Double = Me.TCh(lANF)
        Dim TDh As Double = Me.TDh(lANF)
        Dim Se As Double 'Spectre
        ' q equal to 1 selects the formulas scaled by the damping correction; any other q selects
        ' the formulas divided by q with a floor.
        If IsEqual(q, 1.0R) Then 'EI
            If T <= TBh Then
                ' At T = 0 this gives ag * Sh, rising linearly to 2.5 × correction × ag * Sh at T
                ' = TBh, where it meets the plateau.
                Se = ag * Sh * (1 + T / TBh * (2.5 * CoefficientCorrectionAmortissement() - 1))
            ElseIf T <= TCh Then
                Se = ag * Sh * 2.5 * CoefficientCorrectionAmortissement()
            ElseIf T <= TDh Then
                Se = ag * Sh * 2.5 * CoefficientCorrectionAmortissement() * TCh / T
            Else
                Se = ag * Sh * 2.5 * CoefficientCorrectionAmortissement() * TCh * TDh / T ^ 2
            End If
        Else 'ND ANF
            If T <= TBh Then
                ' At T = 0 this gives 2/3 × ag * Sh and reaches the plateau 2.5/q × ag * Sh at
                ' TBh. Example: ag 1.4715, Sh 1 and q 1.5 give 0.981 at T = 0 and 2.4525 on the
                ' plateau.
                Se = ag * Sh * (2 / 3 + T / TBh * (2.5 / q - 2 / 3))
            ElseIf T <= TCh Then
                Se = ag * Sh * 2.5 / q
            ElseIf T <= TDh Then
                ' Me(lANF) is the default property beta, so the result never drops below beta ×
                ' ag. Example continued with TCh 0.4 and T = 1.0: 2.4525 × 0.4 = 0.981, above 0.2
                ' × 1.4715 = 0.2943, so 0.981 is kept.
                Se = Math.Max(ag * Sh * 2.5 / q * TCh / T, Me(lANF) * ag)
            Else
                ' Beyond TDh the value falls with 1/T², under the same floor. Example with TDh 2
                ' and T = 4: 2.4525 × 0.4 × 2 / 16 ≈ 0.1226, which is below 0.2943, so the floor
                ' is returned.
                Se = Math.Max(ag * Sh * 2.5 / q * TCh * TDh / (T ^ 2), Me(lANF) * ag)
            End If
        End If
        Return Se
    End Function
    'Spectre de calcul pour le bruit ambiant
    Public Function VSpectreCalcul(ByVal T As Double, ByVal lANF As Boolean) As Double
        ' Same shape as HSpectreCalcul, but it uses the Sv field directly and avg in place of ag,
        ' with the vertical periods read with the same flag.
        Dim Sv As Double = Me.Sv
        Dim avg As Double = Me.avg(lANF)
        Dim TBv As Double = Me.TBv(lANF)
        Dim TCv As Double = Me.TCv(lANF)
        Dim TDv As Double = Me.TDv(lANF)
        Dim Se As Double 'Spectre
        If IsEqual(q, 1.0R) Then 'EI
            If T <= TBv Then
                ' At T = 0 this gives avg * Sv, rising to 2.5 × correction × avg * Sv at TBv.
                Se = avg * Sv * (1 + T / TBv * (2.5 * CoefficientCorrectionAmortissement() - 1))
            ElseIf T <= TCv Then
                Se = avg * Sv * 2.5 * CoefficientCorrectionAmortissement()
            ElseIf T <= TDv Then
                Se = avg * Sv * 2.5 * CoefficientCorrectionAmortissement() * TCv / T
            Else
                Se = avg * Sv * 2.5 * CoefficientCorrectionAmortissement() * TCv * TDv / T ^ 2
            End If
        Else 'ND ANF
            If T <= TBv Then
                Se = avg * Sv * (2 / 3 + T / TBv * (2.5 / q - 2 / 3))
            ElseIf T <= TCv Then
                Se = avg * Sv * 2.5 / q
            ElseIf T <= TDv Then
                ' The floor here is beta × avg rather than beta × ag, so it scales with avg_ag.
                Se = Math.Max(avg * Sv * 2.5 / q * TCv / T, Me(lANF) * avg)
            Else
                Se = Math.Max(avg * Sv * 2.5 / q * TCv * TDv / (T ^ 2), Me(lANF) * avg)
            End If
        End If
        Return Se
    End Function
    ''' <summary>
    ''' Returns 0.4 for lANF True or for classes III and IV, and 0.5 otherwise.
    ''' </summary>
    Public Function nu_Default(ByVal lANF As Boolean) As Double
        If lANF = True Then
            Return 0.4R
        Else
            Select Case ClasseImportance
                Case enu_ClasseImportance.III, enu_ClasseImportance.IV
                    Return 0.4R
                Case Else
                    Return 0.5R
            End Select
        End If
    End Function
    ''' <summary>
    ''' Checks only the stored horizontal periods for 0 &lt; TBh &lt; TCh &lt; TDh, without touching
    ''' the properties. Reads with lANF True overwrite these fields, so the result reflects the most
    ''' recent access.
    ''' </summary>
    Public Function IsOKSpectre() As Boolean
        If Not (IsGreater(TBh_USER, 0.0R) AndAlso IsGreater(TCh_USER, TBh_USER) AndAlso IsGreater(TDh_USER, TCh_USER)) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Returns True for either value of lANF.
    ''' </summary>
    Public Function IsVerticalComponentNeglected(ByVal lANF As Boolean) As Boolean
        Return True
    End Function
End Class
