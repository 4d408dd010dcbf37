Imports System
Imports System.Math

#Region "STRUCTURES"
Public Structure strucPlage
    Dim Ep As Double
    Dim Fy As Double
    Dim Fu As Double
End Structure

Public Structure PointD
    Dim X As Double
    Dim Y As Double
End Structure

Public Structure struc_ZoneDepartements
    Dim Type As Enu_ZoneDpts
    Dim NbZones As Integer
    ''' <summary>
    ''' Contours and Labels are arrays and start as Nothing. Each Contours slot holds its own
    ''' List, which must also be created. NbZones is a separate field and is not tied to the
    ''' array lengths.
    ''' </summary>
    Dim Contours() As List(Of struc_PointG)
    Dim Labels() As String
End Structure
Public Structure struc_Ouverture
    Dim PosXY As Double
    Dim PosZ As Double
    Dim Largeur As Double
    Dim Hauteur As Double
End Structure
''' <summary>
''' Every factor in a new instance holds 0. The partial factors and the psi values must be
''' assigned before any check uses them.
''' </summary>
Public Structure struc_Parameters
    'Parametres Pour les States Limites Ultimes (ELU)
    Dim GammaGSup As Double
    Dim GammaGInf As Double
    Dim GammaQ As Double
    Dim GammaM0 As Double
    Dim GammaM1 As Double
    Dim Eta As Double
    Dim Standard As enu_Reglements
    Dim lULSCombinations As Boolean
    Dim lSLSCombinations As Boolean


    Dim PlasticMoment As enu_PlasticMoment
    Dim LTBuckling As enu_LTBuckling
    Dim FactorsKij As enu_FactorsKij
    'Verification de la flexibilite du traverses
    Dim lFactorF As Boolean 'si True flexibility factor F can be used as explained in Annex F to check the serviceability limit states
    ''' <summary>
    ''' Fh and the four Fv limits are integers, so they cannot hold fractional values.
    ''' </summary>
    Dim Fh As Integer
    Dim Fv_apex_GQ As Integer
    Dim Fv_apex_Q As Integer
    Dim Fv_floor_GQ As Integer
    Dim Fv_floor_Q As Integer


    'Action de la neige
    Dim SnowPsi0_inf1000 As Double
    Dim SnowPsi1_inf1000 As Double
    Dim SnowPsi2_inf1000 As Double
    Dim Snowphi_inf1000 As Double


    Dim SnowPsi0_sup1000 As Double
    Dim SnowPsi1_sup1000 As Double
    Dim SnowPsi2_sup1000 As Double
    Dim Snowphi_sup1000 As Double

    'Action du Vent
    Dim WindPsi0 As Double
    Dim WindPsi1 As Double
    Dim WindPsi2 As Double
    Dim Windphi As Double


    'Parametres du Modele
    Dim dmin2nodes As Double

    Dim nbSections As Integer
    Dim nbIterMax As Integer
    Dim tolerance2D As Double

    'Portique
    Dim nbElements As Integer
    Dim nbElementsLTB As Integer
    Dim toleranceLTB As Double


End Structure

''' <summary>
''' Orientation defaults to Normale, the zero member of enu_OrientationChargesL.
''' </summary>
Public Structure struc_ChargeRepartie
    Dim q1 As Double
    Dim q2 As Double
    Dim Pos1 As Double
    Dim Pos2 As Double
    Dim Orientation As enu_OrientationChargesL
End Structure

Public Structure struc_ChargeRepartieToiture
    Dim iVersant As Integer
    ''' <summary>
    ''' Charges is Nothing until a List is created. Copying the structure copies only the
    ''' reference, so both copies share one list.
    ''' </summary>
    Dim Charges As List(Of struc_ChargeRepartie)
End Structure

Public Structure struc_Region
    Dim Label As String
    ''' <summary>
    ''' Liste is Nothing until created. Copies of the structure share the same list.
    ''' </summary>
    Dim Liste As List(Of String)
