' Holds program-wide settings in one module: the steel standard and yield values, split
' separators, message dictionaries, psi factors, and nested classes for default inputs (DEFAULTS),
' accepted input ranges (Limits), numeric thresholds (Constants), per-element-type node counts
' (FE) and Greek symbol strings (STRDEFAULTS). Nearly everything is Public and either a module
' variable or a Shared field. Every caller therefore reads and writes the same single copy, and a
' change made anywhere is seen everywhere. The numeric DEFAULTS that have a MIN/MAX pair in Limits
' all fall inside that range.
Option Strict Off
Option Explicit On

Partial Module Mod_Declarations

    ''' <summary>
    ''' Starts as EN1993_1_1; as a plain Public field, any code can switch the standard for the
    ''' whole session.
    ''' </summary>
    Public NormeAcier As enu_NormeAcier = enu_NormeAcier.EN1993_1_1
    '
    Public Const FYCTICM As Double = 235.0                          ' Limite elastique de l'Acier nonne ELNEVIK (MPa)
    ''' <summary>
    ''' Both named yield strengths are 235 MPa, inside Limits.FYMIN 100 to FYMAX 1000.
    ''' </summary>
    Public Const FYGarledor As Double = 235.0                          ' Limite elastique de l'Acier nonne Garledor (MPa)
    Public Const QualiteHISTAR As String = "/ L"
    '
    '----------------------------- VARIABLES SEPARATEURS ---------------------------
    ' 
    '
    Public SEPARATEURS_1() As String = {"="}
    ''' <summary>
    ''' These are String arrays, the form String.Split takes to split on several separators at once;
    ''' with SEPARATEURS_2, "a=1;b" splits into a, 1 and b.
    ''' </summary>
    Public SEPARATEURS_2() As String = {" ", "=", ";"}
    ''' <summary>
    ''' Read from the current culture once, when the module initialises. Format(1.1, "0.0") gives
    ''' "1.1" or "1,1", and the second character is the decimal separator, so a French culture
    ''' yields ",". A later culture change in the same run does not update it.
    ''' </summary>
    Public SEPDECIMAL As String = Mid(Format(1.1, "0.0"), 2, 1)
    Public SEPARATEURS_NDC() As String = {" "}
    ''' <summary>
    ''' The c suffix makes this a Char; it is the same character as STRDEFAULTS.theta.
    ''' </summary>
    Public SEPARATOR_OPERATION As Char = "θ"c
    '
    '----------------------------- VARIABLES GLOBALES ---------------------------
    ' Commentaires : code langue des elements de chaque fenetre gérée par PORTAL-
    '
    Public Const NFACCES As Integer = 10
    Public Const NFBINFI As Integer = 11
    Public Const NFBIM As Integer = 12
    ''' <summary>
    ''' Both web control switches start enabled.
    ''' </summary>
    Public lControlWebVersion As Boolean = True
    Public lControlWebFichier As Boolean = True
    ''' <summary>
    ''' Both dictionaries map string keys to string texts and start empty; reading an absent key
    ''' through the indexer throws KeyNotFoundException, so a key must be added before it is looked
    ''' up.
    ''' </summary>
    Public BlocMessage As New Dictionary(Of String, String)
    Public BlocCourant As New Dictionary(Of String, String)
    '
    '----------------------------- Gestion impression ---------------------------
    '
    Public lSHOWALLLOADCASES As Boolean = False
    '
    '------------------ Parametres par defaut ----------------------
    '
    Public DefaultParameters As struc_Parameters
    '
    Public Const PSI0RACINE As Double = 1.0
    Public Const PSI1RACINE As Double = 1.0
    Public Const PSI2RACINE As Double = 1.0
    Public Psi0DefautInit As Double = 1.0
    Public Psi1DefautInit As Double = 1.0
    Public Psi2DefautInit As Double = 1.0
    ''' <summary>
    ''' The DefautInit values start at 1.0, like the RACINE constants, but these three have no
    ''' initialiser and read 0.0 until assigned.
    ''' </summary>
    Public Psi0Defaut As Double
    Public Psi1Defaut As Double
    Public Psi2Defaut As Double
    '
    '------------------ Definition des valeurs par defaut ----------------------
    '
    Public Class DEFAULTS
        '
        Public Shared GammaGSup As Double = 1.35
        ''' <summary>
        ''' With GammaGSup 1.35 above, these give 1.35 for unfavourable and 1.0 for favourable
        ''' permanent actions, and 1.5 for variable actions; they are writable Shared fields, so a
        ''' change applies program-wide.
        ''' </summary>
        Public Shared GammaGInf As Double = 1.0
        Public Shared GammaQ As Double = 1.5
        Public Shared GammaM0 As Double = 1.0
        Public Shared GammaM1 As Double = 1.0
        ''' <summary>
        ''' Eta 1.2 sits exactly on Limits.ETAMAX, the top of its 1.0 to 1.2 range.
        ''' </summary>
        Public Shared Eta As Double = 1.2
        Public Shared Standard As enu_Reglements = enu_Reglements.Eurocode
        Public Shared PlasticMoment As enu_PlasticMoment = enu_PlasticMoment.Exact
        Public Shared LTBuckling As enu_LTBuckling = enu_LTBuckling.Clause6322
        Public Shared FactorsKij As enu_FactorsKij = enu_FactorsKij.AnnexA
        Public Shared lFactorF As Boolean = False
        Public Shared lULSCombinations As Boolean = True
        Public Shared lSLSCombinations As Boolean = True
        ''' <summary>
        ''' These force defaults are Integer, while their Limits bounds are Double; Fh 150 and the
        ''' four Fv values of 200 or 300 all lie within 50 to 1000.
        ''' </summary>
        Public Shared Fh As Integer = 150
        Public Shared Fv_apex_GQ As Integer = 200
        Public Shared Fv_apex_Q As Integer = 300
        Public Shared Fv_floor_GQ As Integer = 200
        Public Shared Fv_floor_Q As Integer = 300
        ''' <summary>
        ''' There are two alternative snow factor sets, told apart by the inf1000 and sup1000
        ''' suffixes. In both sets psi0 ≥ psi1 ≥ psi2, and every psi stays inside Limits.PSIMIN 0 to
        ''' PSIMAX 1.
        ''' </summary>
        Public Shared SnowPsi0_inf1000 As Double = 0.5             ' EN 1990
        Public Shared SnowPsi1_inf1000 As Double = 0.2
        Public Shared SnowPsi2_inf1000 As Double = 0.0
        Public Shared Snowphi_inf1000 As Double = 1.0
        Public Shared SnowPsi0_sup1000 As Double = 0.7             ' EN 1990
        Public Shared SnowPsi1_sup1000 As Double = 0.5
        Public Shared SnowPsi2_sup1000 As Double = 0.2
        Public Shared Snowphi_sup1000 As Double = 1.0
        ''' <summary>
        ''' Wind factors follow the same pattern: 0.6, 0.2 and 0.0 decrease from psi0 to psi2 and
        ''' lie within 0 to 1.
        ''' </summary>
        Public Shared WindPsi0 As Double = 0.6            ' EN 1990
        Public Shared WindPsi1 As Double = 0.2
        Public Shared WindPsi2 As Double = 0.0
        Public Shared Windphi As Double = 1.0
        ''' <summary>
        ''' Each mesh and solver default lies within its Limits pair: dmin2nodes 0.01 in 0 to 0.1,
        ''' nbSections 3 in 2 to 20, and tolerance2D and toleranceLTB 0.01 in 0 to 0.1.
        ''' </summary>
        Public Shared dmin2nodes As Double = 0.01
        Public Shared nbSections As Integer = 3
        ''' <summary>
        ''' nbIterMax 100 equals Limits.NBITERMIN and nbElementsLTB 50 equals NBELEMENTSLTBMIN, so
        ''' both start at the bottom of their ranges; nbElements 4 lies inside 1 to 10.
        ''' </summary>
        Public Shared nbIterMax As Integer = 100
        Public Shared tolerance2D As Double = 0.01
        Public Shared nbElements As Integer = 4
        Public Shared nbElementsLTB As Integer = 50
        Public Shared toleranceLTB As Double = 0.01
        Public Shared EpsTAPER As Double = 0.1
        ''' <summary>
        ''' Each Section name pairs with the Gamme field of the same suffix, and every default name
        ''' begins with its family "IPE" followed by a size.
        ''' </summary>
        Public Shared Section As String = "IPE 300"
        Public Shared SectionPoteau As String = "IPE 500"
        Public Shared SectionPoutre As String = "IPE 600"
        Public Shared SectionPoteauFaitage As String = "IPE 300"
        Public Shared SectionPoutrePlancher As String = "IPE 400"
        Public Shared SectionAcrotere As String = "IPE 180"
        Public Shared Gamme As String = "IPE"
        Public Shared GammePoteau As String = "IPE"
        Public Shared GammePoutre As String = "IPE"
        Public Shared GammePoteauFaitage As String = "IPE"
        Public Shared GammePoutrePlancher As String = "IPE"
        Public Shared GammeAcrotere As String = "IPE"
        ''' <summary>
        ''' Seisme_xi 5.0 lies within Limits.XIMIN 0 to XIMAX 20.
        ''' </summary>
        Public Shared Seisme_xi As Double = 5.0
    End Class
    '
    '------------------ Definition des limites ----------------------------------
    '
    Public Class Limits
        '
        Public Shared TOTALLENGTHMAX = 200
        ''' <summary>
        ''' Fields here declared without As are typed Object, not inferred. TOTALLENGTHMAX holds a
        ''' boxed Integer 200, while PARAPETHEIGHTMIN holds a boxed Double 0.1, so comparisons
        ''' against them are late-bound under Option Strict Off.
        ''' </summary>
        Public Shared TOTALLENGTHMIN = 2
        '
        Public Shared WIDTHMAX = 200
        Public Shared WIDTHMIN = 2
        '
        Public Shared NBPORTALFRAMESMAX = 50
        Public Shared NBPORTALFRAMESMIN = 2
        '
        Public Shared NBSPANSMAX = 4
        Public Shared NBSPANSMIN = 1
        '
        Public Shared THICKNESSMAX = 1
        Public Shared THICKNESSMIN = 0
        '
        Public Shared MSURFMAX = 1000
        Public Shared MSURFMIN = 0
        '
        Public Shared PARAPETHEIGHTMAX = 5
        Public Shared PARAPETHEIGHTMIN = 0.1
        '
        Public Shared COLOMNHEIGHTMAX = 40
        Public Shared COLOMNHEIGHTMIN = 2
        '
        Public Shared FLOORBEAMLEVELSUMMIT = 0.5
        Public Shared FLOORBEAMLEVELFOOT = 0.5
        '
        Public Shared PSIMAX As Double = 1.0
        ''' <summary>
        ''' The psi bounds of 0 to 1 apply to every snow and wind factor in DEFAULTS.
        ''' </summary>
        Public Shared PSIMIN As Double = 0.0
        '
        Public Shared MAXTF As Double = 0.2
        ''' <summary>
        ''' Flange thickness runs from 0.004 to 0.2 and web thickness from 0.004 to 0.1; MAXBF and
        ''' MAXHT cap only the upper side, with no matching minimum.
        ''' </summary>
        Public Shared MINTF As Double = 0.004
        Public Shared MAXTW As Double = 0.1
        Public Shared MINTW As Double = 0.004
        Public Shared MAXBF As Double = 2.0
        Public Shared MAXHT As Double = 6.0
        Public Shared PFAITAGEMAX As Double = 0.75
        Public Shared PFAITAGEMIN As Double = 0.25
        '
        Public Shared MAXLHAUNCH As Double = 0.25
        Public Shared MINLHAUNCH As Double = 0.05
        Public Shared MAXDHAUNCH As Double = 1.2
        Public Shared MINDHAUNCH As Double = 0.25
        '
        Public Shared ETAMAX As Double = 1.2
        Public Shared ETAMIN As Double = 1.0
        '
        Public Shared GAMMAMAX As Double = 2.0
        Public Shared GAMMAMIN As Double = 1.0
        '
        Public Shared FHMAX As Double = 1000
        Public Shared FHMIN As Double = 50
        '
        Public Shared FV_APEX_GQ_MAX As Double = 1000
        Public Shared FV_APEX_GQ_MIN As Double = 50
        '
        Public Shared FV_APEX_Q_MAX As Double = 1000
        Public Shared FV_APEX_Q_MIN As Double = 50
        '
        Public Shared FV_FLOOR_GQ_MAX As Double = 1000
        Public Shared FV_FLOOR_GQ_MIN As Double = 50
        '
        Public Shared FV_FLOOR_Q_MAX As Double = 1000
        Public Shared FV_FLOOR_Q_MIN As Double = 50
        '
        Public Shared NBRESTRAINTSMIN As Integer = 1
        Public Shared NBRESTRAINTSMAX As Integer = 49
        '
        Public Shared NBSECTIONSMAX As Integer = 20
        Public Shared NBSECTIONSMIN As Integer = 2
        '
        Public Shared NBITERMAX As Integer = 1000
        Public Shared NBITERMIN As Integer = 100
        '
        Public Shared NBELEMENTSLTBMAX As Integer = 200
        Public Shared NBELEMENTSLTBMIN As Integer = 50
        '
        Public Shared TOLERANCEMAX As Double = 0.1
        Public Shared TOLERANCEMIN As Double = 0.0
        '
        Public Shared CONTINUITYFACTORMIN As Double = 0.2
        Public Shared CONTINUITYFACTORMAX As Double = 1.5
        '
        Public Shared D2NODESMIN As Double = 0.0
        Public Shared D2NODESMAX As Double = 0.1
        '
        Public Shared COLUMNLEVEL As Double = 2.0
        '
        Public Shared FYMAX As Double = 1000.0
        Public Shared FYMIN As Double = 100.0
        '
        Public Shared AGRMIN As Double = 0.1             ' acc sesimique
        Public Shared AGRMAX As Double = 10

        Public Shared AVGMIN As Double = 0.0
        Public Shared AVGMAX As Double = 1.0

        Public Shared XIMIN As Double = 0.0#
        Public Shared XIMAX As Double = 20.0#

        Public Shared QMIN As Double = 1.0
        Public Shared QMAX As Double = 1.5
        ''' <summary>
        ''' QMAX_ANF 2.0 is a second, wider upper bound beside QMAX 1.5, sharing the same QMIN 1.0.
        ''' </summary>
        Public Shared QMAX_ANF As Double = 2.0

        Public Shared NBMODESMIN As Integer = 1             'comportement sismique 
        Public Shared NBMODESMAX As Integer = 20

        Public Shared SMIN As Double = 0.0#
        Public Shared SMAX As Double = 10.0#
        Public Shared TMIN As Double = 0.0#
        Public Shared TMAX As Double = 10.0#
        Public Shared GAMMAIMIN As Double = 0.0#
        Public Shared GAMMAIMAX As Double = 2.0#
        Public Shared FREQMIN As Double = 0.2
        Public Shared FREQMAX As Double = 15.0
        '
        Public Shared NBELEMENTSMIN As Integer = 1          ' NBELEMENTSMIN 
        Public Shared NBELEMENTSMAX As Integer = 10        ' NBELEMENTSMAX 
        '
    End Class
    '
    '------------------ Definition des constantes ----------------------------------
    '
    Public Class Constants
        '
        Public Shared DHAUNCH As Double = 2.0                                      ' Hauteur de l'ame au niveau du gousset
        Public Shared LHAUNCH As Double = 0.15                                     ' Longueur du gousset
        Public Shared ROWHEIGH As Integer = 21                                   ' Resolution taille des grilles d'action
        Public Shared NBPAGESMAX As Integer = 200                                 ' Preservation de la limite de pages du RDC pour impression graphiques
        '
        Public Shared PSIVEC As Double = 0.8                                       ' facteur mu des vents en vent extreme
        Public Shared STIFFNESS_SPRING As Double = 1000000.0                       ' raideur ressort
        ''' <summary>
        ''' Members of Constants are Shared fields rather than Const, so they can be reassigned at
        ''' run time; a looser ZERO would change every comparison that reads it.
        ''' </summary>
        Public Shared ZERO As Double = 1 / 1000.0                                  ' Valeur consideree comme nulle
        Public Shared ALPHACROPMAX As Double = 1000
        ''' <summary>
        ''' Using 5.001 rather than 5 means an angle of exactly 5.0 still compares below the
        ''' threshold (5.0 &lt; 5.001), so that roof counts as flat.
        ''' </summary>
        Public Shared TOITUREPLATE As Double = 5.001                               ' Angle en dessous duquel le toit est considere comme plat
        '
    End Class
    '
    '------------------ Definition des types eléments ----------------------------------
    '
    Public Class FE
        '
        Public Shared nbNodesAlphaCr() As Integer = {10, 10, 8, 20, 10, 5}
        ''' <summary>
        ''' The three arrays are parallel, with six entries each and read at the same element-type
        ''' index. nbNodesModal is exactly twice nbNodesAlphaCr at every position: 10 to 20, 8 to
        ''' 16, 20 to 40, 5 to 10.
        ''' </summary>
        Public Shared nbNodesModal() As Integer = {20, 20, 16, 40, 20, 10}
        Public Shared nbNodesLocal() As Integer = {10, 10, 5, 10, 10, 5}
        '
    End Class
    '
    '------------------ Definition des constantes avec symboles --------------------------------
    '
    Public Class STRDEFAULTS
        ''' <summary>
        ''' Single Greek characters held as Const strings, so the compiler substitutes their values
        ''' directly into any code that uses them.
        ''' </summary>
        Public Const alpha As String = "α"
        Public Const beta As String = "β"
        Public Const gamma As String = "γ"
        Public Const delta As String = "δ"
        Public Const epsilon As String = "ε"
        Public Const xi As String = "ζ"
        Public Const eta As String = "η"
        Public Const theta As String = "θ"
        Public Const lambda As String = "λ"
        Public Const mui As String = "μ"
        Public Const nu As String = "ν"
        Public Const rho As String = "ρ"
        Public Const sigma As String = "σ"
        Public Const tau As String = "τ"
        Public Const phi As String = "φ"
        Public Const khi As String = "χ"
        Public Const psi As String = "ψ"
        Public Const omega As String = "ω"
        ''' <summary>
        ''' phi_M holds the alternate glyph U+03D5, a different character from phi (U+03C6), so the
        ''' two never compare equal.
        ''' </summary>
        Public Const phi_M As String = "ϕ"
        Public Const AEd As String = "AEd"
        Public Const SRSS As String = "SRSS"
        Public Const CQC As String = "CQC"
    End Class
    '
    '------------------ Definition type de cotation ----------------------------------
    '
    Public Enum enu_DirectionCotation
        '
        Vertical = 0
        ''' <summary>
        ''' The explicit values fix Vertical 0, Horizontal 1 and Oblique 2 regardless of member
        ''' order.
        ''' </summary>
        Horizontal = 1
        Oblique = 2
        '
    End Enum
    '
End Module
