' Declares the private enumerations of the calculation-note module. Each one is a closed set of
' named keys for one part of a note: the finite-element model, restraints, supports, haunches,
' sections, loads, modal analysis, forces, displacements, ULS and SLS checks, reactions, building
' data, load cases, common words, parameters, general headings and combinations. Because the enums
' are Private inside a Partial Module, only code in the parts of Mod_NoteCalcul can refer to them.
' No member has an explicit value, so in each enum the values count up from zero in declaration
' order. Names such as Title, No or ULSComb repeat across enums without clashing, because each use
' is qualified by its own enum.
Partial Module Mod_NoteCalcul

#Region "Enumérateurs"

    ''' <summary>
    ''' Values run from Title = 0 to nbSections = 19. Adding a member anywhere but the end shifts
    ''' every value after it, which matters to any code that stores or compares these values as
    ''' integers.
    ''' </summary>
    Private Enum enu_ModeleEF

        Title
        NodeNo
        ElementNo
        Coordinates
        ElementsPro
        No
        Element
        Node
        Origin
        Extreme
        Area
        Inertia
        Spring
        Rotation
        Fixed
        Continu
        Parameters
        nbIterMax
        Tolerance
        nbSections

    End Enum

    ''' <summary>
    ''' Restraints is 0 and Any is 13. enu_Loads also has members named Position, LeftEnd, SupFlange
    ''' and the other flange names, but those are separate members with values from their own enum.
    ''' </summary>
    Private Enum enu_Restraints

        Restraints
        IntermediateRes
        Restraint
        Intermediate
        ByDefault
        Position
        LeftEnd
        Restrained
        SupFlange
        InfFlange
        LeftFlange
        RightFlange
        BothFlanges
        Any

    End Enum

    Private Enum enu_Supports

        Title
        Supports
        Support
        Fixed
        Free
        Spring
        Stiffness
        Connexions
        Connexion
        Level

    End Enum

    Private Enum enu_Haunches

        Haunches
        Haunch
        Dh
        Lh
        Type1
        Type2
        ApexHaunches
        Span
        LeftLength

    End Enum

    Private Enum enu_Sections

        Title
        Plan
        Steel
        Properties
        Masses
        Mass
        TotalMasses
        Haunches
        Sections
        Grades
        Grade
        Curve
        Quality

    End Enum

    ''' <summary>
    ''' This is the longest enum after enu_ULS, running from Loads = 0 to SeeWind = 28. Its Any,
    ''' Position and flange members hold different numbers from the same-named members of
    ''' enu_Restraints.
    ''' </summary>
    Private Enum enu_Loads

        Loads
        LoadCase
        Weight
        NoWeight
        Any
        Concentrated
        Distributed
        Notation
        Description
        Permanent
        Position
        SupFlange
        InfFlange
        LeftFlange
        RightFlange
        Gravity
        System
        Globale
        Local
        Projected
        Active
        LeftEnd
        No
        NoConcentrated
        NoDistributed
        Snow
        Wind
        SeeSnow
        SeeWind

    End Enum

    Private Enum enu_Modal

        ModalAnalysis
        Combination
        ModeShape
        Period
        TotalMass
        ModalMass
        SpectrumA
        Mode
        nbModes
        TotalModalMass
        Frequency
        Accounting
        CumulMethod
        Horizontal
        Vertical

    End Enum

    ''' <summary>
    ''' enu_Forces, enu_Displacements and enu_Reactions all begin with the same run of names (Cas,
    ''' Elementary, ULSComb, SLSComb, under, Comb, ULS, SLS). Their values still differ, because
    ''' each enum has its own leading members, for example Cas = 1 in each but Node = 9 only in the
    ''' first two.
    ''' </summary>
    Private Enum enu_Forces

        Forces
        Cas
        Elementary
        ULSComb
        SLSComb
        under
        Comb
        ULS
        SLS
        Node
        Element
        Notations
        LB
        LE
        Maxi
        xLB
        withGI
        withoutGI

    End Enum

    Private Enum enu_Displacements

        Displacements
        Cas
        Elementary
        ULSComb
        SLSComb
        under
        Comb
        ULS
        SLS
        Node
        ColumnsDisplacement
        ApexDisplacement
        Span
        Column
        Note
        SpanLength
        LoadCase
        DeformedShape

    End Enum

    Private Enum enu_ULS

        Synthesis
        ResistanceSections
        GammaN
        GammaV
        GammaM
        GammaMN
        GammaMV
        GammaMNV
        CriticalSection
        InternalForces
        SectionClass
        Elasticity
        Satisfied
        NotSatisfied
        WebResistance
        NoVerification
        GammaVb
        GammaMNVb
        Verification
        ResistanceElements
        Gammaby
        Gammabz
        GammaLT
        GammabMN
        becauseof
        Lcry
        Lcrz
        lambda
        lambdar
        lambdar0
        BucklingCurve
        ImperfectionFactor
        Reductionfactor
        AxialForce
        Criterion
        BucklingResistance
        Segment
        Clause
        LTBcurve
        EffMoment
        MomentMax
        Factor
        CorrectionFactor
        ModifiedKhiLT
        LTBresistance
        NationalAnnex
        FactorF
        NoFactorF
        FactorKij
        Annex
        NcrTF
        Ncry
        Ncrz
        Factors
        Cmi0
        LambdaLT
        uniformmoment
        forcalculating
        Mcr
        EffectiveProperties
        Reductionfactors
        GeneralMethod
        LateralBuckling
        LTbuckling
        alpha_ultk
        alpha_crop
        Gammaop
        NotGeneralMethod
        ShearForce
        BendingMoment
        InstableStructure
        Instable
        Tension
        ''' <summary>
        ''' This ULSComb is a member of enu_ULS with its own ordinal, distinct from the ULSComb
        ''' members in enu_Forces, enu_Displacements, enu_Reactions and enu_CombinationsULS.
        ''' </summary>
        ULSComb
        NoElement
        Limitation
        Column
        StoreyHeight
        Drift

    End Enum

    Private Enum enu_SLS

        Synthesis
        HorizontalDisp
        VerticalDispGQ
        VerticalDispQ
        Satisfied
        NotSatisfied
        Criterion
        ColumnsDisplacement
        Column
        SLS
        Node
        ApexDisplacement
        Span
        Combination
        Floor

    End Enum

    Private Enum enu_Reactions
        Reactions
        ReactionsMax
        Support
        Cas
        Elementary
        ULSComb
        SLSComb
        under
        Comb
        ULS
        SLS

    End Enum

    Private Enum enu_Building

        Parameters
        TypeDimensions
        Architect
        Engineer
        Length
        Width
        HColumns
        Parapets
        Yes
        No
        Roof
        Thickness
        SurfMass
        GableCladdings
        LongpanCladdings
        nbSpans
        nbFrames
        Building3D
        Plan
        Position
        Continuity
        PortalFrame
        VersionProfiles
        VersionSteels

    End Enum

    Private Enum enu_LoadCases

        Title
        No
        Notation
        LoadCase
        Combined
        Permanent
        Wind
        Snow
        withacc
        without
        drift
        exceptionnal
        gableA
        gableZ
        longpan1
        longpanN
        Earthquake

    End Enum

    Private Enum enu_Mots


        Figure
        Tableau
        Suite
        Element
        Section
        Note
        Type
        Yes
        No
        PhysicalBar
        ULS
        SLS
        Notations
        Comb
        TableOfContents

    End Enum

    Private Enum enu_Parameters

        Parameters
        GammaG
        GammaM
        PsiWind
        PsiSnow
        Permanent
        Variable
        Favorable
        Unfavorable
        WithIn
        Without
        Instability
        Psi0
        Psi1
        Psi2
        Earthquake
        Zone
        agr
        GroundType
        SpectrumType
        ImportanceClass
        ImportanceFactor
        Damping
        DampingEta
        beta
        ag
        BehaviourFactor
        HSpectrumParam
        SoilFactor
        Periods
        HDesignSpectrum
        phi
        nbModes
        CumulMethod
        VSpectrumParam
        VDesignSpectrum
        Horizontal
        Vertical
        Neglected

    End Enum


    Private Enum enu_General

        Title
        User
        Company
        Project
        Building
        Comment
        File
        PortalFrame
        Results
        ULSVerification
        SLSVerification
        Creating
        Synthesis
        Seismic
        OutOfScope

    End Enum

    Private Enum enu_CombinationsULS

        ULSComb
        No
        LoadCase
        ULS
        NoCombination
        ULSGeneration
        Horizontal
        Vertical

    End Enum

    Private Enum enu_CombinationsSLS

        SLSComb
        No
        LoadCase
        SLS
        NoCombination
        SLSGeneration

    End Enum

#End Region


End Module

Module Mod_NoteCalculGeo

#Region "Déclaration des constantes"

    '---------------------------------------------------------------------------------------------------
    '                  1  -  CONSTANTES
    '---------------------------------------------------------------------------------------------------

    Private Const TABW1 As String = "\TW1"
    ''' <summary>
    ''' The TABW prefixes begin each line written in EditeGeo: TABW1 for the closing line, TABW2 for
    ''' ordinary lines and TABW3 for the indented category lines under the seismic heading.
    ''' </summary>
    Private Const TABW2 As String = "\TW2"
    Private Const TABW3 As String = "\TW3"


    ''' <summary>
    ''' TAB2 places a value after its label on plain label-and-value lines. Lines that show a
    ''' formula symbol use TABSY before the symbol and TABE before the value instead.
    ''' </summary>
    Private Const TAB1 As String = "\T30" 'Tabulation par default dans le texte
    Private Const TABSY As String = "\T55" 'Tabulation dans le symbole
    Private Const TABE As String = "\T58= \T60"
    Private Const TAB2 As String = "\T60" 'Tabulation pour les titres de chapitre

    Private Const SP As String = " "
#End Region

#Region "Déclaration des variables de module"

    ''' <summary>
    ''' Maps each thermal-zone label to its climatic severity coefficient. It is empty until
    ''' InitialiseDonnees fills it, and EditeGeo reads it by key.
    ''' </summary>
    Private kCoefRigueurClim As New Dictionary(Of String, Double)

    '---------------------------------------------------------------------------------------------------
    '                  2  -  VARIABLES de MODULE 
    '---------------------------------------------------------------------------------------------------
    '
    'Classification des batiments à risque normal suivant la zone et la catégorie de bâtiment
    'sollicites vis-à-vis des séismes
    'Valeurs de l'acceleration horizontale de calcul ag en m/s2
    'c: ancienne règle de construction parasismique PS92 suivant l'Arreté du 29 Mai 1997 JO du 21/08/97
    Private aN_PS92(2) As Double
 
#End Region

#Region "Initialisation de la zone, et coefficient de rigueur climatique"
    ''' <summary>
    ''' Only the four labels IA, IB, II and III set the array. Any other label leaves it at zeros.
    ''' Each category step adds 0.5 m/s², e.g. zone II gives 2.5, 3 and 3.5.
    ''' </summary>
    Private Sub InitialiseAccelerationPS92(ByVal Zone As String)
        ' Clearing first means an unmatched label yields zeros rather than the values left over
        ' from an earlier call. For example, a call with "II" followed by a call with "X" leaves
        ' 0, 0, 0.
        Array.Clear(aN_PS92, 0, aN_PS92.Length)
        Select Case Zone
            Case "IA"
                aN_PS92(0) = 1
                aN_PS92(1) = 1.5
                aN_PS92(2) = 2
            Case "IB"
                aN_PS92(0) = 1.5
                aN_PS92(1) = 2
                aN_PS92(2) = 2.5
            Case "II"
                aN_PS92(0) = 2.5
                aN_PS92(1) = 3
                aN_PS92(2) = 3.5
            Case "III"
                aN_PS92(0) = 3.5
                aN_PS92(1) = 4
                aN_PS92(2) = 4.5
        End Select
    End Sub

    ''' <summary>
    ''' The table is rebuilt on every note generation. Clear is required before the Add calls,
    ''' because Dictionary.Add throws ArgumentException on a key that is already present. Keys use
    ''' the default comparer, so "h2b" would not match "H2b".
    ''' </summary>
    Private Sub InitialiseDonnees()
        kCoefRigueurClim.Clear()
        kCoefRigueurClim.Add("H1a", 1.3)
        kCoefRigueurClim.Add("H1b", 1.3)
        kCoefRigueurClim.Add("H1c", 1.2)
        kCoefRigueurClim.Add("H2a", 1.1)
        kCoefRigueurClim.Add("H2b", 1)
        kCoefRigueurClim.Add("H2c", 0.9)
        kCoefRigueurClim.Add("H2d", 0.9)
        kCoefRigueurClim.Add("H3", 0.8)
    End Sub
#End Region

#Region "Générations des Notes de calcul"
    ''' <summary>
    ''' The order matters: the note is cleared, the headers are set, the coefficient table is
    ''' filled, the information rows are written, and only then does EditeGeo run. EditeGeo reads
    ''' kCoefRigueurClim, so calling it before InitialiseDonnees would leave that lookup with no
    ''' keys.
    ''' </summary>
    Public Sub GenereNdCGeo(ByVal IDept As Integer, ByVal iCanton As Integer)

        'Initialisation de l'objet note
        'Générartion des informations principales de la note
        MyNote.Clear()
        'Remplissage du titre général
        If MyBatiment.InfoSociete.Trim = "" Then
            ' A company field that is blank or only whitespace is treated as absent, so the main
            ' header is the user text alone. Otherwise it becomes company, " - ", then user.
            MyNote.EntetePrincipal = MyBatiment.InfoUtilisateur
        Else
            MyNote.EntetePrincipal = MyBatiment.InfoSociete & " - " & MyBatiment.InfoUtilisateur
        End If
        'Remplissage du titre secondaire
        If MyBatiment.InfoProjet.Trim = "" Then
            ' The secondary header follows the same rule: with a blank project it is the building
            ' ID alone, otherwise "project - building ID".
            MyNote.EnteteSecond = MyBatiment.InfoBatimentID
        Else
            MyNote.EnteteSecond = MyBatiment.InfoProjet & " - " & MyBatiment.InfoBatimentID
        End If
        InitialiseDonnees()

        'Remplissage des lignes du tableau des informations (2 colonnes x 6 lignes)
        MyNote.EtiquetteLigne(0, 1) = MyBatiment.InfoUtilisateur
        ' Column 1 of rows 0 to 5 receives the raw fields. Unlike the headers, empty values are
        ' written as they are.
        MyNote.EtiquetteLigne(1, 1) = MyBatiment.InfoSociete
        MyNote.EtiquetteLigne(2, 1) = MyBatiment.InfoProjet
        MyNote.EtiquetteLigne(3, 1) = MyBatiment.InfoBatimentID
        MyNote.EtiquetteLigne(4, 1) = MyBatiment.InfoCommentaire
        MyNote.EtiquetteLigne(5, 1) = MyBatiment.FileName
        MyNote.lPageGarde = False
   
        'Génération de la note de calcul proprement dite
        EditeGeo(IDept, iCanton)
    End Sub

    ''' <summary>
    ''' Reads one record, Departements(iDept).Cantons(iCanton), and writes its sections in a fixed
    ''' order: location, snow, wind, thermal and seismic, then a closing line. Both indices must be
    ''' valid for their collections, since every line indexes them directly.
    ''' </summary>
    Private Sub EditeGeo(ByVal iDept As Integer, ByVal iCanton As Integer)


        SautePageNdC()
        AddTitreNdC(1, "Localisation")
        ' a, b and c start at zero and are only read after ParametresCoefDirFNA is called with
        ' them.
        Dim a, b, c As Double
        Dim neige As Cls_Neige
        Dim vent As Cls_Vent
        AddLigneNDC(TABW2 & "Département : " & TAB2 & Departements(iDept).Label & " (" & Departements(iDept).Id & ")")
        AddLigneNDC(TABW2 & "Canton : " & TAB2 & Departements(iDept).Cantons(iCanton).Label)
        SauteLigneNdC()
        AddTitreNdC(1, "Informations règlementaires")
        'Partie neige
        AddTitreNdC(2, "Neige")
        neige = New Cls_Neige(True)
        ' The region is assigned before either ValeurCaracteristique or
        ' PriseEnCompteChutteExceptionnelle is read below. The printed zone text comes from the
        ' canton record rather than from the object.
        neige.RegionNeige = Departements(iDept).Cantons(iCanton).RegionNeige
        AddLigneNDC(TABW2 & "Zone Neige : " & TAB2 & Departements(iDept).Cantons(iCanton).RegionNeige)
        AddLigneNDC(TABW2 & "Valeur caractéristique charge de neige au sol :" & TABSY & "S" & "\-k" & "\= " & TABE & GetStringInUnit(neige.ValeurCaracteristique, enu_TypeVariable.SansDimension, 3, 3, False) & " N/m")
        ' When the flag is set, a second value line for exceptional snow is added. Otherwise a
        ' fixed sentence takes its place, so the section always ends with exactly one line about
        ' exceptional snow before the reference.
        If neige.PriseEnCompteChutteExceptionnelle Then
            AddLigneNDC(TABW2 & "Valeur de calcul charge de neige exceptionnelle :" & TABSY & "S" & "\-Ad" & "\= " & TABE & GetStringInUnit(neige.ValeurExceptionnelle, enu_TypeVariable.SansDimension, 3, 3, False) & " N/m")
        Else
            AddLigneNDC(TABW2 & "Pas de neige exceptionnelle à considérer")
        End If
        AddLigneNDC(TABW2 & "\IRéférence : NF EN 1991-1-3/NA (P06-113-1/NA)" & "\i")
        SauteLigneNdC()
        'Partie Vent 
        AddTitreNdC(2, "Vent")
        vent = New Cls_Vent(True)
        ' Both the region and the direction zone are set from the canton's labels before
        ' VitesseBase and ParametresCoefDirFNA are read from the object.
        vent.DefineRegionFromLabel(Departements(iDept).Cantons(iCanton).RegionVent)
        vent.DefineZoneCDirFromLabel(Departements(iDept).Cantons(iCanton).ZoneDirection)
        AddLigneNDC(TABW2 & "Zone Vent : " & TAB2 & Departements(iDept).Cantons(iCanton).RegionVent)
        AddLigneNDC(TABW2 & "Vitesse de référence : " & TABSY & "v" & "\-b,0" & "\=" & TABE & GetStringInUnit(vent.VitesseBase, enu_TypeVariable.SansDimension, 3, 0, False) & " m/s")
        SauteLigneNdC()
        AddLigneNDC(TABW2 & "Zone pour le coefficient de direction :" & TAB2 & Departements(iDept).Cantons(iCanton).ZoneDirection)
        ' The arguments go in as b, a, c. The next line prints b as the lower bound of the angular
        ' interval, a as the upper bound and c as the coefficient.
        vent.ParametresCoefDirFNA(b, a, c)
        AddLigneNDC(TABW2 & "Pour un secteur angulaire dans l'intervalle " & "[" & GetStringInUnit(b, enu_TypeVariable.SansDimension, 3, 0, False) & "°" & "-" & GetStringInUnit(a, enu_TypeVariable.SansDimension, 3, 0, False) & "°" & "]" & TABSY & "c" & "\-dir" & "\= " & TABE & GetStringInUnit(c, enu_TypeVariable.SansDimension, 1, 1, False))
        AddLigneNDC(TABW2 & "\IRéférence : NF EN 1991-1-4/NA (P06-114-1/NA)" & "\i")
        SauteLigneNdC()
        'Partie thermique
        AddTitreNdC(2, "Thermique")
        AddLigneNDC(TABW2 & "Zone Thermique : " & TAB2 & Departements(iDept).Cantons(iCanton).ZoneRT2005)
        ' The zone label must be one of the eight keys loaded by InitialiseDonnees, because
        ' Dictionary.Item throws KeyNotFoundException for any other label. For example, "H2b"
        ' prints a coefficient of 1 and "H3" prints 0.8.
        AddLigneNDC(TABW2 & "Coefficient de rigueur climatique : " & TABSY & "k" & "\-RT2005" & "\=" & TABE & GetStringInUnit(kCoefRigueurClim.Item(Departements(iDept).Cantons(iCanton).ZoneRT2005), enu_TypeVariable.SansDimension, 3, 1, False))
        AddLigneNDC(TABW2 & "\IRéférence : RT2005 à compléter" & "\i")
        SauteLigneNdC()
        'Partie risque sismique
        AddTitreNdC(2, "Zonage sismique")
        AddLigneNDC(TABW2 & "Zone sismique : " & TAB2 & Departements(iDept).Cantons(iCanton).RegionSeismePS92)
        ' This must run before the three category lines, since they read aN_PS92 directly. Index 0
        ' is printed for category B, 1 for C and 2 for D, so zone "IB" prints 1.5, 2 and 2.5, and
        ' an unknown zone prints 0 for all three.
        InitialiseAccelerationPS92(Departements(iDept).Cantons(iCanton).RegionSeismePS92)
        AddLigneNDC(TABW2 & "Accélérations nominales en fonction de la catégorie de bâtiment : ")
        AddLigneNDC(TABW3 & "Catégorie B : " & TABSY & "a" & "\-N" & "\=" & TABE & GetStringInUnit(aN_PS92(0), enu_TypeVariable.SansDimension, 3, 1, False) & " m/s" & "\+2" & "\=")
        AddLigneNDC(TABW3 & "Catégorie C : " & TABSY & "a" & "\-N" & "\=" & TABE & GetStringInUnit(aN_PS92(1), enu_TypeVariable.SansDimension, 3, 1, False) & " m/s" & "\+2" & "\=")
        AddLigneNDC(TABW3 & "Catégorie D : " & TABSY & "a" & "\-N" & "\=" & TABE & GetStringInUnit(aN_PS92(2), enu_TypeVariable.SansDimension, 3, 1, False) & " m/s" & "\+2" & "\=")

        ' The reference text is split over two lines, each opened and closed with its own markers,
        ' so that the styling does not carry over into the next line.
        AddLigneNDC(TABW2 & "\IRéférence : Arrêté du 29 mai 1997 relatif à la classification et aux règles de construction parasismique " & "\i")
        AddLigneNDC(TABW2 & "\Iapplicables aux bâtiments de la catégorie dite à risque normale" & "\i")

        ' The two blank lines separate the seismic section from the closing line, which uses the
        ' outermost TABW1 prefix.
        SauteLigneNdC()
        SauteLigneNdC()
        AddLigneNDC(TABW1 & "\GLe ELNEVIK est le partenaire de vos projets en construction métallique" & "\g")
    End Sub

#End Region


End Module