End Structure
Public Structure struc_OuverturesParoi
    Dim lDetail As Boolean
    Dim AireGlobal As Double
    ''' <summary>
    ''' Ouvertures is Nothing until created. Copies of the structure share the same list.
    ''' </summary>
    Dim Ouvertures As List(Of struc_Ouverture)
End Structure
' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'Contours des Departements et zones de Vent ou Neige: Carte de France
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
Public Structure struc_Vent
    ''' <summary>
    ''' French National Annex Cartography
    ''' </summary>
    ''' <remarks></remarks>
    Dim RegionFrenchNA As enu_RegionVentFrenchNA
    ''' <summary>
    ''' Basic wind velocity in meters/second
    ''' </summary>
    ''' <remarks></remarks>
    Dim VitesseBase As Double
    ''' <summary>
    ''' Seasonal coefficient 
    ''' </summary>
    ''' <remarks></remarks>
    Dim CoefSeason As Double
    ''' <summary>
    ''' Directional Coefficient 
    ''' </summary>
    ''' <remarks></remarks>
    Dim CoefDir() As Double
    ''' <summary>
    ''' Angle entre l'axe x portique et l'axe x Batiment
    ''' </summary>
    ''' <remarks></remarks>
    Dim OrientationBat As Double
    ''' <summary>
    ''' ZoneCoefDir defaults to Zone1, value 0. CoefDir, CategorieTerrain, C0_Orography and
    ''' CoefTurbulence are arrays that start as Nothing, and a copy of the structure shares
    ''' them.
    ''' </summary>
    Dim ZoneCoefDir As enu_ZoneCoefDirFrenchNA
    ''' <summary>
    ''' 1ere condition:OrientationBat=OrientationPortique+j*90 degres
    ''' 2eme condition:OrientationBat=OrientationPortique+j*90+180 degres
    ''' </summary>
    ''' <remarks></remarks>
    Dim CategorieTerrain() As Integer
    ''' <summary>
    ''' 1er Indice: sens x global
    ''' 2eme Indice: sens z global
    ''' </summary>
    ''' <remarks></remarks>
    Dim C0_Orography() As Double
    ''' <summary>
    ''' 1er Indice: Zone E et D
    ''' 2eme Indice: Zone A,B,C
    ''' </summary>
    ''' <remarks></remarks>
    Dim CoefTurbulence() As Double
    ''' <summary>
    ''' Redaction du lack of correlation ?
    ''' </summary>
    ''' <remarks></remarks>
    Dim lRedLackCorrelation As Boolean

End Structure

Public Structure struc_ZoneLimite
    Dim Lgauche As Double
    Dim Ldroite As Double
End Structure

Public Structure struc_ZoneAcrotere
    Dim Label As String
    Dim Largeur As Double
    Dim CpeNet As Double
End Structure
Public Structure struc_ZoneToitureVent
    Dim Label As String
    ''' <summary>
    ''' 10m2 vertical coefficient associate with area par rapport au cadre
    ''' </summary>
    ''' <remarks></remarks>
    Dim Cpe10 As List(Of Double)
    ''' <summary>
    ''' 1m2 vertical coefficient associate with area par rapport au cadre
    ''' </summary>
    ''' <remarks></remarks>
    Dim Cpe1 As List(Of Double)
    ''' <summary>
    ''' Longueur suivant le direction du versant
    ''' </summary>
    ''' <remarks></remarks>
    Dim Longueur As Double
    ''' <summary>
    ''' Largeur suivant le cadre
    ''' </summary>
    ''' <remarks></remarks>
    Dim Largeur As Double
    ''' <summary>
    ''' Coordonnes du point Ox
    ''' Rapport couvrant avec les cadres
    ''' </summary>
    ''' <remarks></remarks>
    Dim xo As Double
    ''' <summary>
    ''' Coordonnes du point Oy
    ''' Rapport couvrant avec les axes x
    ''' </summary>
    ''' <remarks></remarks>
    Dim yo As Double
    ''' <summary>
    ''' Cpe10 and Cpe1 are Lists that start as Nothing. A copy of this structure shares those
    ''' lists.
    ''' </summary>
    Dim IndVersant As Integer
    Dim AlphaVersant As Double
End Structure
Public Structure struc_ZoneMurVent
    Dim Label As String
    Dim Largeur As Double ' local z
    Dim Cpe10 As Double
    Dim Cpe1 As Double
    'parametres pour la definition des zones de parois
End Structure
#End Region

#Region "ENUMERATIONS"
Public Enum enu_PlasticMoment
    Exact
    Simplified
End Enum

''' <summary>
''' Members start at 1, so a field left at its default holds 0, which matches no member.
''' </summary>
Public Enum enu_TypeSpectre
    Type1 = 1
    Type2 = 2
