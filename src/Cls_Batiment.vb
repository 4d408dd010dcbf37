' Models a whole portal-frame building: its overall dimensions, cladding thicknesses and surface
' masses, load settings (wind, snow, seismic), openings per wall, a section catalogue and the
' frames placed along its length. The default constructor sets default dimensions and then builds,
' in order, the RDM parameters, snow, openings, frames and wind. Parameters must be filled first
' because the snow, wind and frame set-up read it. Read-only properties and functions derive
' masses, roof area, gable heights and gable areas, mostly from frame 0's columns, beams and ridge
' data. The Modification_ routines move frames, outer columns and haunches after a dimension
' change, with a different rule in Architect mode and in the other dimension mode.
Option Strict Off
Option Explicit On

Imports Elnevik_Analys2D_PTP
Imports Elnevik_Analys2D_PTP.MDDLBuilder

Partial Public Class Cls_Batiment
    Public BatimentName As String

    Public Version As Double
    Public InfoSociete As String
    Public InfoUtilisateur As String
    Public InfoBatimentID As String
    Public InfoCommentaire As String
    Public InfoProjet As String

    ''' <summary>
    ''' In Architect mode the end frames and outer columns are set in from the walls by the wall
    ''' thickness plus half a section size; in the other mode they sit on 0 and on Longueur or
    ''' Largeur.
    ''' </summary>
    Public TypeDeDimensions As enu_TypeOfDimensions
    'Longueur et largeur du batiment
    Public Longueur As Double
    Public Largeur As Double
    'Hauteur des poteaux
    Public HPoteaux As Double
    'Presence d'un acrotere et, le cas echeant, hauteur de l'acrotere
    Public lAcrotere As Boolean = True
    ''' <summary>
    ''' Counted in heights, masses and areas only while lAcrotere is True.
    ''' </summary>
    Public HAcrotere As Double
    'Portique dans la longueur du batiment
    Public PortiqueGeneral As Cls_Portique
    'Nombre de portiques
    Public nbPortiques As Integer

    'Epaisseur du long pan
    Public EpLongpan As Double
    'Masse surfacique du longpan
    Public MSurfLongpan As Double

    ''' <summary>
    ''' One entry per frame, read by index from 0 to nbPortiques - 1, so the list must hold at least
    ''' nbPortiques items; frame 0 serves as the reference geometry for roof area and gable
    ''' calculations.
    ''' </summary>
    Public Portiques As New List(Of Cls_Portique)

    ''' <summary>
    ''' Used only in Architect mode, to set the end frames in from each end of the building.
    ''' </summary>
    Public EpPignon As Double

    Public EpToiture As Double
    'Masse superficielle de la toiture
    Public MSurfToiture As Double
    ''' <summary>
    ''' Each frame has nbTravees + 1 columns, indexed 0 to nbTravees; column nbTravees is the last
    ''' outer column.
    ''' </summary>
    Public nbTravees As Integer
    'Parametres RDM
    Public Parameters As struc_Parameters
    'Parametres vent
    Public VentN As Cls_Vent
    'Parametres neige
    Public Neige As Cls_Neige
    'Ouvertures
    Public Ouvertures(3) As struc_OuverturesParoi
    'Catalogue des profils
    Public CataloguePRSDimensions As New Generic.Dictionary(Of String, cls_Section)

    'Nom du fichier du projet
    Public FileName As String

    ''' <summary>
    ''' Built by the field initialiser; the copy constructor replaces it with a new Cls_Seisme made
    ''' from the source.
    ''' </summary>
    Public Seisme As New Cls_Seisme

    ''' <summary>
    ''' True only when the default constructor finishes without an exception; the copy constructor
    ''' carries over the source value.
    ''' </summary>
    Public IsNewBatiment As Boolean
    ''' <summary>
    ''' Set to True by any True assignment through the Modified indexer, and recomputed from all
    ''' frame flags on a False assignment.
    ''' </summary>
    Public IsModified As Boolean

    ''' <summary>
    ''' Any exception raised during set-up is caught and shown in a message box, so the object can
    ''' be left only partly initialised.
    ''' </summary>
    Public Sub New()
        Try
            ' The name is suffixed with the current value of nbNewFiles.
            BatimentName = "PortalPlus" & CStr(nbNewFiles)
            TypeDeDimensions = enu_TypeOfDimensions.Architect
            Longueur = 50.2
            nbPortiques = 6
            lAcrotere = True
            HAcrotere = 2
            nbTravees = 2
            ' Width follows from the bay count, e.g. 2 bays × 15 = 30.
            Largeur = nbTravees * 15
            HPoteaux = 7
            EpToiture = 0.2
            MSurfToiture = 50
            EpPignon = 0.2
            EpLongpan = 0.2
            MSurfLongpan = 20
            InfoBatimentID = String.Empty
            InfoCommentaire = String.Empty
            InfoProjet = String.Empty
            InfoSociete = String.Empty
            InfoUtilisateur = String.Empty
            ' Must run before the snow, wind and frame set-up: InitialiseNeige and InitialiseVent
            ' read Parameters.Standard, and InitialisePortiques passes Parameters to each frame.
            InitialiseParameters()
            InitialiseNeige()
            InitialiseOuvertures()
            ' Frames are built from Longueur, Largeur, HPoteaux, EpLongpan and the parapet values
            ' set above, so those must already hold their defaults.
            InitialisePortiques()
            InitialiseVent()
            IsNewBatiment = True
            IsModified = False
        Catch ex As Exception
            MessageBox.Show("Erreur dans l'initialisation de Batiment")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new building from another one: scalars are copied, and frames, wind, snow, seismic
    ''' data and catalogue sections are rebuilt as new objects from the source's values.
    ''' </summary>
    Public Sub New(ByVal MyBuilding As Cls_Batiment)
        BatimentName = MyBuilding.BatimentName
        InfoSociete = MyBuilding.InfoSociete
        InfoUtilisateur = MyBuilding.InfoUtilisateur
        InfoBatimentID = MyBuilding.InfoBatimentID
        InfoCommentaire = MyBuilding.InfoCommentaire
        InfoProjet = MyBuilding.InfoProjet
        TypeDeDimensions = MyBuilding.TypeDeDimensions
        Longueur = MyBuilding.Longueur
        Largeur = MyBuilding.Largeur
        HPoteaux = MyBuilding.HPoteaux
        lAcrotere = MyBuilding.lAcrotere
        HAcrotere = MyBuilding.HAcrotere
        EpLongpan = MyBuilding.EpLongpan
        MSurfLongpan = MyBuilding.MSurfLongpan
        EpPignon = MyBuilding.EpPignon
        EpToiture = MyBuilding.EpToiture
        MSurfToiture = MyBuilding.MSurfToiture
        ' The template frame is rebuilt with False as the last argument, while the real frames
        ' below pass their own lCalculated flag.
        PortiqueGeneral = New Cls_Portique(MyBuilding, MyBuilding.PortiqueGeneral, False)
        nbTravees = MyBuilding.nbTravees
        nbPortiques = MyBuilding.nbPortiques

        Portiques.Clear()
        ' Exactly nbPortiques frames are copied, so the source list must hold at least that many.
        For iPortique As Integer = 0 To MyBuilding.nbPortiques - 1
            Portiques.Add(New Cls_Portique(MyBuilding, MyBuilding.Portiques(iPortique), MyBuilding.Portiques(iPortique).lCalculated))
        Next

        ' Run only after every frame is in the list, because LongueurApplicationMSurf reads the
        ' positions of the neighbouring frames on both sides.
        For iPortique As Integer = 0 To MyBuilding.nbPortiques - 1
            Portiques(iPortique).MAJMassesSurf(MSurfLongpan, MSurfToiture, lAcrotere, LongueurApplicationMSurf(iPortique))
        Next

        FileName = MyBuilding.FileName
        Parameters = MyBuilding.Parameters

        ' Wind and snow objects are created with the source's French-annex flag first, then
        ' TransfertFrom brings over the source's values.
        VentN = New Cls_Vent(MyBuilding.Parameters.Standard = enu_Reglements.EurocodeANFrance)
        VentN.TransfertFrom(MyBuilding.VentN)
        Neige = New Cls_Neige(MyBuilding.Parameters.Standard = enu_Reglements.EurocodeANFrance)
        Neige.TransfertFrom(MyBuilding.Neige)
        Seisme = New Cls_Seisme(MyBuilding.Seisme)

        For iOuv As Integer = 0 To 3
            Ouvertures(iOuv) = MyBuilding.Ouvertures(iOuv)
        Next

        CataloguePRSDimensions.Clear()
        ' Keys are reused, but each entry gets a new cls_Section built from the source section.
        For Each Item As KeyValuePair(Of String, cls_Section) In MyBuilding.CataloguePRSDimensions
            CataloguePRSDimensions.Add(Item.Key, New cls_Section(Item.Value))
        Next

        IsNewBatiment = MyBuilding.IsNewBatiment
        IsModified = MyBuilding.IsModified
    End Sub