End Enum

''' <summary>
''' Members start at 1, so a default value of 0 matches no zone.
''' </summary>
Public Enum enu_ZoneSeismicite
    Zone1 = 1
    Zone2 = 2
    Zone3 = 3
    Zone4 = 4
    Zone5 = 5
End Enum

''' <summary>
''' Members start at 1, so a default value of 0 matches no class.
''' </summary>
Public Enum enu_ClasseImportance
    I = 1
    II = 2
    III = 3
    IV = 4
End Enum

Public Enum enu_TypedeSol
    A
    B
    C
    D
    E
End Enum
Public Enum enu_ElementEnTravee
    Aucun
    PoutrePlancher
    PoteauFaitage
End Enum

Public Enum enu_TypeMaintien
    SemelleSup
    SemelleInf
    DeuxSemelles
End Enum

Public Enum enu_LimitationDrift
    a_0_005
    b_0_0075
    c_0_010
End Enum

Public Enum enu_Reglements
    Eurocode
    EurocodeANFrance
End Enum


Public Enum enu_FactorsKij
    AnnexA
    AnnexB
End Enum
Public Enum enu_LTBuckling
    Clause6322
    Clause6323
End Enum

'versions
Public Enum enu_VERSIONS
    v100
    v101
    v102
    v110
    v111
    v120
    v121
    v122
    v123
    v124
    v130
    v131
    v132
    v133
    v134
    v135
    v136
End Enum
''' <summary>
''' Sans is 0, so a value that is never set means no imperfection.
''' </summary>
Public Enum Enu_TypeImperfections
    Sans
    PlusPhi
    MoinsPhi
End Enum
Public Enum Enu_TypeNoteCalcul
    ''' <summary>
    ''' Note générale pour PortalFrame
    ''' </summary>
    ''' <remarks></remarks>
    Generale
    ''' <summary>
    '''Note de Vent Pressions et Succions calculées
    ''' </summary>
    ''' <remarks></remarks>
    Vent
    ''' <summary>
    '''Note de Neige Pressions et Succions calculées
    ''' </summary>
    ''' <remarks></remarks>
    Neige
    ''' <summary>
    '''Note des Effects Gravitaire Pressions et Succions calculées
    ''' </summary>
    ''' <remarks></remarks>
    InfoGeo
End Enum

Public Enum enu_TypeElement
    Poteau
    Poutre
    PoteauFaitage
    PoutrePlancher
    Acrotere
End Enum

Public Enum enu_TypeAssemblage
    Encastre
    Ressort
    Articule
End Enum

Public Enum enu_TypeJarret
    AvecSemelleFilante
    SansSemelleFilante
End Enum
''' <summary>
''' PlusQue3 is declared last with value 3, after PlusQue5 at 2. Ordering by value therefore
''' does not follow slope.
''' </summary>
Public Enum Enu_PenteEcoulementEau
    MoinsQue3
    Entre3Et5
    PlusQue5
    PlusQue3
End Enum

Public Enum enu_SurfaceVent
    SurfaceSousVent
    SurfaceAuVent
    SurfaceContournement
End Enum

''' <summary>
''' file extensions
''' </summary>
''' <remarks></remarks>
Public Enum enu_FileExtensions
    FichierPortal
    NoteCalculTXT
    ResultatsEF
    PEPMicro
    BatchSynthese
End Enum

''' <summary>
''' None is 0 and the default.
''' </summary>
Public Enum Enu_TypeCombinaison
    None 'Combinaison Aucune
    ELU 'Combinaisons Ultimes
    ELS 'Combinaisons Services
End Enum

Public Enum Enu_TypeG
    Gsup
    Ginf
    G
End Enum

Public Enum enu_CumulMethod
    SRSS
    CQC
End Enum

Public Enum enu_ModeExecution
    Normal
    BatchSynthese
    BatchDetaille
End Enum

Public Enum Enum_NiveauDetailNDC
    Synthese
    Intermediaire
    Detaillee
    Personalisee
End Enum

Public Enum enu_TypeOfProfile
    Rolled
    Welded_Catalogue
    Welded_Dimensions
End Enum

Public Enum enu_TypeOfDimensions
    Architect
    Engineer
End Enum

Public Enum Enu_ConfigurationCPe
    Maxi
    Mini
End Enum

Public Enum Enu_CritereELS
    None
    wmax
    w3max
End Enum

''' <summary>
''' None is 0 and Max is 1. N to MNVb hold 2 to 9 here but 0 to 7 in Enu_CritereSection. bz to
''' bMN2 hold 11 to 14 here but 0 to 3 in Enu_CritereBarre. Convert between these enums by name,
''' not by integer.
''' </summary>
Public Enum Enu_CritereELU
    None
    Max
    N
    V
    M
    MN
    MV
    MNV
    Vb
    MNVb
    by
    bz
    LT
    bMN1
    bMN2
    op
End Enum

Public Enum Enu_CritereSection
    N
    V
    M
    MN
    MV
    MNV
    Vb
    MNVb
End Enum

Public Enum Enu_Distributeur
    PriroNor
    ELNEVIK
End Enum

''' <summary>
''' Neige is the zero member, so an unset value means Neige, not Rien.
''' </summary>
Public Enum Enu_Remplissage
    Neige
    Rien
    Region
    Thermique
    Vent
    VentCDir
    VentCSaison
    PS92
End Enum

''' <summary>
''' User is 0 and the default case type.
''' </summary>
Public Enum Enu_TypeCasCharges
    User
    Neige
    NeigeAccidentelle
    Vent
    Seisme
End Enum

Public Enum Enu_ZoneDpts
    ZoneVent
    ZoneNeige
    ZonePS92
End Enum

Public Enum VerticalAlignement
    Bottom
    Middle
    Top
End Enum

Public Enum enu_AffichageNDC
    ElementParElement
    CritereParCritere
End Enum

Public Enum enu_Composants
    None
    dx_N
    dy_T
    rz_M
End Enum

Public Enum enu_NormeAcier
    EN10025_2
    EN1993_1_1
End Enum

''' <summary>
''' S235 is 0, so it is the default grade.
''' </summary>
Public Enum enu_NuanceAcier
    S235
    S275
    S355
    S460
End Enum

Public Enum enu_OrientationChargesL
    Normale
    Projetee
    Verticale
End Enum

''' <summary>
''' Region_1 holds value 0 and Region_4 holds 3. The four overseas entries hold 4 to 7.
''' </summary>
Public Enum enu_RegionVentFrenchNA
    Region_1
    Region_2
    Region_3
    Region_4
    Guadeloupe
    Guyane
    Martinique
    Réunion
End Enum

Public Enum enu_Seisme_ANF_Classe4
    PasVerfification
    Satisfaisant
    NonSatifsaisant
End Enum

''' <summary>
''' Non is 0 and the default.
''' </summary>
Public Enum enu_TypeAccidentel
    Non
    Neige
    Seisme
End Enum

''' <summary>
''' pasSEIME is 0 and the default. The six combination members hold 1 to 6.
''' </summary>
Public Enum enu_TypeCombSEISME
    pasSEIME
    plusEx
    moinsEx
    plusEx_plus03Ez
    plusEx_moins03Ez
    moinsEx_plus03Ez
    moinsEx_moins03Ez
End Enum

Public Enum enu_TypeVariable
    Longueur
    Dimension
    Force
    Moment
    MasseSurfacique
    RigiditeRessort
    SansDimension
    Millimetres
    Frequence
    ChargeSurfacique
    ChargeLineique
    Surface
End Enum

''' <summary>
''' Zone1 here holds 0, unlike enu_ZoneSeismicite, where Zone1 holds 1.
''' </summary>
Public Enum enu_ZoneCoefDirFrenchNA
    Zone1
    Zone2
    Zone3
End Enum

#End Region