#Region "Params"
    ''' <summary>
    ''' Name of the last frame, obtained from NomPortique for index nbPortiques - 1.
    ''' </summary>
    Public ReadOnly Property IndiceDernierPignon() As String
        Get
            Return NomPortique(nbPortiques - 1)
        End Get
    End Property


    ''' <summary>
    ''' Label of the last long wall is one more than the bay count, e.g. 2 bays give "3".
    ''' </summary>
    Public ReadOnly Property IndiceDernierLongPan() As String
        Get
            Return CStr(nbTravees + 1)
        End Get
    End Property

    ''' <summary>
    ''' Sums the mass of every frame, then adds the roof and long-wall cladding masses; gable
    ''' cladding is not included.
    ''' </summary>
    Public ReadOnly Property MasseStructure() As Double
        Get
            Dim resultat As Double

            resultat = 0
            For jPortique As Integer = 0 To nbPortiques - 1
                resultat += Portiques(jPortique).Masse
            Next
            resultat += MasseToiture + MasseLongPan

            Return resultat
        End Get
    End Property


    ''' <summary>
    ''' Roof area times roof surface mass.
    ''' </summary>
    Public ReadOnly Property MasseToiture() As Double
        Get
            Dim resultat As Double
            resultat = SurfaceToiture * MSurfToiture
            Return resultat
        End Get
    End Property

    ''' <summary>
    ''' Adds up the lengths of frame 0's beams and multiplies by the building length, e.g. two beams
    ''' of 15.1 on a 50.2 long building give 30.2 × 50.2 = 1516.04.
    ''' </summary>
    Public ReadOnly Property SurfaceToiture() As Double
        Get
            Dim resultat As Double
            Dim SurfPortique As Double
            Dim iPoutre As Integer

            SurfPortique = 0

            ' Needs at least one frame; every frame is taken to share frame 0's beam lengths.
            For iPoutre = 0 To Portiques(0).Poutres.Count - 1
                SurfPortique += Portiques(0).Poutres(iPoutre).Longueur
            Next

            resultat = Longueur * SurfPortique

            Return resultat
        End Get
    End Property


    ''' <summary>
    ''' Two long walls, each of building length by column height (plus parapet height when present),
    ''' times the long-wall surface mass; with the defaults 2 × 50.2 × 20 × (7 + 2) = 18072.
    ''' </summary>
    Public ReadOnly Property MasseLongPan() As Double
        Get
            Dim resultat As Double
            Dim HPoteauTot As Double


            If lAcrotere Then
                HPoteauTot = HPoteaux + HAcrotere
            Else
                HPoteauTot = HPoteaux
            End If

            resultat = 2 * (Longueur) * MSurfLongpan * HPoteauTot

            Return resultat
        End Get
    End Property


    ''' <summary>
    ''' IndFacade indexes the four-entry Ouvertures array (0 to 3).
    ''' </summary>
    Public ReadOnly Property AireOuverturesFacade(ByVal IndFacade As Integer)
        Get
            Dim Resultat As Double
            Dim iOuverture As Integer

            ' In detail mode the area is the sum of height × width of each listed opening, e.g. 2
            ' × 3 and 1 × 1 give 7; otherwise the single stored global area is returned.
            If Ouvertures(IndFacade).lDetail Then
                Resultat = 0
                For iOuverture = 0 To Ouvertures(IndFacade).Ouvertures.Count - 1
                    Resultat = Resultat + Ouvertures(IndFacade).Ouvertures(iOuverture).Hauteur * Ouvertures(IndFacade).Ouvertures(iOuverture).Largeur
                Next
            Else
                Resultat = Ouvertures(IndFacade).AireGlobal
            End If

            Return Resultat
        End Get
    End Property

    ''' <summary>
    ''' Default indexer, so building(i) reads or sets frame i's modified state.
    ''' </summary>
    Default Public Property Modified(ByVal iPortique As Integer) As Boolean
        Get
            Return Portiques(iPortique).lModified
        End Get
        Set(ByVal value As Boolean)
            ' The frame's own flag changes only while that frame is displayed, but the side
            ' effects below apply whether or not it is displayed.
            If Portiques(iPortique).lDisplayed Then
                Portiques(iPortique).lModified = value
            End If
            ' Marking a frame modified invalidates its calculation and verification results, so
            ' both must be redone.
            If value Then
                Portiques(iPortique).lCalculated = False
                Portiques(iPortique).lVerified = False
            End If
            ' Assigning False to one frame clears IsModified only when no frame is still flagged
            ' as modified.
            If value Then
                IsModified = True
            Else
                IsModified = Portiques.Exists(Function(p) p.lModified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the gable height at horizontal position yPos, read from frame 0 only. The bay
    ''' containing yPos is found, the ridge position inside it is taken from pFaitage, and the
    ''' height comes from InterpoleLineaire on the rising or falling side between HPoteaux at the
    ''' bay edge and HFaitage at the ridge.
    ''' </summary>
    Public Function HauteurPignon(ByVal yPos As Double, ByVal lConsidereA As Boolean) As Double
        Dim Resultat As Double
        Dim PorInd As Integer
        Dim TravInd As Integer
        Dim lYFound As Boolean
        Dim yG As Double
        Dim yD As Double
        Dim zF As Double

        PorInd = 0

        TravInd = 0

        ' Bay edges run from 0 for the first bay and to Largeur for the last, and otherwise from
        ' column positions; a tolerance of 1e-6 lets a point on a shared edge fall into the first
        ' matching bay.
        Do While TravInd < nbTravees AndAlso Not lYFound
            If TravInd = 0 Then
                yG = 0
            Else
                yG = Portiques(PorInd).Poteaux(TravInd).Position
            End If

            If TravInd = nbTravees - 1 Then
                yD = Largeur
            Else
                yD = Portiques(PorInd).Poteaux(TravInd + 1).Position
            End If

            If yPos > yG - 0.000001 AndAlso yPos < yD + 0.000001 Then
                lYFound = True
            Else
                TravInd = TravInd + 1
            End If
        Loop

        ' When yPos lies outside 0 to Largeur a message box is shown and 0 is returned.
        If lYFound = False Then
            MessageBox.Show("HauteurPignon Bug")
        Else
            ' zF is a horizontal position, the ridge's y in the bay, e.g. a bay from 0 to 15 with
            ' pFaitage 0.5 gives 7.5.
            zF = yG + Portiques(PorInd).pFaitage(TravInd) * (yD - yG)

            If yPos <= zF + 0.000001 Then
                Resultat = InterpoleLineaire(HPoteaux, Portiques(PorInd).HFaitage(TravInd), yG, zF, yPos)
            Else
                Resultat = InterpoleLineaire(Portiques(PorInd).HFaitage(TravInd), HPoteaux, zF, yD, yPos)
            End If

            ' With a parapet and lConsidereA set, the height is never below the parapet top,
            ' HPoteaux + HAcrotere.
            If lAcrotere And lConsidereA Then
                Resultat = Math.Max(Resultat, HPoteaux + HAcrotere)
            End If
        End If

        Return Resultat
    End Function

    ''' <summary>
    ''' Area of the gable between heights z1 and z2, given in either order. A rectangle spans the
    ''' full width below zH (column top plus parapet when present); above zH, each bay whose ridge
    ''' rises past zH adds the triangle cut off above the slice's lower bound.
    ''' </summary>
    Public Function AireTrancheHPignon(ByVal z1 As Double, ByVal z2 As Double) As Double
        Dim Resultat As Double
        Dim AireTranche As Double
        Dim AireTrancheP As Double
        Dim h As Double
        Dim hTrapeze As Double
        Dim Coef1 As Double
        Dim z3 As Double
        Dim z4 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim y1B As Double
        Dim y2B As Double
        Dim y3 As Double
        Dim lDegenereTrapeze As Boolean
        Dim zH As Double
        Dim z1B As Double
        Dim z2B As Double
        Dim iPoteau As Integer

        zH = HPoteaux
        If lAcrotere Then zH = zH + HAcrotere

        z1B = Math.Min(z1, z2)
        z2B = Math.Max(z1, z2)

        ' E.g. zH = 9, z1 = 5, z2 = 12 gives a rectangle of 30 × (9 - 5) = 120.
        If z1B < zH Then
            h = Math.Min(zH, z2B) - z1B
            AireTranche = Largeur * h
        Else
            AireTranche = 0
        End If

        If z2B > zH Then
            Resultat = 0
            ' z4 is where the part above the rectangle starts: the slice bottom or zH, whichever
            ' is higher.
            z4 = Math.Max(z1B, zH)

            ' Without a parapet and with the slice starting below the eaves, each bay's
            ' contribution is the full triangle from the eaves to the ridge, width × height / 2.
            If lAcrotere = False And z1B < zH Then
                lDegenereTrapeze = True
            Else
                lDegenereTrapeze = False
            End If

            For iPoteau = 0 To Portiques(0).Poteaux.Count - 2
                z3 = Portiques(0).HFaitage(iPoteau)
                hTrapeze = z3 - z4

                ' Bays whose ridge does not rise above zH add nothing.
                If z3 > zH Then
                    If iPoteau = 0 Then
                        y1 = 0
                    Else
                        y1 = Portiques(0).Poteaux(iPoteau).Position
                    End If

                    If iPoteau = Portiques(0).Poteaux.Count - 2 Then
                        y2 = Largeur
                    Else
                        y2 = Portiques(0).Poteaux(iPoteau + 1).Position
                    End If
                    y3 = y1 + Portiques(0).pFaitage(iPoteau) * (y2 - y1)

                    If lDegenereTrapeze Then
                        AireTrancheP = (y2 - y1) * hTrapeze / 2
                    Else
                        ' Rising-side slope gives y1B, where the rafter crosses z4. The
                        ' falling-side slope is negative, so y2B moves left from y2. E.g. y1 = 0,
                        ' y2 = 15, ridge at 7.5 and 10, HPoteaux 7, z4 9 give y1B = 5, y2B = 10
                        ' and area (10 - 5) × 1 / 2 = 2.5.
                        Coef1 = (z3 - HPoteaux) / (y3 - y1)
                        y1B = y1 + (z4 - HPoteaux) / Coef1
                        Coef1 = (z3 - HPoteaux) / (y3 - y2)
                        y2B = y2 + (z4 - HPoteaux) / Coef1
                        AireTrancheP = (y2B - y1B) * hTrapeze / 2
                    End If

                    Resultat += AireTrancheP
                End If
            Next iPoteau

        Else
            Resultat = 0
        End If

        Return AireTranche + Resultat
    End Function


    ''' <summary>
    ''' Area of the gable between horizontal positions y1 and y2, with y1 at most y2. The top
    ''' outline of frame 0's gable is first built as a chain of straight panels, each with y and z
    ''' at both ends; the trapezoids under those panels are then clipped to y1..y2 and added up.
    ''' </summary>
    Public Function AireTranchePignon(ByVal y1 As Double, ByVal y2 As Double) As Double
        Dim AireTrancheP As Double
        Dim Panneau As struc_Panneau
        Dim ListPanneau As New List(Of struc_Panneau)
        Dim iPanneau As Integer
        Dim jTravee As Integer
        Dim yPanP1 As Double
        Dim yPanP2 As Double
        Dim zPanP1 As Double
        Dim zPanP2 As Double 'Pan pente, z du faitage
        Dim yn1 As Double
        Dim yn2 As Double
        Dim yn3 As Double
        Dim zn1 As Double
        Dim zn2 As Double
        Dim y2Bis As Double
        Dim dzP As Double
        Dim yG As Double
        Dim yD As Double
        Dim zTA As Double

        'Panelling du pignon en fonction de la hauteur des poteaux, de la hauteur du faitage (y compris acrotere)
        ListPanneau.Clear()

        ' With a parapet the outline is the parapet top, except where a ridge rises above it.
        If lAcrotere Then
            'With acrotere
            zPanP1 = HPoteaux + HAcrotere
            'Traitement des travees sans passage sous le faitage
            For jTravee = 0 To nbTravees - 1
                zPanP2 = Portiques(0).HFaitage(jTravee)
                ' Ridge not above the parapet top: the whole bay is one flat panel at parapet
                ' height.
                If zPanP2 <= zPanP1 Then 'La hauteur distance entre la gouttiere et le faitage < à l'épaisseur de l'acrotere
                    If jTravee = 0 Then
                        yPanP1 = 0
                    Else
                        yPanP1 = Portiques(0).Poteaux(jTravee).Position
                    End If

                    If jTravee = nbTravees - 1 Then
                        yPanP2 = Largeur
                    Else
                        yPanP2 = Portiques(0).Poteaux(jTravee + 1).Position
                    End If

                    zn1 = zPanP1
                    zn2 = zPanP1

                    Panneau.yPanG = yPanP1
                    Panneau.yPanD = yPanP2
                    Panneau.zPanG = zn1
                    Panneau.zPanD = zn2
                    ListPanneau.Add(Panneau)
                Else
                    'Traitement des travees avec passage sous le faitage
                    If jTravee = 0 Then
                        yn1 = 0
                    Else
                        yn1 = Portiques(0).Poteaux(jTravee).Position
                    End If

                    If jTravee = nbTravees - 1 Then
                        yn2 = Largeur
                    Else
                        yn2 = Portiques(0).Poteaux(jTravee + 1).Position
                    End If

                    yn3 = yn1 + Portiques(0).pFaitage(jTravee) * (yn2 - yn1)
                    yPanP1 = yn1

                    'Pente du panneau correspondant a la travee
                    dzP = (zPanP2 - HPoteaux) / (yn3 - yPanP1)
                    yPanP2 = yPanP1 + (zPanP1 - HPoteaux) / dzP
                    zn1 = zPanP1
                    zn2 = zPanP1

                    'Premier panneau
                    Panneau.yPanG = yPanP1
                    Panneau.yPanD = yPanP2
                    Panneau.zPanG = zn1
                    Panneau.zPanD = zn2
                    ListPanneau.Add(Panneau)

                    yPanP1 = yPanP2
                    zn1 = zn2
                    yPanP2 = yn3
                    zn2 = zPanP2
                    'Second panneau
                    Panneau.yPanG = yPanP1
                    Panneau.yPanD = yPanP2
                    Panneau.zPanG = zn1
                    Panneau.zPanD = zn2
                    ListPanneau.Add(Panneau)

                    yPanP1 = yn3
                    zn1 = zPanP2
                    y2Bis = yn2
                    zn2 = zPanP1

                    ' Falling-side slope is negative, so yPanP2 lands left of the bay end, 10 in
                    ' the example above.
                    dzP = (HPoteaux - zPanP2) / (y2Bis - yn3)
                    yPanP2 = y2Bis + (zPanP1 - HPoteaux) / dzP
                    'Troisième panneau
                    Panneau.yPanG = yPanP1
                    Panneau.yPanD = yPanP2
                    Panneau.zPanG = zn1
                    Panneau.zPanD = zn2
                    ListPanneau.Add(Panneau)

                    yPanP1 = yPanP2
                    zn1 = zn2
                    yPanP2 = y2Bis
                    zn2 = zPanP1
                    'Quatrième panneau
                    Panneau.yPanG = yPanP1
                    Panneau.yPanD = yPanP2
                    Panneau.zPanG = zn1
                    Panneau.zPanD = zn2
                    ListPanneau.Add(Panneau)

                End If
            Next
        Else
            'Pas d'acrotere
            For jTravee = 0 To nbTravees - 1
                ' Without a parapet each bay gives two panels, from eaves height up to the ridge
                ' and back down to eaves height.
                If jTravee = 0 Then
                    yn1 = 0
                Else
                    yn1 = Portiques(0).Poteaux(jTravee).Position
                End If

                ' The ridge y here is measured between the positions of columns jTravee and
                ' jTravee + 1, not between the bay edges used for yn1 and the last yn2.
                yn2 = Portiques(0).Poteaux(jTravee).Position + Portiques(0).pFaitage(jTravee) * (Portiques(0).Poteaux(jTravee + 1).Position - Portiques(0).Poteaux(jTravee).Position)
                zn1 = HPoteaux
                zn2 = Portiques(0).HFaitage(jTravee)
                Panneau.yPanG = yn1
                Panneau.yPanD = yn2
                Panneau.zPanG = zn1
                Panneau.zPanD = zn2
                ListPanneau.Add(Panneau)
                yn1 = yn2
                If jTravee = nbTravees - 1 Then
                    yn2 = Largeur
                Else
                    yn2 = Portiques(0).Poteaux(jTravee + 1).Position
                End If
                zn1 = zn2
                zn2 = HPoteaux
                Panneau.yPanG = yn1
                Panneau.yPanD = yn2
                Panneau.zPanG = zn1
                Panneau.zPanD = zn2
                ListPanneau.Add(Panneau)
            Next

        End If

        'Parcourir les panneaux de la liste
        AireTranchePignon = 0
        'Trouver le z de y1 dans le panneau
        For iPanneau = 0 To ListPanneau.Count - 1
            Dim zTB As Double
            If y1 < ListPanneau(iPanneau).yPanD + 0.000001 Then
                If y2 >= ListPanneau(iPanneau).yPanG - 0.000001 Then
                    If y1 < ListPanneau(iPanneau).yPanG Then
                        yG = ListPanneau(iPanneau).yPanG
                        zTA = ListPanneau(iPanneau).zPanG
                    Else
                        yG = y1
                        zTA = ListPanneau(iPanneau).zPanG + (ListPanneau(iPanneau).zPanD - ListPanneau(iPanneau).zPanG) / (ListPanneau(iPanneau).yPanD - ListPanneau(iPanneau).yPanG) * (y1 - ListPanneau(iPanneau).yPanG)
                    End If
                    If y2 > ListPanneau(iPanneau).yPanD Then
                        yD = ListPanneau(iPanneau).yPanD
                        zTB = ListPanneau(iPanneau).zPanD
                    Else
                        yD = y2
                        zTB = ListPanneau(iPanneau).zPanG + (ListPanneau(iPanneau).zPanD - ListPanneau(iPanneau).zPanG) / (ListPanneau(iPanneau).yPanD - ListPanneau(iPanneau).yPanG) * (y2 - ListPanneau(iPanneau).yPanG)
                    End If

                    AireTrancheP = (yD - yG) * (zTA + zTB) / 2
                    AireTranchePignon += AireTrancheP
                End If
            End If
        Next
    End Function
#End Region

#Region "Fleche"
    ''' <summary>
    ''' True only when every rafter side of every frame has an absolute angle no greater than
    ''' Constants.TOITUREPLATE degrees; a single steeper rafter makes it False.
    ''' </summary>
    Public ReadOnly Property HasToiturePlate()
        Get
            Dim PentesAngle(,) As Double
            Dim AngleMax As Double
            Dim iIndicePan As Integer
            Dim resultat As Boolean
            Dim iPortique As Integer
            Dim iTravee As Integer
            Dim iPanP As Integer

            resultat = True
            'Calcul de la Pente associé à chaque pan de pente du portique [iPortique, iTravee, iCote], iCote=0 droite, iCote=1 gauche
            ReDim PentesAngle(nbPortiques - 1, (2 * nbTravees) - 1)
            For iPortique = 0 To nbPortiques - 1
                For iTravee = 0 To nbTravees - 1
                    For iPanP = 0 To 1 'iPanP = 0 -> droite du faitage, iPanP = 1 -> gauche du faitage
                        iIndicePan = 2 * iTravee + iPanP
                        PentesAngle(iPortique, iIndicePan) = Portiques(iPortique).AnglePoutre(iTravee, iPanP, Me)
                    Next iPanP
                Next iTravee
            Next iPortique

            ' The degree constant is turned into radians before it is compared with the angles
            ' from AnglePoutre.
            AngleMax = Constants.TOITUREPLATE / 180 * Math.PI 'Toiture Plate
            For iPortique = 0 To nbPortiques - 1
                For iIndicePan = 0 To (2 * nbTravees) - 1
                    If Math.Abs(PentesAngle(iPortique, iIndicePan)) > AngleMax Then
                        resultat = False
                    End If
                Next iIndicePan
            Next iPortique

            Return resultat
        End Get

    End Property
#End Region

    ''' <summary>
    ''' Number of snow cases with accumulation. For a flat roof it is 1 with a parapet and 0
    ''' without. For a sloped roof with lNormal it is 2 for one bay and 1 for several bays. For a
    ''' sloped roof without lNormal it is 1 when there are several bays or a parapet, and 0
    ''' otherwise.
    ''' </summary>
    Public ReadOnly Property NombreCasNeigeAvecAccumulation(ByVal lNormal As Boolean) As Integer
        Get
            Dim Resultat As Integer
            Dim Toiture As Boolean

            Toiture = HasToiturePlate

            If Toiture Then
                If lAcrotere Then
                    Resultat = 1
                Else
                    Resultat = 0
                End If
            Else
                If lNormal Then
                    If nbTravees = 1 Then
                        Resultat = 2
                    Else
                        Resultat = 1
                    End If
                Else
                    If nbTravees > 1 Then
                        Resultat = 1
                    ElseIf lAcrotere Then
                        Resultat = 1
                    Else
                        Resultat = 0
                    End If
                End If

            End If
            Return Resultat
        End Get
    End Property

    ''' <summary>
    ''' Total length of building that the frame carries, the sum of its left and right influence
    ''' lengths.
    ''' </summary>
    Function LongueurParoiAssociee(ByVal IndPortique) As Double
        Dim LongG As Double
        Dim LongD As Double

        LongueursInfluencePortique(IndPortique, LongG, LongD)

        Return LongD + LongG
    End Function

    ''' <summary>
    ''' Each side gets half the distance to the neighbouring frame; an end frame instead takes the
    ''' full distance to its end of the building on the outer side. E.g. frame 0 at 0.35 and frame 1
    ''' at 10.25 give LG 0.35 and LD 4.95. Needs at least two frames.
    ''' </summary>
    Public Sub LongueursInfluencePortique(ByVal IndPortique As Integer, ByRef DemiLG As Double, ByRef DemiLD As Double)
        Dim LG As Double
        Dim LD As Double

        If IndPortique = 0 Then
            LG = Portiques(0).Position
            LD = (Portiques(1).Position - Portiques(0).Position) / 2
        ElseIf IndPortique = nbPortiques - 1 Then
            LD = Longueur - Portiques(IndPortique).Position
            LG = (Portiques(IndPortique).Position - Portiques(IndPortique - 1).Position) / 2
        Else
            LG = (Portiques(IndPortique).Position - Portiques(IndPortique - 1).Position) / 2
            LD = (Portiques(IndPortique + 1).Position - Portiques(IndPortique).Position) / 2
        End If

        DemiLG = LG
        DemiLD = LD
    End Sub

    ''' <summary>
    ''' Each of the four walls starts in global-area mode with area 0 and an empty detail list.
    ''' </summary>
    Private Sub InitialiseOuvertures()
        Dim iOuv As Integer

        For iOuv = 0 To 3
            Ouvertures(iOuv).AireGlobal = 0 'm²
            Ouvertures(iOuv).lDetail = False
            Ouvertures(iOuv).Ouvertures = New List(Of struc_Ouverture)
            Ouvertures(iOuv).Ouvertures.Clear()
        Next iOuv
    End Sub

    ''' <summary>
    ''' Reads Parameters.Standard, so InitialiseParameters must already have run.
    ''' </summary>
    Private Sub InitialiseNeige()
        Neige = New CLS_Neige(Parameters.Standard = enu_Reglements.EurocodeANFrance)
        Neige.Altitude = 100
        Neige.RegionNeige = "A1"
        ' The characteristic value is set here only when the standard is not the French annex; for
        ' the French annex it stays as Cls_Neige sets it.
        If Parameters.Standard <> enu_Reglements.EurocodeANFrance Then
            Neige.ValeurCaracteristique = 100
        End If

    End Sub

    ''' <summary>
    ''' Default wind settings for a new building; the French-annex flag again comes from
    ''' Parameters.Standard.
    ''' </summary>
    Private Sub InitialiseVent()
        VentN = New Cls_Vent(Parameters.Standard = enu_Reglements.EurocodeANFrance)
        VentN.RegionFrenchNA = enu_RegionVentFrenchNA.Region_1
        VentN.CoefSeason = 1
        VentN.OrientationBatiment = 0
        VentN.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone2
        VentN.VitesseBase = 22
        VentN.lRedLackCorrelation = False
    End Sub

    ''' <summary>
    ''' Copies each listed factor and option from DefaultParameters into this building's Parameters.
    ''' </summary>
    Private Sub InitialiseParameters()

        Parameters.GammaGSup = DefaultParameters.GammaGSup
        Parameters.GammaGInf = DefaultParameters.GammaGInf
        Parameters.GammaQ = DefaultParameters.GammaQ
        Parameters.GammaM0 = DefaultParameters.GammaM0
        Parameters.GammaM1 = DefaultParameters.GammaM1
        Parameters.Eta = DefaultParameters.Eta ' calcul traverse

        Parameters.Standard = DefaultParameters.Standard

        ' RauAir is not a field of Parameters, so the copy constructor does not carry it over.
        RauAir = 1.25  ' Constante par défaut pour la détermination de la charge de vent (Pression dynamique Qp)
        Parameters.lULSCombinations = DefaultParameters.lULSCombinations
        Parameters.lSLSCombinations = DefaultParameters.lSLSCombinations
        Parameters.PlasticMoment = DefaultParameters.PlasticMoment
        Parameters.LTBuckling = DefaultParameters.LTBuckling
        Parameters.FactorsKij = DefaultParameters.FactorsKij
        Parameters.lFactorF = DefaultParameters.lFactorF

        Parameters.Fh = DefaultParameters.Fh
        Parameters.Fv_apex_GQ = DefaultParameters.Fv_apex_GQ
        Parameters.Fv_apex_Q = DefaultParameters.Fv_apex_Q
        Parameters.Fv_floor_GQ = DefaultParameters.Fv_floor_GQ
        Parameters.Fv_floor_Q = DefaultParameters.Fv_floor_Q
        Parameters.SnowPsi0_inf1000 = DefaultParameters.SnowPsi0_inf1000
        Parameters.SnowPsi1_inf1000 = DefaultParameters.SnowPsi1_inf1000
        Parameters.SnowPsi2_inf1000 = DefaultParameters.SnowPsi2_inf1000
        Parameters.Snowphi_inf1000 = DefaultParameters.Snowphi_inf1000
        Parameters.SnowPsi0_sup1000 = DefaultParameters.SnowPsi0_sup1000
        Parameters.SnowPsi1_sup1000 = DefaultParameters.SnowPsi1_sup1000
        Parameters.SnowPsi2_sup1000 = DefaultParameters.SnowPsi2_sup1000
        Parameters.Snowphi_sup1000 = DefaultParameters.Snowphi_sup1000
        Parameters.WindPsi0 = DefaultParameters.WindPsi0
        Parameters.WindPsi1 = DefaultParameters.WindPsi1
        Parameters.WindPsi2 = DefaultParameters.WindPsi2
        Parameters.Windphi = DefaultParameters.Windphi

        Parameters.dmin2nodes = DefaultParameters.dmin2nodes
        Parameters.nbSections = DefaultParameters.nbSections
        Parameters.nbIterMax = DefaultParameters.nbIterMax
        Parameters.tolerance2D = DefaultParameters.tolerance2D
        Parameters.nbElements = DefaultParameters.nbElements
        Parameters.nbElementsLTB = DefaultParameters.nbElementsLTB
        Parameters.toleranceLTB = DefaultParameters.toleranceLTB

    End Sub

    ''' <summary>
    ''' Builds the template frame and nbPortiques frames from the current building dimensions, then
    ''' places them evenly along the length. Needs at least two frames, since the spacing divides by
    ''' nbPortiques - 1.
    ''' </summary>
    Public Sub InitialisePortiques()
        Dim GPos As Double

        PortiqueGeneral = New Cls_Portique(0, 0, TypeDeDimensions, nbTravees, Largeur, HPoteaux, EpLongpan, lAcrotere, HAcrotere, Parameters)

        Portiques.Clear()

        For iPortique As Integer = 0 To nbPortiques - 1
            Portiques.Add(New Cls_Portique(iPortique, 0, TypeDeDimensions, nbTravees, Largeur, HPoteaux, EpLongpan, lAcrotere, HAcrotere, Parameters))
            ' E.g. Longueur 50.2 with 6 frames gives a spacing of 10.04, so frame 2 sits at 20.08.
            GPos = Longueur / (nbPortiques - 1) * iPortique
            ' In Architect dimensions the end frames are moved inside the gable walls by the wall
            ' thickness plus half the column flange width, e.g. 0.2 + 0.3 / 2 = 0.35 from each end.
            ' Inner frames stay evenly spaced.
            If TypeDeDimensions = enu_TypeOfDimensions.Architect Then
                Select Case iPortique
                    Case 0
                        GPos = EpPignon + Portiques(iPortique).Poteaux(0).Section.Bf / 2
                    Case nbPortiques - 1
                        GPos = Longueur - EpPignon - Portiques(iPortique).Poteaux(0).Section.Bf / 2
                End Select
            End If
            Portiques(iPortique).Position = GPos
        Next

        ' Run after every position is set, because LongueurApplicationMSurf reads the neighbouring
        ' frames' positions.
        For iPortique As Integer = 0 To nbPortiques - 1
            Portiques(iPortique).MAJMassesSurf(MSurfLongpan, MSurfToiture, lAcrotere, LongueurApplicationMSurf(iPortique))
        Next
    End Sub

    ''' <summary>
    ''' Applies the current dimension mode to the end frames, the outer columns and the end haunches
    ''' of the template and of every frame; inner frames and inner columns keep their positions.
    ''' </summary>
    Public Sub Modification_TypeDimensions()
        Dim iPortique As Integer
        '--------
        If TypeDeDimensions = enu_TypeOfDimensions.Architect Then 'Cas où on passe en coordonnées architectes
            Portiques(0).Position = EpPignon + Portiques(0).Poteaux(0).Section.Bf / 2 'Recalcul de la position du 1ier pignon
            Portiques(nbPortiques - 1).Position = Longueur - EpPignon - Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 'Recalcul de la position du dernier pignon
            '-----------------------------------------
            'Portique général
            '-----------------------------------------
            PortiqueGeneral.Poteaux(0).Position = EpLongpan + PortiqueGeneral.Poteaux(0).Section.H / 2 'Recalcul du x du premier poteau
            PortiqueGeneral.Poteaux(nbTravees).Position = Largeur - EpLongpan - PortiqueGeneral.Poteaux(nbTravees).Section.H / 2 'Recalcul du x du dernier poteau
            'Recalcul de la position du 1ier jarret
            PortiqueGeneral.ModifyJarrets(0, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
            ' With a single bay, bay 0 is also the last bay, so it is recalculated only once.
            If nbTravees > 1 Then 'Recalcul de la position du dernier jarret
                PortiqueGeneral.ModifyJarrets(nbTravees - 1, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
            End If
            '-----------------------------------------
            'Tous les portiques
            '-----------------------------------------
            For iPortique = 0 To nbPortiques - 1
                Portiques(iPortique).Poteaux(0).Position = EpLongpan + Portiques(iPortique).Poteaux(0).Section.H / 2 'Recalcul du x du premier poteau
                Portiques(iPortique).Poteaux(nbTravees).Position = Largeur - EpLongpan - Portiques(iPortique).Poteaux(nbTravees).Section.H / 2  'Recalcul du x du dernier poteau
                'Recalcul de la position du 1ier jarret
                Portiques(iPortique).ModifyJarrets(0, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
                If nbTravees > 1 Then 'Recalcul de la position du dernier jarret
                    Portiques(iPortique).ModifyJarrets(nbTravees - 1, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
                End If
            Next

        Else  'Cas où on passe en coordonnées structures
            ' In this mode the end frames and outer columns sit directly on the building edges.
            Portiques(0).Position = 0 'Recalcul de la position du 1ier Pignon
            Portiques(nbPortiques - 1).Position = Longueur 'Recalcul de la position du dernier pignon
            '-----------------------------------------
            'Portique général
            '-----------------------------------------
            PortiqueGeneral.Poteaux(0).Position = 0 'Recalcul du x du premier poteau
            PortiqueGeneral.Poteaux(nbTravees).Position = Largeur 'Recalcul du x du dernier poteau
            'Recalcul de la position du 1ier jarret
            PortiqueGeneral.ModifyJarrets(0, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
            If nbTravees > 1 Then 'Recalcul de la position du dernier jarret
                PortiqueGeneral.ModifyJarrets(nbTravees - 1, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
            End If
            '-----------------------------------------
            'Tous les portiques
            '-----------------------------------------
            For iPortique = 0 To nbPortiques - 1
                Portiques(iPortique).Poteaux(0).Position = 0 'Recalcul du x du premier poteau
                Portiques(iPortique).Poteaux(nbTravees).Position = Largeur  'Recalcul du x du dernier poteau
                'Recalcul de la position du 1ier jarret
                Portiques(iPortique).ModifyJarrets(0, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
                If nbTravees > 1 Then 'Recalcul de la position du dernier jarret
                    Portiques(iPortique).ModifyJarrets(nbTravees - 1, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
                End If
            Next
        End If
    End Sub

#Region "Modification Epaisseur du long pan ou Largeur"
    ''' <summary>
    ''' Sets the outer columns of one frame in by EpLongpan plus half the section height, then
    ''' recalculates the haunches of the first and last bays.
    ''' </summary>
    Public Sub Modification_EpLongpan_Portique(ByRef MyPortique As Cls_Portique)
        MyPortique.Poteaux(0).Position = EpLongpan + MyPortique.Poteaux(0).Section.H / 2 'Recalcul du x du premier poteau
        MyPortique.Poteaux(nbTravees).Position = Largeur - EpLongpan - MyPortique.Poteaux(nbTravees).Section.H / 2 'Recalcul du x du dernier poteau
        'Recalcul de la position du 1ier jarret
        MyPortique.ModifyJarrets(0, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
        If nbTravees > 1 Then
            'Recalcul de la position du dernier jarret
            MyPortique.ModifyJarrets(nbTravees - 1, TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
        End If

    End Sub

    ''' <summary>
    ''' Only Architect mode depends on wall thickness, so the other mode leaves all frames as they
    ''' are.
    ''' </summary>
    Public Sub Modification_EpLongpan()
        Dim iPortique As Integer

        If TypeDeDimensions = enu_TypeOfDimensions.Architect Then
            '-----------------------------------------
            'Portique général
            '-----------------------------------------
            Modification_EpLongpan_Portique(PortiqueGeneral)
            '-----------------------------------------
            'Tous les portiques
            '-----------------------------------------
            For iPortique = 0 To nbPortiques - 1
                Modification_EpLongpan_Portique(Portiques(iPortique))
            Next
        Else  ' TypeDeDimensions = enu_TypeOfDimensions.structure 
            'Rien à faire dans ce cas car pas de paramétrage à effectuer
        End If
    End Sub

    ''' <summary>
    ''' Spreads all columns evenly across the width, e.g. width 30 with 2 bays gives 0, 15 and 30,
    ''' then recalculates every haunch.
    ''' </summary>
    Public Sub Modification_Largeur_Portique(ByRef MyPortique As Cls_Portique)
        Dim z As Integer

        For z = 0 To nbTravees
            MyPortique.Poteaux(z).Position = Largeur / nbTravees * z
        Next

        MyPortique.ModifyAllJarrets(TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
    End Sub

    ''' <summary>
    ''' Length of wall and roof cladding whose mass the frame carries: half the gap to each
    ''' neighbour. End frames get only the inner half-gap, unlike LongueursInfluencePortique. E.g.
    ''' frames at 0.35, 10.25 and 20.29 give the middle one 4.95 + 5.02 = 9.97.
    ''' </summary>
    Public Function LongueurApplicationMSurf(ByVal iPortique As Integer) As Double
        Dim DemiLG As Double = Nothing 'Demi Longueur Gauche
        If iPortique > 0 Then
            DemiLG = (Portiques(iPortique).Position - Portiques(iPortique - 1).Position) / 2
        End If

        Dim DemiLD As Double = Nothing 'Demi Longueur Droite
        If iPortique < nbPortiques - 1 Then
            DemiLD = (Portiques(iPortique + 1).Position - Portiques(iPortique).Position) / 2 ' la demi longueur droite
        End If

        ' Case 0 is tested first, so with a single frame the result is 0.
        Select Case iPortique
            Case 0
                Return DemiLD
            Case nbPortiques - 1
                Return DemiLG
            Case Else
                Return DemiLD + DemiLG
        End Select
    End Function

    ''' <summary>
    ''' Even column spacing is applied first; Modification_EpLongpan must come after it so that in
    ''' Architect mode the outer columns are set back in from the walls.
    ''' </summary>
    Public Sub Modification_Largeur()
        Dim iPortique As Integer

        '-----------------------------------------
        'Portique général
        '-----------------------------------------
        Modification_Largeur_Portique(PortiqueGeneral)
        '-----------------------------------------
        'Tous les portiques
        '-----------------------------------------
        For iPortique = 0 To nbPortiques - 1
            'Modification de la largeur
            Modification_Largeur_Portique(Portiques(iPortique))
        Next

        'spécifique uniquement au paramétrage: Recalcul de la position du long pan droit et du long pan gauche
        Modification_EpLongpan()

    End Sub
#End Region


#Region "Modification Epaisseur du pignon ou Longueur"
    ''' <summary>
    ''' Spaces frames over nbPortiques - 1 equal intervals from 0 to Longueur, then calls
    ''' Modification_EpPignon, which therefore sees the evenly spaced positions.
    ''' </summary>
    Public Sub Modification_Longueur()
        Dim iPortique As Integer

        For iPortique = 0 To nbPortiques - 1
            Portiques(iPortique).Position = Longueur / (nbPortiques - 1) * iPortique
        Next
        'spécifique uniquement au paramétrage: Recalcul de la position du pignon droit et du pignon gauche
        Modification_EpPignon()
    End Sub
#End Region

End Class
