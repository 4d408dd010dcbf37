' Holds one frame member of a given enu_TypeElement with its section, restraints, loads,
' finite-element bookkeeping and check results, and builds from them the input of a
' lateral-torsional buckling eigenvalue solve. ChargesCombineesElementELU turns characteristic
' loads into ELU loads tagged with a combination index, and MomentCritiqueLTBeamN later filters on
' that index. CreationModeleLTBeamN fills lst_Nodes and the element and node arrays of
' ModeleLTBeamN. It must run before the taper helpers, MomentCritiqueLTBeamN and SaveModelLTB,
' which all read that shared state. MomentCritiqueLTBeamN adds internal forces and eccentric loads
' and runs the solver, and SaveModelLTB writes the finished model as text. SaveResults and
' OpenResults stream the check results in one fixed order that both must keep.
Imports System.IO

Public Class Cls_Element

#Region "DECLARATION DES VARIABLES LIEES A LA PIECE"

    '----------TYPE----------------------------------------------------
    Public Type As enu_TypeElement

    '----------INDICES-------------------------------------------------
    Public IndPortique As Integer '= Indice du Portique dans Cls_Hale.Portique
    ''' <summary>
    ''' The constructor sets IndTravee from its Indice argument for every type except Acrotere,
    ''' which keeps 0.
    ''' </summary>
    Public IndTravee As Integer   '= Indice de la Travee dans Cls_Portique.Traverse 

    '----------POSITION ET LONGUEUR------------------------------------
    Public Position As Double
    ''' <summary>
    ''' Longueur is the design length behind Masse, the restraint snapping tolerance and the 1% load
    ''' threshold in the LTB code. It is not recomputed from Noeud; the endpoint distance is
    ''' PhysicalLength.
    ''' </summary>
    Public Longueur As Double

    '----------ANGLE --------------------------------------------------
    Public Angle As Double

    '----------LOCALISATION DES NOEUDS---------------------------------
    Public AngleJarret As Double
    ''' <summary>
    ''' Used with Math.Cos, so in radians. CreationModeleLTBeamN multiplies haunch segment lengths
    ''' by the cosine of AngleJarret or AngleJarretFaitage minus Angle to project them onto the
    ''' member axis.
    ''' </summary>
    Public AngleJarretFaitage As Double

    '----------SECTION-------------------------------------------------
    Public Section As New cls_Section

    '----------MAINTIENS-----------------------------------------------
    Public Maintiens As New List(Of Cls_Maintien)

    '----------LOCALISATION DES NOEUDS---------------------------------
    Public Noeud(1) As PointD

    '----------ZONES DISPONIBLES POUR LES MAINTIENS LONGITUDINAUX------
    Public ZoneMaintiens As struc_ZoneLimite

    '----------CHARGES CONCENTREES-------------------------------------
    Public ChargesConcentrees As New List(Of Cls_ChargesConcentrees)
    ''' <summary>
    ''' Characteristic loads as entered, each tied to a load case through iCasDeCharges.
    ''' ChargesCombineesElementELU scales these into the ELU lists.
    ''' </summary>
    Public ChargesReparties As New List(Of Cls_ChargesReparties)

    '----------CHARGES CONCENTREES pour calcul ELU---------------------
    Public ChargesConcentreesELU As New List(Of Cls_ChargesConcentrees)
    ''' <summary>
    ''' ELU loads are appended per combination, with iCasDeCharges overwritten by the combination
    ''' index. Several combinations can therefore live here together, and readers must filter on
    ''' that index.
    ''' </summary>
    Public ChargesRepartiesELU As New List(Of Cls_ChargesReparties)

    '----------CHARGES CONCENTREES pour calcul ELS---------------------
    Public ChargesConcentreesELS As New List(Of Cls_ChargesConcentrees)
    ''' <summary>
    ''' ELS counterparts; within this class they are only cleared and copied.
    ''' </summary>
    Public ChargesRepartiesELS As New List(Of Cls_ChargesReparties)

    '----------MODELE EF------------------------------------------------
#Region "MODELE ANALYSE LINEIQUE ET MODALE 1D"

    '----------ELEMENTS EF POUR CET ELEMENT'
    Public ElementsEF As New List(Of Integer)
    ''' <summary>
    ''' Ordered indices of the EF bars making up the member. CreationModeleLTBeamN sums their
    ''' lengths in this order and MomentCritiqueLTBeamN walks their results in the same order, so
    ''' the list has to run from the member start to its end.
    ''' </summary>
    Public ElementsEFAll As New List(Of Integer)
    ''' <summary>
    ''' Bar index lists for the alpha-cr and modal models, carried along by the copy constructor.
    ''' </summary>
    Public ElementsEFAlphaCrAll As New List(Of Integer)
    Public ElementsModalAll As New List(Of Integer)

    '----------NOEUDS CLEF----------------------------------------------
    Public NoeudsClef(1) As Integer
    ''' <summary>
    ''' Two-entry arrays, indices 0 and 1. The copy constructor clones them so a copy does not share
    ''' the array with its source.
    ''' </summary>
    Public NoeudsClefModal(1) As Integer
    Public NoeudsClefCr(1) As Integer

#End Region

    '----------CRITERES DE CALCUL--------------------------------------
#Region "CRITERES DE CALCULS"

    '----------ELU-----------------------------------------------------
    Public CriteresELU As New Cls_VerificationELU

    '----------ELS-----------------------------------------------------
    'Déplacement ETAGES
    Public DeplacementEtages As New List(Of Cls_DeplacementEtages)
    'Déplacement Poteau
    Public u_w As New List(Of Cls_CritereELS)
    ''' <summary>
    ''' u_w and w3 hold per-case ELS displacement criteria, and u_wmax and w3max hold the governing
    ''' ones. All four are streamed by SaveResults and OpenResults.
    ''' </summary>
    Public u_wmax As New Cls_CritereELS
    'Déplacement Poutre
    Public w3 As New List(Of Cls_CritereELS)
    Public w3max As New Cls_CritereELS

#End Region

    '----------LTB DISCRETISATION -------------------------------------
    Public ModeleLTBeamN As New Cls_LTBeamN
    ''' <summary>
    ''' Shared LTB state rebuilt by CreationModeleLTBeamN. lst_Nodes is kept in increasing x, and
    ''' element i of the model spans lst_Nodes(i - 1) to lst_Nodes(i).
    ''' </summary>
    Public lst_Nodes As New List(Of Cls_NoeudLTB)
    '----------MODELE LTX---------------------------
    '----------CONSTANTES---------------------------------------------
    Private Const SECTIONCONTINUE As Double = -1
    ''' <summary>
    ''' SECTIONCONTINUE (-1) is written to the KT1, KVP1 and KTP1 element-end conditions, which the
    ''' header written by SaveModelLTB lists as continuous.
    ''' </summary>
    Private Const NOEUDLIBRE As Double = 0
    Private Const NOEUDMAINTENU As Double = -1

    '----------NOMBRE DE SEGMENTS PAR ELEMENT-------------------------
    Private Const NBSEGMENTS As Integer = 10

    '----------LONGUEUR MINIMALE POUR CREER UN ELEMENT FINI-----------
    Private Const LELEM_Min As Integer = 0

#End Region

#Region "MODELE POUR ANALYSE EF"

    '----------UN MODELE EF EST CREE ?--------------------------------
    Public lModeleEFCreated As Boolean = False

    '----------MODELE-------------------------------------------------
    Public ModeleEF As New Cls_ModeleEF

#End Region

    '###################################################################################################
    'CONSTRUCTEURS DES OBJETS
    '###################################################################################################

    '----------CONSTRUCTEUR---------------------------------------------
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds a new member of the given type. For each listed type it sets the default range and
    ''' section label, then loads the section through TransfertFromNewBase. The member starts with
    ''' two DeuxSemelles restraints and a single default distributed load. A type outside the Select
    ''' keeps the section's initial label and range.
    ''' </summary>
    Public Sub New(ByVal iType As enu_TypeElement, ByVal Indice As Integer)

        Type = iType
        ' lBool only receives the status from TransfertFromNewBase and is not tested afterwards.
        Dim lBool As Boolean

        Select Case iType
            Case enu_TypeElement.Poteau

                Section.Gamme = DEFAULTS.GammePoteau
                Section.Etiquette = DEFAULTS.SectionPoteau
                Section.TransfertFromNewBase(lBool)
                IndTravee = Indice

            Case enu_TypeElement.Poutre
                Section.Gamme = DEFAULTS.GammePoutre
                Section.Etiquette = DEFAULTS.SectionPoutre
                Section.TransfertFromNewBase(lBool)
                IndTravee = Indice

            Case enu_TypeElement.PoteauFaitage
                Section.Gamme = DEFAULTS.GammePoteauFaitage
                Section.Etiquette = DEFAULTS.SectionPoteauFaitage
                Section.TransfertFromNewBase(lBool)
                IndTravee = Indice

            Case enu_TypeElement.PoutrePlancher
                Section.Gamme = DEFAULTS.GammePoutrePlancher
                Section.Etiquette = DEFAULTS.SectionPoutrePlancher
                Section.TransfertFromNewBase(lBool)
                IndTravee = Indice

            ' Unlike the other cases, this type leaves IndTravee at 0 and does not use Indice.
            Case enu_TypeElement.Acrotere
                Section.Gamme = DEFAULTS.GammeAcrotere
                Section.Etiquette = DEFAULTS.SectionAcrotere
                Section.TransfertFromNewBase(lBool)

        End Select

        ' The steel object is assigned after the section transfer, so it is the one in place once
        ' construction ends.
        Section.AcierNew = New PortalPlus.Cls_SteelNew

        Maintiens.Clear()
        ' The two starting restraints are built with first arguments 0 and 1. CheckRestraints and
        ' CreationModeleLTBeamN both read restraints in list order.
        Maintiens.Add(New Cls_Maintien(0, enu_TypeMaintien.DeuxSemelles, True))
        Maintiens.Add(New Cls_Maintien(1, enu_TypeMaintien.DeuxSemelles, True))

        ChargesConcentrees.Clear()
        ChargesReparties.Clear()

        ChargesConcentreesELU.Clear()
        ChargesRepartiesELU.Clear()
        ChargesConcentreesELS.Clear()
        ChargesRepartiesELS.Clear()

        ' A new member has exactly one distributed load, at index 0. ChargesCombineesElementELU
        ' treats the entry at index 1 of load case 0 differently, so list positions carry meaning.
        ChargesReparties.Add(New Cls_ChargesReparties)

    End Sub

    ''' <summary>
    ''' Copy constructor. Scalar fields are assigned. Section, restraints, loads, criteria and the
    ''' EF model are rebuilt through their own copy constructors. The integer index lists are
    ''' refilled, so the new member can be edited without touching MyElement. ModeleLTBeamN and
    ''' lst_Nodes keep their initial empty values until CreationModeleLTBeamN runs on the copy.
    ''' </summary>
    Public Sub New(ByVal MyElement As Cls_Element)

        Type = MyElement.Type

        IndPortique = MyElement.IndPortique            '=Indice du Portique dans Cls_Hale.Portique
        IndTravee = MyElement.IndTravee                '=Indice de la Travee dans Cls_Portique.Traverse 

        Position = MyElement.Position
        Longueur = MyElement.Longueur

        Angle = MyElement.Angle

        '----------LOCALISATION DES NOEUDS--------------------------------
        AngleJarret = MyElement.AngleJarret
        AngleJarretFaitage = MyElement.AngleJarretFaitage

        ' A new section object is built from the source section rather than sharing it, so section
        ' edits on one member do not reach the other.
        Section = New cls_Section(MyElement.Section)

        Maintiens.Clear()
        For i As Integer = 0 To MyElement.Maintiens.Count - 1
            ' Each restraint is rebuilt through its copy constructor, keeping the source order
            ' that the LTB node generation depends on.
            Maintiens.Add(New Cls_Maintien(MyElement.Maintiens(i)))
        Next

        ChargesConcentrees.Clear()
        For i As Integer = 0 To MyElement.ChargesConcentrees.Count - 1
            ChargesConcentrees.Add(New Cls_ChargesConcentrees(MyElement.ChargesConcentrees(i)))
        Next
        ChargesReparties.Clear()
        For i As Integer = 0 To MyElement.ChargesReparties.Count - 1
            ChargesReparties.Add(New Cls_ChargesReparties(MyElement.ChargesReparties(i)))
        Next

        '----------AFFECTATION DES CHARGES ELU AU CAS DE CHARGES-----------
        ChargesConcentreesELU.Clear()
        For i As Integer = 0 To MyElement.ChargesConcentreesELU.Count - 1
            ChargesConcentreesELU.Add(New Cls_ChargesConcentrees(MyElement.ChargesConcentreesELU(i)))
        Next
        ChargesRepartiesELU.Clear()
        For i As Integer = 0 To MyElement.ChargesRepartiesELU.Count - 1
            ChargesRepartiesELU.Add(New Cls_ChargesReparties(MyElement.ChargesRepartiesELU(i)))
        Next

        '----------AFFECTATION DES CHARGES ELS AU CAS DE CHARGES-----------
        ChargesConcentreesELS.Clear()
        For i As Integer = 0 To MyElement.ChargesConcentreesELS.Count - 1
            ChargesConcentreesELS.Add(New Cls_ChargesConcentrees(MyElement.ChargesConcentreesELS(i)))
        Next
        ChargesRepartiesELS.Clear()
        For i As Integer = 0 To MyElement.ChargesRepartiesELS.Count - 1
            ChargesRepartiesELS.Add(New Cls_ChargesReparties(MyElement.ChargesRepartiesELS(i)))
        Next

        '----------MODELE EF----------------------------------------------
#Region "MODELE ANALYSE LINEIQUE ET MODALE 1D"

        '----------ELEMENTS EF AFFECTES A l ELEMENT DE LA HALE'
        ElementsEF.Clear()
        ' These lists hold Integer values, so AddRange duplicates the indices instead of sharing
        ' the source list.
        ElementsEF.AddRange(MyElement.ElementsEF)
        '----------ELEMENTS EF AFFECTES A l ELEMENT DE LA HALE'
        ElementsEFAll.Clear()
        ElementsEFAll.AddRange(MyElement.ElementsEFAll)
        '----------ELEMENTS EF AFFECTES A l ELEMENT DE LA HALE POUR CALCUL ALPHACR'
        ElementsEFAlphaCrAll.Clear()
        ElementsEFAlphaCrAll.AddRange(MyElement.ElementsEFAlphaCrAll)
        '----------ELEMENTS EF AFFECTES A l ELEMENT DE LA HALE POUR CALCUL MODALE'
        ElementsModalAll.Clear()
        ElementsModalAll.AddRange(MyElement.ElementsModalAll)
        '----------NOEUDS CLEF----------------------------------------------
        NoeudsClef = MyElement.NoeudsClef.clone
        '----------NOEUDS CLEF POUR CALCUL MODALE---------------------------
        NoeudsClefModal = MyElement.NoeudsClefModal.clone
        '----------NOEUDS CLEF POUR CALCUL MODALE---------------------------
        NoeudsClefCr = MyElement.NoeudsClefCr.clone

#End Region

        '----------CRITERES DE CALCUL-------------------------------------
#Region "CRITERES DE CALCUL"

        '----------ELU-------------------------------------------------------
        CriteresELU = New Cls_VerificationELU(MyElement.CriteresELU)

        '----------ELS-------------------------------------------------------
        'Déplacement ETAGES
        DeplacementEtages.Clear()
        For i As Integer = 0 To MyElement.DeplacementEtages.Count - 1
            DeplacementEtages.Add(New Cls_DeplacementEtages(MyElement.DeplacementEtages(i)))
        Next
        'Déplacement Poteau
        u_w.Clear()
        For i As Integer = 0 To MyElement.u_w.Count - 1
            u_w.Add(New Cls_CritereELS(MyElement.u_w(i)))
        Next
        ' The governing criteria are rebuilt through their copy constructors, matching how the
        ' per-case lists are copied.
        u_wmax = New Cls_CritereELS(MyElement.u_wmax)
        'DéplacementPoutre
        w3.Clear()
        For i As Integer = 0 To MyElement.w3.Count - 1
            w3.Add(New Cls_CritereELS(MyElement.w3(i)))
        Next
        w3max = New Cls_CritereELS(MyElement.w3max)

#End Region

#Region "MODELE POUR ANALYSE EF"

        '----------INITIALISATION DU MODELE-------------------------------
        lModeleEFCreated = MyElement.lModeleEFCreated
        ' The flag and the EF model are taken together, so the copy reports a built model only
        ' when the source had one.
        ModeleEF = New Cls_ModeleEF(MyElement.ModeleEF)

#End Region

    End Sub

    '-----------------------------------------------------------------------------------------------
    'PROPRIETES DE LA PIECE
    '-----------------------------------------------------------------------------------------------
    Public ReadOnly Property Masse() As Double

        Get

            ' Mass is Longueur times section area A times the constant 7850. It follows the design
            ' length, not PhysicalLength. For example, Longueur 6 and A 0.005 give 6 × 0.005 ×
            ' 7850 = 235.5.
            Return Longueur * Section.A() * 7850

        End Get

    End Property

    Public ReadOnly Property PhysicalLength() As Double

        Get

            ' Straight-line distance between the two points in Noeud, independent of Longueur.
            Return Distance2points(Noeud(0), Noeud(1))

        End Get

    End Property

    Public ReadOnly Property fy() As Double

        Get

            ' Delegates to the section's LimiteFy. epsilon divides by this value, so a zero fy
            ' gives an infinite epsilon.
            Return Section.LimiteFy()

        End Get

    End Property

    Public ReadOnly Property epsilon() As Double

        Get

            ' epsilon = sqrt(235000000 / fy), with fy in the unit of that constant. fy = 235000000
            ' gives 1, and fy = 355000000 gives sqrt(0.662) ≈ 0.814.
            Return Math.Sqrt(235000000.0 / fy)

        End Get

    End Property

    '###################################################################################################
    'CONSTRUCTION CHARGES DEFINIES LINEIQUES, REPARTIES ET NODALES DE LA POUTRE
    '###################################################################################################
    Public Sub ChargesCombineesElementELU(ByVal MyCombinaison As Cls_Combinaison, _
                                          ByVal MyCasCharges As List(Of Cls_CasDeCharges), _
                                          ByVal iComb As Integer, _
                                          ByVal lPhiPourBilanMasse As Boolean, _
                                          Optional ByVal ContinuityFactor As Double = 1)

        '----------CHARGES CONCENTREES-----------------------------------
        Dim PhiCas As Double
        ' Scales each active point load whose case is also active by that case's combination
        ' factor, then appends the result tagged with iComb. Nothing is cleared, so the caller
        ' must empty the ELU lists before the first combination, and a second call with the same
        ' iComb adds duplicates. MyCasCharges is indexed directly by iCasDeCharges, so every
        ' load's case index must fall inside that list.
        For i As Integer = 0 To ChargesConcentrees.Count - 1
            ' Both the load's own lActive flag and its load case's lActive flag must be set for
            ' the load to enter the combination.
            If ChargesConcentrees(i).lActive AndAlso MyCasCharges(ChargesConcentrees(i).iCasDeCharges).lActive Then

                'PhiCas permet de capter les notions iCasSoumisFrottement et iCasSoumisDilatThermique
                'ces derniers n'ont pas de coefficient phi associé mais impactent le cas de charge FingCas 
                PhiCas = Math.Abs(Mod_Outils.CoefCombination(MyCombinaison, MyCasCharges, ChargesConcentrees(i).iCasDeCharges, lPhiPourBilanMasse))

                ' PhiCas is already an absolute value. Loads whose factor is zero within IsGreater
                ' are not added at all, so the ELU lists only hold contributing loads.
                If IsGreater(Math.Abs(PhiCas), 0) Then
                    ' The copy keeps position, reference frame, vertical position and the other
                    ' load data. Only the case tag and the force values are overwritten below.
                    ChargesConcentreesELU.Add(New Cls_ChargesConcentrees(ChargesConcentrees(i)))
                    With ChargesConcentreesELU(ChargesConcentreesELU.Count - 1)
                        .iCasDeCharges = iComb
                        ' Example: PhiCas 1.35 and Fv = -10 give an ELU Fv of -13.5. The source
                        ' sign is kept because PhiCas is never negative.
                        .Fh = PhiCas * ChargesConcentrees(i).Fh
                        .Fv = PhiCas * ChargesConcentrees(i).Fv
                        .M = PhiCas * ChargesConcentrees(i).M
                        '----------la charge est de meme sens que le cas sismique?
                        If Not lPhiPourBilanMasse AndAlso Not MyCombinaison.TypeCombSEISME = enu_TypeCombSEISME.pasSEIME AndAlso MyCombinaison.Coefficients(ChargesConcentrees(i).iCasDeCharges) < 0 Then
                            ' This applies in a seismic combination when the call is not for a
                            ' mass balance and the raw coefficient of the case is negative. Only
                            ' the horizontal force is flipped: PhiCas 1 and Fh 5 give Fh = -5,
                            ' while Fv and M keep the positive factor.
                            .Fh = -PhiCas * ChargesConcentrees(i).Fh
                        End If
                        '----------pour le titre de note
                        .iCasSismique = ChargesConcentrees(i).iCasSismique
                    End With
                End If

            End If
        Next

        '----------CHARGES REPARTIES-------------------------------------
        For i As Integer = 0 To ChargesReparties.Count - 1
            ' Distributed loads pass the same two activity tests as point loads.
            If ChargesReparties(i).lActive AndAlso MyCasCharges(ChargesReparties(i).iCasDeCharges).lActive Then

                ' For a mass-balance call, distributed loads from seismic load cases are left out
                ' entirely; otherwise every active case is processed.
                If Not lPhiPourBilanMasse OrElse MyCasCharges(ChargesReparties(i).iCasDeCharges).Type <> Enu_TypeCasCharges.Seisme Then

                    'PhiCas permet de capter les notions iCasSoumisFrottement et iCasSoumisDilatThermique
                    'ces derniers n'ont pas de coefficient phi associé mais impactent le cas de charge FingCas 
                    PhiCas = Math.Abs(Mod_Outils.CoefCombination(MyCombinaison, MyCasCharges, ChargesReparties(i).iCasDeCharges, lPhiPourBilanMasse))

                    If IsGreater(Math.Abs(PhiCas), 0) Then
                        ' Each accepted distributed load is copied, so positions, frame and
                        ' vertical position come from the source and only case tag and intensities
                        ' change.
                        ChargesRepartiesELU.Add(New Cls_ChargesReparties(ChargesReparties(i)))
                        With ChargesRepartiesELU(ChargesRepartiesELU.Count - 1)
                            .iCasDeCharges = iComb
                            ' ContinuityFactor multiplies only loads from Neige, NeigeAccidentelle
                            ' and Vent cases, plus the entry at index 1 of ChargesReparties when
                            ' it belongs to load case 0. With the default factor of 1, both
                            ' branches give the same values.
                            If MyCasCharges(ChargesReparties(i).iCasDeCharges).Type = Enu_TypeCasCharges.Neige OrElse _
                               MyCasCharges(ChargesReparties(i).iCasDeCharges).Type = Enu_TypeCasCharges.NeigeAccidentelle OrElse _
                               MyCasCharges(ChargesReparties(i).iCasDeCharges).Type = Enu_TypeCasCharges.Vent OrElse _
                               (ChargesReparties(i).iCasDeCharges = 0 AndAlso i = 1) Then
                                ' Example: PhiCas 1.5, ContinuityFactor 1.25 and qv1 = -2 give -2
                                ' × 1.5 × 1.25 = -3.75.
                                .qh1 = PhiCas * ChargesReparties(i).qh1 * ContinuityFactor
                                .qh2 = PhiCas * ChargesReparties(i).qh2 * ContinuityFactor
                                .qv1 = PhiCas * ChargesReparties(i).qv1 * ContinuityFactor
                                .qv2 = PhiCas * ChargesReparties(i).qv2 * ContinuityFactor
                            Else
                                .qh1 = PhiCas * ChargesReparties(i).qh1
                                .qh2 = PhiCas * ChargesReparties(i).qh2
                                .qv1 = PhiCas * ChargesReparties(i).qv1
                                .qv2 = PhiCas * ChargesReparties(i).qv2
                            End If
                        End With
                    End If

                End If

            End If
        Next

    End Sub

#Region "REGLES "

    ''' <summary>
    ''' Returns False as soon as two neighbouring restraints in list order are SemelleInf and
    ''' SemelleSup, in either order. A DeuxSemelles restraint between them breaks the pair, so Inf,
    ''' DeuxSemelles, Sup passes while Inf, Sup fails. With zero or one restraint the loop body
    ''' never runs and the result is True.
    ''' </summary>
    Public Function CheckRestraints() As Boolean

        '----------REGLE : SI SEMELLE_SUP(X1) > SEMELLE_INF(X2) alors .Maintiens = False-----------------------
        Dim Reglevalide As Boolean = True
        For i As Integer = 0 To Maintiens.Count - 2
            If (Maintiens(i).Type = enu_TypeMaintien.SemelleInf AndAlso Maintiens(i + 1).Type = enu_TypeMaintien.SemelleSup) OrElse
                    (Maintiens(i).Type = enu_TypeMaintien.SemelleSup AndAlso Maintiens(i + 1).Type = enu_TypeMaintien.SemelleInf) Then
                Reglevalide = False
                Exit For
            End If
        Next
        Return Reglevalide

    End Function

#End Region

#Region "SAUVEGARDE DES RESULTATS"

    ''' <summary>
    ''' Writes the ELU criteria, then story drifts, u_w, u_wmax, w3 and w3max. Each list is written
    ''' as its Count followed by its items. OpenResults reads in exactly this order, so a change
    ''' here needs the same change there. lOK is passed down ByRef, and each later block is skipped
    ''' once it turns False, leaving a partial stream.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As BinaryWriter, ByVal MyPortique As Cls_Portique, ByRef lOK As Boolean)

        '----------ELU-----------------------------------------------------
        CriteresELU.SaveResults(BinaryStream, lOK)

        '----------DEPLACEMENT ETAGES--------------------------------------
        If lOK Then
            ' List.Count is an Integer, so the count is written as four bytes and read back by
            ' ReadInt32 in OpenResults.
            BinaryStream.Write(DeplacementEtages.Count)
            For i As Integer = 0 To DeplacementEtages.Count - 1
                DeplacementEtages(i).SaveResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If

        '----------DEPLACEMENT POTEAU--------------------------------------
        If lOK Then
            ' Same pattern as the story drifts: count first, then each criterion, stopping at the
            ' first failure.
            BinaryStream.Write(u_w.Count)
            For i As Integer = 0 To u_w.Count - 1
                u_w(i).SaveResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If
        ' The governing criterion follows its list directly; OpenResults expects it at this exact
        ' position.
        If lOK Then
            u_wmax.SaveResults(BinaryStream, lOK)
        End If

        '----------DEPLACEMENT POUTRE--------------------------------------
        If lOK Then
            BinaryStream.Write(w3.Count)
            For i As Integer = 0 To w3.Count - 1
                w3(i).SaveResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If
        If lOK Then
            w3max.SaveResults(BinaryStream, lOK)
        End If

    End Sub

    ''' <summary>
    ''' Mirror of SaveResults. Each list is cleared and rebuilt with as many new objects as the
    ''' stored count, and each object fills itself through its own OpenResults. On failure the list
    ''' keeps the items added so far, including the one that failed, and later blocks are left
    ''' untouched.
    ''' </summary>
    Public Sub OpenResults(ByRef BinaryStream As BinaryReader, ByRef lOK As Boolean)

        '----------ELU-----------------------------------------------------
        CriteresELU.OpenResults(BinaryStream, lOK)

        Dim nbItems As Integer

        '----------DEPLACEMENT ETAGES--------------------------------------
        If lOK Then
            ' A stored count of zero leaves the list empty, because the loop bound becomes -1.
            nbItems = BinaryStream.ReadInt32()
            DeplacementEtages.Clear()
            For i As Integer = 0 To nbItems - 1
                ' The new object is added before it is read, so it is reached through the loop
                ' index, which matches its position in the freshly cleared list.
                DeplacementEtages.Add(New Cls_DeplacementEtages)
                DeplacementEtages(i).OpenResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If

        '----------DEPLACEMENT POTEAU--------------------------------------
        If lOK Then
            ' The same count-then-items sequence as SaveResults wrote for u_w.
            nbItems = BinaryStream.ReadInt32()
            u_w.Clear()
            For i As Integer = 0 To nbItems - 1
                u_w.Add(New Cls_CritereELS)
                u_w(i).OpenResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If
        If lOK Then
            u_wmax.OpenResults(BinaryStream, lOK)
        End If

        '----------DEPLACEMENT POUTRE--------------------------------------
        If lOK Then
            nbItems = BinaryStream.ReadInt32()
            w3.Clear()
            For i As Integer = 0 To nbItems - 1
                w3.Add(New Cls_CritereELS)
                w3(i).OpenResults(BinaryStream, lOK)
                If Not lOK Then Exit For
            Next
        End If
        If lOK Then
            w3max.OpenResults(BinaryStream, lOK)
        End If

    End Sub

#End Region

#Region "PROPRIETES DE GAUCHISSEMENT POUR L EFFET DE TAPER"

    ''' <summary>
    ''' Taper warping term for LTB element numelem, which spans lst_Nodes(numelem - 1) to
    ''' lst_Nodes(numelem), so numelem must be at least 1. Two haunch sections are interpolated at
    ''' the fraction EpsTAPER inside each end. The slopes of HIw over those two short end intervals
    ''' are then differenced to approximate a second derivative, and twice that value is returned.
    ''' </summary>
    Private Function IpsiElem(ByVal numelem As Integer) As Double

        Dim lSemelleFilante As Boolean
        Dim JarretEps1 As struc_Jarret, JarretEps2 As struc_Jarret
        Dim x1 As Double = lst_Nodes(numelem - 1).x
        Dim dx As Double
        Dim x2 As Double = lst_Nodes(numelem).x
        dx = x2 - x1
        ' lSemelleFilante becomes True when an end section or an interpolated section is an
        ' AvecSemelleFilante haunch no deeper than H + Tf. The function then returns 0.
        lSemelleFilante = False

        '----------SECTION A EpsTAPER DE L EXTREMITE GAUCHE----------------
        If lst_Nodes(numelem - 1).Jarret.lJarret OrElse lst_Nodes(numelem).Jarret.lJarret Then
            ' Example: end depths 0.8 and 0.6 with EpsTAPER 0.1 give 0.8 + (0.6 - 0.8) × 0.1 =
            ' 0.78 here and 0.8 - 0.2 × 0.9 = 0.62 for JarretEps2.
            JarretEps1.Dh = lst_Nodes(numelem - 1).Jarret.Dh + (lst_Nodes(numelem).Jarret.Dh - lst_Nodes(numelem - 1).Jarret.Dh) * DEFAULTS.EpsTAPER
            JarretEps1.lJarret = True
            ' The interpolated section takes its haunch type from the left node when that node is
            ' haunched, otherwise from the right node.
            If lst_Nodes(numelem - 1).Jarret.lJarret Then
                JarretEps1.TypeJarret = lst_Nodes(numelem - 1).Jarret.TypeJarret
            Else
                JarretEps1.TypeJarret = lst_Nodes(numelem).Jarret.TypeJarret
            End If
            If lst_Nodes(numelem - 1).Jarret.lJarret Then
                lSemelleFilante = (lst_Nodes(numelem - 1).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso lst_Nodes(numelem - 1).Jarret.Dh <= Section.H + Section.Tf)
            End If
            If Not lSemelleFilante AndAlso lst_Nodes(numelem).Jarret.lJarret Then
                lSemelleFilante = (lst_Nodes(numelem).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso lst_Nodes(numelem).Jarret.Dh <= Section.H + Section.Tf)
            End If
            If Not lSemelleFilante Then
                lSemelleFilante = (JarretEps1.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso JarretEps1.Dh <= Section.H + Section.Tf)
            End If
        Else
            ' CreationModeleLTBeamN only calls this when at least one end is haunched, through
            ' TAPEREFFECT, so this branch is not reached from there.
            JarretEps1.lJarret = False
        End If

        '----------SECTION A EpsTAPER DE L EXTREMITE DROITE----------------
        If lst_Nodes(numelem - 1).Jarret.lJarret OrElse lst_Nodes(numelem).Jarret.lJarret Then
            JarretEps2.Dh = lst_Nodes(numelem - 1).Jarret.Dh + (lst_Nodes(numelem).Jarret.Dh - lst_Nodes(numelem - 1).Jarret.Dh) * (1 - DEFAULTS.EpsTAPER)
            JarretEps2.lJarret = True
            If lst_Nodes(numelem - 1).Jarret.lJarret Then
                JarretEps2.TypeJarret = lst_Nodes(numelem - 1).Jarret.TypeJarret
            Else
                JarretEps2.TypeJarret = lst_Nodes(numelem).Jarret.TypeJarret
            End If
            ' The check on the right interpolated section runs only if no earlier section already
            ' triggered it.
            If Not lSemelleFilante Then
                lSemelleFilante = (JarretEps2.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso JarretEps2.Dh <= Section.H + Section.Tf)
            End If
        Else
            JarretEps2.lJarret = False
        End If

        ' A zero result here is later ramped into neighbouring elements by CreationModeleLTBeamN
        ' when the haunch has a continuous flange.
        If lSemelleFilante Then Return 0

        '----------DERIVEE SECONDE DE IW------------------------------------
        Dim dIw1 As Double = (Section.HIw(JarretEps1) - Section.HIw(lst_Nodes(numelem - 1).Jarret)) / (DEFAULTS.EpsTAPER * dx)
        ' Example with dx 2 and EpsTAPER 0.1: dIw1 is the HIw change over the first 0.2 divided by
        ' 0.2, and dIw2 is the change over the last 0.2 divided by 0.2.
        Dim dIw2 As Double = (Section.HIw(lst_Nodes(numelem).Jarret) - Section.HIw(JarretEps2)) / (DEFAULTS.EpsTAPER * dx)
        ' The slope difference is divided by (1 - EpsTAPER) × dx, the spacing between the
        ' midpoints of the two short intervals (1.8 in the example above).
        Dim d2Iw As Double = (dIw2 - dIw1) / ((1 - DEFAULTS.EpsTAPER) * dx)
        Return 2 * d2Iw

    End Function

    ''' <summary>
    ''' First derivative of the warping constant along element numelem: the HIw difference between
    ''' its end nodes divided by their x spacing. For example, 3e-6 at the left, 2e-6 at the right
    ''' and dx 0.5 give -2e-6. It returns 0 when either end node is an AvecSemelleFilante haunch no
    ''' deeper than H + Tf, the same test IpsiElem applies to its end sections.
    ''' </summary>
    Private Function IwpsiElem(ByVal numelem As Integer) As Double

        Dim dIw As Double
        Dim lSemelleFilante As Boolean
        Dim x1 As Double = lst_Nodes(numelem - 1).x
        Dim dx As Double
        Dim x2 As Double = lst_Nodes(numelem).x
        dx = x2 - x1

        '----------DERIVEE PREMIERE DE IW-----------------------------------
        dIw = (Section.HIw(lst_Nodes(numelem).Jarret) - Section.HIw(lst_Nodes(numelem - 1).Jarret)) / dx

        ' Only the two end nodes are tested here; no interpolated sections are built for this
        ' term.
        lSemelleFilante = False
        If lst_Nodes(numelem - 1).Jarret.lJarret Then
            lSemelleFilante = (lst_Nodes(numelem - 1).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso lst_Nodes(numelem - 1).Jarret.Dh <= Section.H + Section.Tf)
        End If
        If Not lSemelleFilante AndAlso lst_Nodes(numelem).Jarret.lJarret Then
            lSemelleFilante = (lst_Nodes(numelem).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso lst_Nodes(numelem).Jarret.Dh <= Section.H + Section.Tf)
        End If

        If lSemelleFilante Then Return 0
        Return dIw

    End Function

    ''' <summary>
    ''' Taper term for element numelem that weights each flange's weak-axis inertia by the rate of
    ''' change of its distance from the shear centre. Inertias use t·b³/12 with width and thickness
    ''' averaged over both ends. The code takes the top-flange distance as H - zG - zS and the
    ''' bottom-flange distance as zG + zS.
    ''' </summary>
    Private Function IpsiyElem(ByVal numelem As Integer) As Double

        Dim dSup, dInf, dJar, bSup, bInf, bJar, bSup1, bSup2, bInf1, bInf2, bJar1, bJar2, Hmoy, H1, hJar1, hJar2, H2, Ipsiy, IzSup, IzInf, IzJar, tSup, tInf, tJar, tSup1, tSup2, tInf1, tInf2, tJar1, tJar2 As Double
        Dim x1 As Double = lst_Nodes(numelem - 1).x
        Dim dx As Double
        Dim x2 As Double = lst_Nodes(numelem).x
        dx = x2 - x1

        '----------HAUTEURS AUX EXTREMITES----------------------------------
        If lst_Nodes(numelem - 1).Jarret.lJarret Then
            ' A haunch depth becomes the end height when the haunch is SansSemelleFilante or no
            ' deeper than H + Tf. A deeper AvecSemelleFilante haunch keeps height H and is
            ' modelled instead as an extra flange further down.
            If lst_Nodes(numelem - 1).Jarret.TypeJarret = enu_TypeJarret.SansSemelleFilante OrElse lst_Nodes(numelem - 1).Jarret.Dh <= Section.H + Section.Tf Then
                H1 = lst_Nodes(numelem - 1).Jarret.Dh
            Else
                H1 = Section.H
            End If
        Else
            H1 = Section.H
        End If
        If lst_Nodes(numelem).Jarret.lJarret Then
            If lst_Nodes(numelem).Jarret.TypeJarret = enu_TypeJarret.SansSemelleFilante OrElse lst_Nodes(numelem).Jarret.Dh <= Section.H + Section.Tf Then
                H2 = lst_Nodes(numelem).Jarret.Dh
            Else
                H2 = Section.H
            End If
        Else
            H2 = Section.H
        End If

        Dim zGmoy As Double
        ' Haunch-aware centroid and shear-centre positions at both ends; HzG and HzS receive the
        ' node's haunch data directly.
        Dim zG1 As Double = Section.HzG(lst_Nodes(numelem - 1).Jarret)
        Dim zG2 As Double = Section.HzG(lst_Nodes(numelem).Jarret)
        Dim zSmoy As Double
        Dim zS1 As Double = Section.HzS(lst_Nodes(numelem - 1).Jarret)
        Dim zS2 As Double = Section.HzS(lst_Nodes(numelem).Jarret)

        '----------DIMENSIONS DES SEMELLES-----------------------------------
        bSup1 = Section.Bf
        ' All flanges start with the plain section's width and thickness. The extra-flange terms
        ' start at zero, so an element without an AvecSemelleFilante haunch gets no third-flange
        ' contribution.
        bInf1 = Section.Bf
        bSup2 = Section.Bf
        bInf2 = Section.Bf
        tSup1 = Section.Tf
        tSup2 = Section.Tf
        tInf1 = Section.Tf
        tInf2 = Section.Tf
        bJar1 = 0
        tJar1 = 0
        hJar1 = 0
        bJar2 = 0
        tJar2 = 0
        hJar2 = 0

        ' For an AvecSemelleFilante haunch, a shallow one changes the bottom flange thickness to
        ' HTf of that haunch. One deeper than H + Tf adds a flange of width Bf and thickness Tf at
        ' hJar = Dh - H. Example: H 0.4, Tf 0.015 and Dh 0.7 give hJar 0.3.
        If lst_Nodes(numelem - 1).Jarret.lJarret AndAlso lst_Nodes(numelem - 1).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
            If lst_Nodes(numelem - 1).Jarret.Dh <= Section.H + Section.Tf Then
                tInf1 = Section.HTf(lst_Nodes(numelem - 1).Jarret)
            Else
                bJar1 = Section.Bf
                tJar1 = Section.Tf
                hJar1 = lst_Nodes(numelem - 1).Jarret.Dh - Section.H
            End If
        End If
        If lst_Nodes(numelem).Jarret.lJarret AndAlso lst_Nodes(numelem).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
            If lst_Nodes(numelem).Jarret.Dh <= Section.H + Section.Tf Then
                tInf2 = Section.HTf(lst_Nodes(numelem).Jarret)
            Else
                bJar2 = Section.Bf
                tJar2 = Section.Tf
                hJar2 = lst_Nodes(numelem).Jarret.Dh - Section.H
            End If
        End If

        '----------VALEURS MOYENNES------------------------------------------
        bSup = (bSup1 + bSup2) / 2
        bInf = (bInf1 + bInf2) / 2
        ' Averaging a third-flange value with a zero end gives half of it, so an element with the
        ' extra flange at one end only carries half its width and thickness.
        bJar = (bJar1 + bJar2) / 2
        tSup = (tSup1 + tSup2) / 2
        tInf = (tInf1 + tInf2) / 2
        tJar = (tJar1 + tJar2) / 2
        Hmoy = (H1 + H2) / 2
        zGmoy = (zG1 + zG2) / 2
        zSmoy = (zS1 + zS2) / 2

        '----------DERIVEES DES DISTANCES AU CENTRE DE CISAILLEMENT----------
        dSup = (Math.Abs(H2 - zG2 - zS2) - Math.Abs(H1 - zG1 - zS1)) / dx
        ' Distances are taken as absolute values before differencing, so only the change in their
        ' magnitude per unit length counts. The extra flange is measured as zG + zS - hJar.
        dInf = (Math.Abs(zG2 + zS2) - Math.Abs(zG1 + zS1)) / dx
        dJar = (Math.Abs(zG2 + zS2 - hJar2) - Math.Abs(zG1 + zS1 - hJar1)) / dx

        '----------INERTIES DES SEMELLES-------------------------------------
        IzSup = tSup * bSup ^ 3 / 12
        IzInf = tInf * bInf ^ 3 / 12
        IzJar = tJar * bJar ^ 3 / 12

        ' The sign of the extra-flange term depends on whether zG2 + zS2 exceeds hJar2 at the
        ' right end. Without an extra flange IzJar is 0, so the choice has no effect.
        If zG2 + zS2 > hJar2 Then
            Ipsiy = dSup * IzSup - dInf * IzInf - dJar * IzJar
        Else
            Ipsiy = dSup * IzSup - dInf * IzInf + dJar * IzJar
        End If
        Return Ipsiy

    End Function

#End Region

#Region "CREATION DU MODELE LTX POUR ANALYSE LTB"

    ''' <summary>
    ''' Builds the LTB discretisation for this member. It splits the member into straight and haunch
    ''' segments, spreads nodes over them in proportion to their lengths, merges or inserts
    ''' restraint nodes, and fills the element properties and node restraints of a new
    ''' ModeleLTBeamN. lJarretAGauche selects which end carries MyJarret; MyJarretFaitage is the
    ''' haunch at the other end. Lengths are summed from the bars in ElementsEFAll, so that list
    ''' must agree with the counts nbNodesFE returns.
    ''' </summary>
    Public Sub CreationModeleLTBeamN(ByVal MyPortique As Cls_Portique, _
                                     ByVal MyJarret As struc_Jarret, ByVal MyJarretFaitage As struc_Jarret, _
                                     ByVal lJarretAGauche As Boolean, _
                                     ByVal nbElementsLTB As Integer, ByVal nbElementsFE As Integer)

        '----------INITIALISATIONS----------------------------------------------------------------------
        ModeleLTBeamN = New Cls_LTBeamN

        Dim dblLongueurSegment As Double
        Dim iNumMaintien As Integer
        Dim nbNodes As Integer

        '----------NORMALISATION DE LA LISTE DES NOEUDS-------------------------------------------------
        lst_Nodes.Clear()

        '----------POINTS INTERMEDIAIRES----------------------------------------------------------------
        Dim leftJarret, rightJarret, xSNL As Double
        Dim i, j, k, n, jStart, NodeEF As Integer
        '----------CREATION DES NOEUDS DU MODELE PAR DISCRETISATION METHODE LTBeamN---------------------
        Dim lengthArray As Double() = New Double() {MyPortique.ModeleEF.LongueurBarreEF(ElementsEFAll)}
        ' -1 marks "no haunch at this end". Node tests below check the haunch flags before
        ' comparing x with these bounds.
        leftJarret = -1 : rightJarret = -1
        ' Each branch fills lengthArray with one entry per segment, in order along the member.
        ' Haunch segments are bar lengths times the cosine of the haunch angle minus Angle;
        ' straight segments are plain sums. leftJarret becomes the end of a leading haunch segment
        ' and rightJarret the start of a trailing one.
        If MyJarret.lJarret Then
            If lJarretAGauche Then
                'ARBALETRIER + TRAVERSE + JARRET + FAITAGE
                nbNodes = 0
                ReDim lengthArray(nbNodes)

                For j = 0 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE)
                    lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(j)) * Math.Cos(AngleJarret - Angle)
                Next
                ' Example: three haunch bars of 0.5 with AngleJarret - Angle = 0.1 give leftJarret
                ' ≈ 3 × 0.5 × 0.995 = 1.49.
                leftJarret = lengthArray(nbNodes)
                nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                ' The straight segment reads the bars that follow the haunch bars in
                ' ElementsEFAll, offset by the haunch bar count.
                For j = 1 To nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE)
                    lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Jarrets, nbElementsFE) + j))
                Next
                If MyJarretFaitage.lJarret Then
                    rightJarret = 0
                    ' rightJarret is the sum of all segments before the trailing haunch, so it is
                    ' the abscissa where that haunch starts.
                    For j = 0 To lengthArray.GetUpperBound(0)
                        rightJarret += lengthArray(j)
                    Next
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    For j = 1 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE)
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Jarrets, nbElementsFE) + nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) + j)) * Math.Cos(AngleJarretFaitage - Angle)
                    Next
                End If
            Else
                ' When MyJarret is at the far end, a ridge haunch can lead the member. The segment
                ' order then becomes ridge haunch, straight part, haunch.
                If MyJarretFaitage.lJarret Then
                    'JARRET FAITAGE + FAITAGE + ARBALETRIER + JARRET + TRAVERSE
                    nbNodes = 0
                    ReDim lengthArray(nbNodes)

                    ' The leading ridge haunch is projected with the cosine of Angle minus
                    ' AngleJarretFaitage.
                    For i = 0 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE) - 1
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(i)) * Math.Cos(-AngleJarretFaitage + Angle)
                    Next
                    leftJarret = lengthArray(nbNodes)
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    For i = 0 To nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) - 1
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Jarrets, nbElementsFE) + i))
                    Next
                    rightJarret = 0
                    For i = 0 To lengthArray.GetUpperBound(0)
                        rightJarret += lengthArray(i)
                    Next
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    For i = 1 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE)
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Jarrets, nbElementsFE) + nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) + i)) * Math.Cos(AngleJarret - Angle)
                    Next
                Else
                    '----------JARRET + TRAVERSE Arbaletriers seuls------------------
                    '----------JARRET + TRAVERSE----------------------
                    nbNodes = 0
                    ' Only MyJarret is present, at the far end: a straight segment comes first and
                    ' the projected haunch segment closes the member.
                    ReDim lengthArray(nbNodes)

                    'NOEUD SUR TRAVERSE
                    For i = 0 To nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) - 1
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(i))
                    Next
                    rightJarret = 0
                    For i = 0 To lengthArray.GetUpperBound(0)
                        rightJarret += lengthArray(i)
                    Next
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    'NOEUD SUR JARRET
                    For i = 1 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE)
                        ' The trailing haunch reads the bars after the straight-part bars and is
                        ' projected with the cosine of Angle minus AngleJarret.
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) + i)) * Math.Cos(-AngleJarret + Angle)
                    Next
                End If
            End If
        Else
            ' Without MyJarret, only the ridge haunch shapes the segments. It trails the member
            ' when lJarretAGauche is set and leads it otherwise.
            If MyJarretFaitage.lJarret Then
                If lJarretAGauche Then
                    nbNodes = 0
                    ReDim lengthArray(nbNodes)
                    '----------ARBALETRIER + TRAVERSEE----------------------
                    For i = 0 To nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE)
                        ' The straight segment is read first and its sum becomes rightJarret,
                        ' where the trailing ridge haunch starts.
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(i))
                    Next
                    'NOEUD SUR arbaletrier
                    rightJarret = 0
                    For i = 0 To lengthArray.GetUpperBound(0)
                        rightJarret += lengthArray(i)
                    Next
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    'JARRET FAITAGE 
                    For i = 1 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE)
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) + i)) * Math.Cos(AngleJarretFaitage - Angle)
                    Next
                Else
                    '----------JARRET FAITAGE + PANNE FAITAGE Poteau Faitage & Arbaletriers droite----------------------
                    nbNodes = 0
                    ReDim lengthArray(nbNodes)

                    'NOEUD SUR JARRET FAITAGE 
                    For i = 0 To nbNodesFE(enu_Elements.Jarrets, nbElementsFE) - 1
                        ' The leading ridge haunch comes first, and its projected length becomes
                        ' leftJarret.
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(i)) * Math.Cos(-AngleJarretFaitage + Angle)
                    Next
                    leftJarret = lengthArray(nbNodes)
                    nbNodes += 1 : ReDim Preserve lengthArray(nbNodes)
                    '----------ARBALETRIER + TRAVERSEE----------------------
                    For i = 0 To nbNodesFE(enu_Elements.Arbaletriers, nbElementsFE) - 1
                        lengthArray(nbNodes) += MyPortique.ModeleEF.LongueurBarre(ElementsEFAll.Item(nbNodesFE(enu_Elements.Jarrets, nbElementsFE) + i))
                    Next
                End If
            End If
        End If

        '----------CALCUL DE LA LONGUEUR TOTALE DE L ELEMENT--------------------------------------------
        Dim Ltot As Double = 0
        ' Ltot is the projected length that is actually discretised. It can differ from Longueur,
        ' which here only sets the restraint snapping tolerance.
        For i = 0 To lengthArray.GetUpperBound(0)
            Ltot += lengthArray(i)
        Next

        '----------LONGUEUR MINIMALE pour creer un noeud LTB--------------------------------------------
        dblLongueurSegment = Math.Max(Longueur / nbElementsLTB / 5, LELEM_Min)

        '----------INITIALISATION DE LA POSITION DU PREMIER NOEUD--------------------------------------
        xSNL = 0

        '----------AJOUT DES NOEUDS PAR ORDRE CROISSANT------------------------------------------------
        iNumMaintien = 0 : k = -1
        ' dblLongueurSegment is Longueur / nbElementsLTB / 5, since LELEM_Min is 0. It is the
        ' tolerance for snapping restraints to nodes: Longueur 10 and nbElementsLTB 20 give 0.1.
        ' The loop walks the segments in order, continuing from the last node created.
        For i = 0 To lengthArray.GetUpperBound(0)

            '----------NOMBRE DE NOEUDS SUR LA LONGUEUR----------------------------------------
            nbNodes = CInt(lengthArray(i) / Ltot * nbElementsLTB)

            '----------LE PREMIER NOEUD D UN TRONCON SUIVANT EST DEJA CREE--------------------
            jStart = 0
            ' Segments 1.5 and 8.5 with Ltot 10 and nbElementsLTB 20 give 3 and 17 elements; CInt
            ' rounds to nearest, with ties to even. Each later segment starts at j = 1 because its
            ' first point is the previous segment's last node, so the example gives 4 + 17 = 21
            ' nodes before any restraint insertion.
            If i > 0 Then jStart = 1

            '----------GESTION DES NOEUDS INTERMEDIAIRES et extrêmes---------------------------------
            For j = jStart To nbNodes
                lst_Nodes.Add(New Cls_NoeudLTB)
                k += 1
                ' Nodes are evenly spaced within each segment, offset by xSNL, the x of the last
                ' node placed so far.
                lst_Nodes(k).x = xSNL + j * lengthArray(i) / nbNodes

                ' Nodes before leftJarret get a depth falling linearly from the haunch depth at x
                ' = 0 to H at the end of the first segment. Example: Dh 0.8, H 0.4, segment length
                ' 1.5 and x 0.75 give 0.4 × 0.5 + 0.4 = 0.6.
                If ((MyJarret.lJarret AndAlso lJarretAGauche) OrElse (MyJarretFaitage.lJarret AndAlso lJarretAGauche = False)) AndAlso lst_Nodes(k).x < leftJarret Then
                    lst_Nodes(k).Jarret.lJarret = True
                    If (MyJarret.lJarret AndAlso lJarretAGauche) Then
                        lst_Nodes(k).Jarret.Dh = (MyJarret.Dh - Section.H) * (lengthArray(0) - lst_Nodes(k).x) / lengthArray(0) + Section.H
                        lst_Nodes(k).Jarret.TypeJarret = MyJarret.TypeJarret
                    Else
                        lst_Nodes(k).Jarret.Dh = (MyJarretFaitage.Dh - Section.H) * (lengthArray(0) - lst_Nodes(k).x) / lengthArray(0) + Section.H
                        lst_Nodes(k).Jarret.TypeJarret = MyJarretFaitage.TypeJarret
                    End If
                ElseIf ((MyJarret.lJarret AndAlso lJarretAGauche = False) OrElse (MyJarretFaitage.lJarret AndAlso lJarretAGauche)) AndAlso lst_Nodes(k).x > rightJarret Then
                    lst_Nodes(k).Jarret.lJarret = True
                    If (MyJarret.lJarret AndAlso lJarretAGauche = False) Then
                        lst_Nodes(k).Jarret.Dh = (MyJarret.Dh - Section.H) * (lst_Nodes(k).x - rightJarret) / lengthArray(lengthArray.GetUpperBound(0)) + Section.H
                        lst_Nodes(k).Jarret.TypeJarret = MyJarret.TypeJarret
                    Else
                        lst_Nodes(k).Jarret.Dh = (MyJarretFaitage.Dh - Section.H) * (lst_Nodes(k).x - rightJarret) / lengthArray(lengthArray.GetUpperBound(0)) + Section.H
                        lst_Nodes(k).Jarret.TypeJarret = MyJarretFaitage.TypeJarret
                    End If
                Else
                    ' Plain nodes store Dh = H, so later averaging and interpolation can read Dh
                    ' on any node.
                    lst_Nodes(k).Jarret.lJarret = False
                    lst_Nodes(k).Jarret.Dh = Section.H
                End If

                ' Restraints are consumed in list order, at most one per generated node, so
                ' Maintiens must be sorted by Position. A restraint within dblLongueurSegment of
                ' the new node is attached to it. Otherwise, a restraint lying at least that
                ' tolerance clear of both the previous node and the new node gets its own node
                ' inserted between them.
                If iNumMaintien <= Maintiens.Count - 1 Then
                    If Math.Abs(Maintiens(iNumMaintien).Position - lst_Nodes(k).x) < dblLongueurSegment Then

                        '----------le noeud est deja un maintien-------------------------------------
                        lst_Nodes(k).lMaintien = True
                        ' The attached restraint is a copy, so later edits to Maintiens do not
                        ' change the LTB node.
                        lst_Nodes(k).Maintien = New Cls_Maintien(Maintiens(iNumMaintien))
                        iNumMaintien += 1

                    ElseIf k > 0 AndAlso lst_Nodes(k - 1).x + dblLongueurSegment <= Maintiens(iNumMaintien).Position AndAlso _
                            Maintiens(iNumMaintien).Position <= lst_Nodes(k).x - dblLongueurSegment Then

                        ' Inserting at index k pushes the generated node to k + 1. The haunch data
                        ' below goes to the inserted node, and k is then advanced so it points
                        ' again at the generated node.
                        lst_Nodes.Insert(k, New Cls_NoeudLTB(Maintiens(iNumMaintien).Position, False, True, Maintiens(iNumMaintien)))
                        'GESTION DES JARRETS
                        If ((MyJarret.lJarret AndAlso lJarretAGauche) OrElse (MyJarretFaitage.lJarret AndAlso lJarretAGauche = False)) AndAlso lst_Nodes(k).x < leftJarret Then
                            ' The inserted restraint node gets its haunch flag and depth from the
                            ' same linear rules as generated nodes, so section averaging and taper
                            ' terms treat it like any other node.
                            lst_Nodes(k).Jarret.lJarret = True
                            lst_Nodes(k).Jarret.TypeJarret = MyJarret.TypeJarret
                            If (MyJarret.lJarret AndAlso lJarretAGauche) Then
                                lst_Nodes(k).Jarret.Dh = (MyJarret.Dh - Section.H) * (lengthArray(0) - lst_Nodes(k).x) / lengthArray(0) + Section.H
                            Else
                                lst_Nodes(k).Jarret.Dh = (MyJarretFaitage.Dh - Section.H) * (lengthArray(0) - lst_Nodes(k).x) / lengthArray(0) + Section.H
                            End If
                        ElseIf ((MyJarret.lJarret AndAlso lJarretAGauche = False) OrElse (MyJarretFaitage.lJarret AndAlso lJarretAGauche)) AndAlso lst_Nodes(k).x > rightJarret Then
                            lst_Nodes(k).Jarret.lJarret = True
                            lst_Nodes(k).Jarret.TypeJarret = MyJarret.TypeJarret
                            If (MyJarret.lJarret AndAlso lJarretAGauche = False) Then
                                lst_Nodes(k).Jarret.Dh = (MyJarret.Dh - Section.H) * (lst_Nodes(k).x - rightJarret) / lengthArray(lengthArray.GetUpperBound(0)) + Section.H
                            Else
                                lst_Nodes(k).Jarret.Dh = (MyJarretFaitage.Dh - Section.H) * (lst_Nodes(k).x - rightJarret) / lengthArray(lengthArray.GetUpperBound(0)) + Section.H
                            End If
                        Else
                            lst_Nodes(k).Jarret.lJarret = False
                        End If

                        ' Both counters move on together: k to the generated node again, and
                        ' iNumMaintien to the next restraint to place.
                        k += 1
                        iNumMaintien += 1
                    End If
                End If
            Next
            ' The last node in the list is always a generated one, because restraint nodes are
            ' inserted before it, so the next segment starts from that node's x.
            xSNL = lst_Nodes(lst_Nodes.Count - 1).x
        Next

        '----------CALCUL DES PROPRIETES MECANIQUES DES ELEMENTS LTB-----------------------------------
        nbNodes = lst_Nodes.Count - 1 : n = -1
        ' From here, nbNodes is the number of LTB elements, one fewer than the node count. Element
        ' arrays are sized nbNodes + 1 and used from index 1, and n = -1 means no forward taper
        ' ramp is pending.
        With ModeleLTBeamN
            .BARRES.NBELEM = CShort(nbNodes)
            ReDim .BARRES.LONGPROJ(nbNodes)
            ReDim .BARRES.RYZ(nbNodes)
            ReDim .BARRES.IZ(nbNodes)
            ReDim .BARRES.IT(nbNodes)
            ReDim .BARRES.IW(nbNodes)
            ReDim .BARRES.BETAZ(nbNodes)
            ReDim .BARRES.ZCG(nbNodes)
            ReDim .BARRES.KT1(nbNodes)
            ReDim .BARRES.KVP1(nbNodes)
            ReDim .BARRES.KTP1(nbNodes)

            ' The taper arrays are sized from NBELEM, which holds the same count as nbNodes after
            ' the CShort conversion.
            ReDim .BARRES.TAPEREFFECT(.BARRES.NBELEM)
            ReDim .BARRES.IPSI(.BARRES.NBELEM)
            ReDim .BARRES.IWPSI(.BARRES.NBELEM)
            ReDim .BARRES.IPSIY(.BARRES.NBELEM)
            ReDim .BARRES.IZZX2(.BARRES.NBELEM)
            ReDim .BARRES.IZ2ZX(.BARRES.NBELEM)
            ReDim .BARRES.IY(.BARRES.NBELEM)
            ReDim .BARRES.IZX(.BARRES.NBELEM)
            ReDim .BARRES.IZX2(.BARRES.NBELEM)
            ReDim .BARRES.IZZX(.BARRES.NBELEM)
            ReDim .BARRES.AIRE(.BARRES.NBELEM)
            ReDim .BARRES.AIREV(.BARRES.NBELEM)

            'NORMALISATION DE LA DEFINITION INTERNE DES PROPRIETES DU PROFIL EN NOEUDS POUR MODELE LTB
            For i = 1 To nbNodes
                ' Every property is divided by the matching power of kUnitLongueur(cm) and stored
                ' as Single: power 1 for lengths, radii, BETAZ and ZCG, power 4 for It and Iz, and
                ' power 6 for Iw.
                .BARRES.LONGPROJ(i) = CSng((lst_Nodes(i).x - lst_Nodes(i - 1).x) / kUnitLongueur(enu_UnitLongueur.cm))
                ' An element with a haunch at either end uses one averaged section, whose depth is
                ' the mean of its end depths, a plain end counting as H. MyJarret, leftJarret and
                ' rightJarret are reused as scratch values here. Example: ends 0.6 and 0.4 give Dh
                ' 0.5.
                If lst_Nodes.Item(i).Jarret.lJarret OrElse lst_Nodes.Item(i - 1).Jarret.lJarret Then
                    If lst_Nodes.Item(i).Jarret.lJarret Then
                        leftJarret = lst_Nodes.Item(i).Jarret.Dh
                    Else
                        leftJarret = Section.H
                    End If
                    If lst_Nodes.Item(i - 1).Jarret.lJarret Then
                        rightJarret = lst_Nodes.Item(i - 1).Jarret.Dh
                    Else
                        rightJarret = Section.H
                    End If
                    MyJarret.Dh = (leftJarret + rightJarret) / 2
                    MyJarret.lJarret = True
                    .BARRES.RYZ(i) = CSng(Section.Hi0(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm))
                    .BARRES.IT(i) = CSng(Section.HIt(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                    .BARRES.IZ(i) = CSng(Section.HIzz(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                    .BARRES.IW(i) = CSng(Section.HIw(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm) ^ 6)
                    .BARRES.BETAZ(i) = CSng(Section.Hbetaz(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm))
                    .BARRES.ZCG(i) = CSng(Section.HzS(MyJarret) / kUnitLongueur(enu_UnitLongueur.cm))
                Else
                    ' A fully plain element takes the section's own constants, not the
                    ' haunch-aware H-functions.
                    .BARRES.RYZ(i) = CSng(Section.i0 / kUnitLongueur(enu_UnitLongueur.cm))
                    .BARRES.IT(i) = CSng(Section.It / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                    .BARRES.IZ(i) = CSng(Section.Izz / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                    .BARRES.IW(i) = CSng(Section.Iw / kUnitLongueur(enu_UnitLongueur.cm) ^ 6)
                    .BARRES.BETAZ(i) = CSng(Section.betaz / kUnitLongueur(enu_UnitLongueur.cm))
                    .BARRES.ZCG(i) = CSng(Section.zS / kUnitLongueur(enu_UnitLongueur.cm))
                End If
                '--------------------------------------------------------------------------------------------
                'ANALYSE ENTIEREMENT ELASTIQUE
                '--------------------------------------------------------------------------------------------
                .BARRES.KT1(i) = SECTIONCONTINUE
                ' All three end-release conditions are set continuous, so the element chain has no
                ' releases.
                .BARRES.KVP1(i) = SECTIONCONTINUE
                .BARRES.KTP1(i) = SECTIONCONTINUE

                ' Taper terms are computed only for elements touching a haunch. Other elements
                ' keep the zeros left by ReDim.
                .BARRES.TAPEREFFECT(i) = IIf(lst_Nodes(i - 1).Jarret.lJarret OrElse lst_Nodes(i).Jarret.lJarret, True, False)
                If .BARRES.TAPEREFFECT(i) Then
                    ' Units follow the powers of the quantities: IPSI and IPSIY are divided by
                    ' cm^4 and IWPSI by cm^5.
                    .BARRES.IPSI(i) = CSng(IpsiElem(i) / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                    .BARRES.IWPSI(i) = CSng(IwpsiElem(i) / kUnitLongueur(enu_UnitLongueur.cm) ^ 5)
                    .BARRES.IPSIY(i) = CSng(IpsiyElem(i) / kUnitLongueur(enu_UnitLongueur.cm) ^ 4)
                End If

                'SI EFFET DE SEMELLE FILANTE alors on étend la valeur de IPSI jusqu'au Jarret
                If lst_Nodes(i - 1).Jarret.lJarret AndAlso lst_Nodes(i - 1).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso _
                    lst_Nodes(i).Jarret.lJarret = False Then
                    ' When element i leaves an AvecSemelleFilante haunch, the code searches back
                    ' for the last node deeper than H + Tf, or keeps i - 1. It then ramps the
                    ' three taper values from that element's value down to zero at node i + 1.
                    ' Example: NodeEF at x 1.0, node i + 1 at x 2.0 and an element starting at x
                    ' 1.5 get half the NodeEF value.
                    NodeEF = i - 1
                    For k = (i - 1) To 0 Step -1
                        If lst_Nodes(k).Jarret.Dh > Section.H + Section.Tf Then
                            NodeEF = k : Exit For
                        End If
                    Next
                    For k = NodeEF + 1 To i
                        .BARRES.IPSI(k) = .BARRES.IPSI(NodeEF) * (lst_Nodes(i + 1).x - lst_Nodes(k).x) / (lst_Nodes(i + 1).x - lst_Nodes(NodeEF).x)
                        .BARRES.IWPSI(k) = .BARRES.IWPSI(NodeEF) * (lst_Nodes(i + 1).x - lst_Nodes(k).x) / (lst_Nodes(i + 1).x - lst_Nodes(NodeEF).x)
                        .BARRES.IPSIY(k) = .BARRES.IPSIY(NodeEF) * (lst_Nodes(i + 1).x - lst_Nodes(k).x) / (lst_Nodes(i + 1).x - lst_Nodes(NodeEF).x)
                    Next
                End If

                '----------SI EFFET DE SEMELLE FILANTE alors on étend la valeur de IPSI jusqu au Jarret ou au faitage s'il n'y a pas de jarret
                If lst_Nodes.Item(i).Jarret.lJarret AndAlso lst_Nodes.Item(i).Jarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso _
                    lst_Nodes.Item(i - 1).Jarret.lJarret = False Then
                    ' Mirror case, for an element entering such a haunch: remember the last plain
                    ' node and find the first node ahead deeper than H + Tf, with n staying i + 1
                    ' if there is none. The ramp runs later, when the loop reaches element n and
                    ' its taper values exist.
                    NodeEF = i - 1
                    n = i + 1
                    For k = i + 1 To lst_Nodes.Count - 1
                        If lst_Nodes.Item(k).Jarret.Dh > Section.H + Section.Tf Then
                            n = k : Exit For
                        End If
                    Next
                End If

                ' Elements between NodeEF and n are scaled linearly from zero at NodeEF up to
                ' element n's values, and n is reset so the ramp runs once.
                If i = n Then
                    For j = NodeEF + 1 To i - 1
                        .BARRES.IPSI(j) = .BARRES.IPSI(i) * (lst_Nodes(j).x - lst_Nodes(NodeEF).x) / (lst_Nodes(i).x - lst_Nodes(NodeEF).x)
                        .BARRES.IWPSI(j) = .BARRES.IWPSI(i) * (lst_Nodes(j).x - lst_Nodes(NodeEF).x) / (lst_Nodes(i).x - lst_Nodes(NodeEF).x)
                        .BARRES.IPSIY(j) = .BARRES.IPSIY(i) * (lst_Nodes(j).x - lst_Nodes(NodeEF).x) / (lst_Nodes(i).x - lst_Nodes(NodeEF).x)
                    Next
                    n = -1
                End If
            Next

            ' Node arrays are sized nbNodes + 2 and used from index 1, node i matching lst_Nodes(i
            ' - 1). Per the comments in this code, -1 in RV or RT is an infinite restraint and 0
            ' is free.
            With .NOEUDS
                ReDim .ZN(nbNodes + 1)
                ReDim .RV(nbNodes + 1)
                ReDim .RT(nbNodes + 1)
                ReDim .RVP(nbNodes + 1)
                ReDim .RTP(nbNodes + 1)
                ReDim .ZRC(nbNodes + 1)

                For i = 1 To nbNodes + 1
                    ' ZN is minus the shear-centre-to-top distance from zSTop, converted to cm.
                    .ZN(i) = CSng(-zSTop(lst_Nodes(i - 1)) / kUnitLongueur(enu_UnitLongueur.cm))
                    .RV(i) = 0 : .RT(i) = 0 : .RVP(i) = 0 : .RTP(i) = 0
                    If lst_Nodes(i - 1).lMaintien Then
                        Select Case lst_Nodes(i - 1).Maintien.Type
                            ' DeuxSemelles sets ZRC 0 and an infinite rotation restraint.
                            ' SemelleSup and SemelleInf place the restraint at top or bottom
                            ' flange level measured from the shear centre, using haunch-aware
                            ' properties on haunched nodes, and leave rotation free.
                            Case enu_TypeMaintien.DeuxSemelles
                                .ZRC(i) = 0
                                .RT(i) = -1 'CONTRAINTE INFINIE EN ROTATION
                            Case enu_TypeMaintien.SemelleSup
                                If lst_Nodes(i - 1).Jarret.lJarret Then
                                    .ZRC(i) = CSng((lst_Nodes(i - 1).Jarret.Dh - (Section.HzS(lst_Nodes(i - 1).Jarret) + Section.HzG(lst_Nodes(i - 1).Jarret))) / kUnitLongueur(enu_UnitLongueur.cm))
                                Else
                                    .ZRC(i) = CSng((Section.H - (Section.zS + Section.zG)) / kUnitLongueur(enu_UnitLongueur.cm))
                                End If
                            Case enu_TypeMaintien.SemelleInf
                                If lst_Nodes(i - 1).Jarret.lJarret Then
                                    .ZRC(i) = CSng(-(Section.HzS(lst_Nodes(i - 1).Jarret) + Section.HzG(lst_Nodes(i - 1).Jarret)) / kUnitLongueur(enu_UnitLongueur.cm))
                                Else
                                    .ZRC(i) = CSng(-(Section.zS + Section.zG) / kUnitLongueur(enu_UnitLongueur.cm))
                                End If
                        End Select
                        ' Any restraint type blocks lateral translation at its node.
                        .RV(i) = -1   'CONTRAINTE INFINIE EN TRANSLATION HORIZONTALE
                    End If
                Next

                '----------CONTRAINTES SUR LES APPUIS-----------------------------------------------------------
                .RV(1) = -1 'CONTRAINTES SUR LE PREMIER NOEUD DE LA POUTRE
                ' Both end nodes always get infinite lateral and rotation restraints. These
                ' overwrite whatever the restraint loop set there.
                .RT(1) = -1
                .RT(nbNodes + 1) = -1
                .RV(nbNodes + 1) = -1
            End With

        End With

    End Sub

    ''' <summary>
    ''' Distance from the shear centre up to the top of the section: depth minus (zS + zG), using
    ''' haunch-aware values when the node is haunched. CreationModeleLTBeamN negates it for ZN, and
    ''' MomentCritiqueLTBeamN uses it as the eccentricity of SemelleSup loads.
    ''' </summary>
    Private Function zSTop(ByVal NoeudLTB As Cls_NoeudLTB) As Double

        '----------POSITION EN VERIFICATION PGP vers le haut---------------
        '----------POUR FAIRE LA CONVERSION : VALEUR NEGATIVE--------------
        If NoeudLTB.Jarret.lJarret Then
            Return NoeudLTB.Jarret.Dh - (Section.HzS(NoeudLTB.Jarret) + Section.HzG(NoeudLTB.Jarret))
        Else
            Return Section.H - (Section.zS + Section.zG)
        End If

    End Function

    ''' <summary>
    ''' Negative distance from the shear centre down to the bottom of the section. It serves as the
    ''' eccentricity of loads applied at SemelleInf.
    ''' </summary>
    Private Function zSBottom(ByVal NoeudLTB As Cls_NoeudLTB) As Double

        '----------POSITION EN VERIFICATION PGP vers le haut---------------
        '----------POUR FAIRE LA CONVERSION : VALEUR NEGATIVE--------------
        If NoeudLTB.Jarret.lJarret Then
            Return -(Section.HzS(NoeudLTB.Jarret) + Section.HzG(NoeudLTB.Jarret))
        Else
            Return -(Section.zS + Section.zG)
        End If

    End Function

    ''' <summary>
    ''' Fills internal forces and eccentric loads of ModeleLTBeamN for ELU combination iCombELU,
    ''' then runs the solver and stores its error code and text. It relies on lst_Nodes and
    ''' BARRES.NBELEM from CreationModeleLTBeamN, and on ELU loads tagged iCombELU by
    ''' ChargesCombineesElementELU. Forces come from the portal's EF results, read bar by bar along
    ''' ElementsEFAll while the LTB nodes are walked in increasing x.
    ''' </summary>
    Public Sub MomentCritiqueLTBeamN(ByVal MyPortique As Cls_Portique, ByVal iCombELU As Integer, _
                                     ByVal MyJarret As struc_Jarret, ByVal MyJarretFaitage As struc_Jarret, ByVal lJarretAGauche As Boolean, _
                                     ByVal MyParameters As struc_Parameters, ByVal TypeImperfection As Enu_TypeImperfections, _
                                     ByRef txt_Tag As Object, ByVal txt_Fortran_VB As Object)

        '----------INITIALISATION DES TABLEAUX-------------------------
        Dim j As Integer
        ' k is the LTB element count; each element i (0-based here) writes into index i + 1 of the
        ' 1-based arrays.
        Dim k As Integer = ModeleLTBeamN.BARRES.NBELEM

        Dim xSNL As Double, RepereXSENS As Double
        Dim Wxzero As Double()
        Dim Mb2xzero, Mz3xzero As Double()
        Dim xNodeGlob As PointD()
        Dim NormaleWx As Double()
        Dim Mz3zero As Double()
        Dim Mb2zero As Double()
        Dim NormaleZx As Double()
        Dim Bizarrezx As Double()
        Dim WzeroJarret1 As Double()
        Dim WzeroJarret2 As Double()
        Dim MyCharge As Cls_ChargesReparties
        Dim zSNL, zSNL1, zSNL2 As Double
        Dim contLTB As Integer


        '----------INITIALISATION DES VARIABLES LTB POUR FAIRE LE CALCUL-
        Dim XSENS As Double

        Dim IDebCalc As Integer
        Dim NbCombinaisonsLTB As Integer = 0

        ' NbCombinaisonsLTB counts active combinations up to and including iCombELU. It is 3 when
        ' combinations 0, 2 and 4 are active and iCombELU is 4, and it is passed with every
        ' Sollicitations request.
        For i As Integer = 0 To iCombELU
            If MyPortique.CombinaisonsELU(i).lActive Then NbCombinaisonsLTB += 1
        Next

        '----------SOLLICITATIONS DU PREMIER ELEMENT FE DE LA POUTRE----
        IDebCalc = 0
        ' The first EF bar's results are requested before the loop. The same arrays are then
        ' handed to SollicitationsEnX to read values at a given x.
        MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection, NbCombinaisonsLTB, Me.ElementsEFAll(IDebCalc), xNodeGlob, Wxzero, NormaleWx, Mz3zero, Mb2zero, Mz3xzero, Mb2xzero, NormaleZx, Bizarrezx, False)

        '----------BOUCLE1 SUR LES ELEMENTS DES FE DE LA POUTRE--------------------
        XSENS = MyPortique.ModeleEF.LongueurBarre(Me.ElementsEFAll(IDebCalc))
        ' XSENS is where the current EF bar ends and RepereXSENS where it starts. Positions inside
        ' the bar are node x minus RepereXSENS. Example: bars of 2 and 3 and a node at x 2.5 give
        ' the second bar and a local x of 0.5.
        RepereXSENS = 0
        xSNL = 0                                                                                    '------POSITION DU PREMIER NOEUD DE LTBeamN-----
        ' These arrays are 1-based like the element arrays. WzeroJarret1 and WzeroJarret2 collect
        ' Mz3zero at each element's two ends.
        ReDim WzeroJarret1(k)
        ReDim WzeroJarret2(k)
        With ModeleLTBeamN.SOLLICITATIONS
            ReDim .MY1(k)
            ReDim .MY2(k)
            ReDim .FN(k)
        End With

        '----------BOUCLE2 SUR LES NOEUDS LTBEAMN----------------------------------
        For i As Integer = 0 To k - 1

            '----------DETECTION DU CHANGEMENT D'ELEMENT FE DE LA POUTRE-----
            If XSENS < lst_Nodes.Item(i).x - Constants.ZERO Then

                '----------AJOUT DE NOUVELLES SOLLICITATIONS A MODELELTBEAMN POUR LE NOUVEL ELEMENT-----
                IDebCalc = IDebCalc + 1
                ' The bar advances by at most one step per check, when the node lies past XSENS by
                ' more than Constants.ZERO. Once ElementsEFAll is exhausted, IDebCalc passes its
                ' last index and the else branches take over.
                If IDebCalc <= ElementsEFAll.Count - 1 Then
                    MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection, NbCombinaisonsLTB, Me.ElementsEFAll(IDebCalc), xNodeGlob, Wxzero, NormaleWx, Mz3zero, Mb2zero, Mz3xzero, Mb2xzero, NormaleZx, Bizarrezx, False)
                    RepereXSENS = XSENS
                    XSENS = XSENS + MyPortique.ModeleEF.LongueurBarre(Me.ElementsEFAll(IDebCalc))
                End If
            End If

            '----------SI UNE NOUVELLE SOLLICITATION EXISTE--------------
            If IDebCalc <= ElementsEFAll.Count - 1 Then

                '----------VALEURS AU PREMIER NOEUD--------------
                MyPortique.SollicitationsEnX(ElementsEFAll.Item(IDebCalc), lst_Nodes.Item(i).x - RepereXSENS, Wxzero, NormaleWx, Mz3zero, Mb2zero, Mz3xzero, Mb2xzero, NormaleZx)
                ' Moments are divided by the cm and daN unit factors. The axial force is negated
                ' before its daN division.
                ModeleLTBeamN.SOLLICITATIONS.MY1(i + 1) = CSng(Mb2zero(0) / kUnitLongueur(enu_UnitLongueur.cm) / kUnitForce(enu_UnitForce.daN))
                ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) = CSng(-1 * NormaleWx(0) / kUnitForce(enu_UnitForce.daN))
                WzeroJarret1(i + 1) = Mz3zero(0)
            Else
                '----------PROPAGATION DES SOLLICITATIONS POUR LES ELEMENTS LTB APPARTENANT AU DERNIER ELEMENT FE--------------
                ModeleLTBeamN.SOLLICITATIONS.MY1(i + 1) = CSng(Mb2zero(Mb2zero.GetUpperBound(0)) / kUnitLongueur(enu_UnitLongueur.cm) / kUnitForce(enu_UnitForce.daN))
                ' Past the last EF bar, values come from the last entries of the arrays still held
                ' from that bar.
                ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) = CSng(-1 * NormaleWx(NormaleWx.GetUpperBound(0)) / kUnitForce(enu_UnitForce.daN))
                WzeroJarret1(i + 1) = Mz3zero(Mz3zero.GetUpperBound(0))
            End If

            '----------DETECTION DU CHANGEMENT D'ELEMENT FE DE LA POUTRE-----
            If XSENS < lst_Nodes.Item(i + 1).x - Constants.ZERO Then

                '----------AJOUT DE NOUVELLES SOLLICITATIONS A MODELELTBEAMN POUR LE NOUVEL ELEMENT-----
                IDebCalc = IDebCalc + 1

                ' The bar can also advance between the two ends of one LTB element, so the
                ' element's right end may be read on the next bar.
                If IDebCalc <= ElementsEFAll.Count - 1 Then
                    MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection, NbCombinaisonsLTB, Me.ElementsEFAll(IDebCalc), xNodeGlob, Wxzero, NormaleWx, Mz3zero, Mb2zero, Mz3xzero, Mb2xzero, NormaleZx, Bizarrezx, False)
                    RepereXSENS = XSENS
                    XSENS = XSENS + MyPortique.ModeleEF.LongueurBarre(Me.ElementsEFAll(IDebCalc))
                End If
            End If

            '----------SI UNE NOUVELLE SOLLICITATION EXISTE--------------
            If IDebCalc <= ElementsEFAll.Count - 1 Then

                '----------VALEURS AU DEUXIEME NOEUD--------------
                MyPortique.SollicitationsEnX(ElementsEFAll.Item(IDebCalc), lst_Nodes.Item(i + 1).x - RepereXSENS, Wxzero, NormaleWx, Mz3zero, Mb2zero, Mz3xzero, Mb2xzero, NormaleZx)
                ModeleLTBeamN.SOLLICITATIONS.MY2(i + 1) = CSng(Mb2zero(0) / kUnitLongueur(enu_UnitLongueur.cm) / kUnitForce(enu_UnitForce.daN))
                ' FN adds the second end's axial force to the first; the halving below turns the
                ' sum into a mean.
                ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) += CSng(-1 * NormaleWx(0) / kUnitForce(enu_UnitForce.daN))
                WzeroJarret2(i + 1) = Mz3zero(0)
            Else
                ModeleLTBeamN.SOLLICITATIONS.MY2(i + 1) = CSng(Mb2zero(Mb2zero.GetUpperBound(0)) / kUnitLongueur(enu_UnitLongueur.cm) / kUnitForce(enu_UnitForce.daN))
                ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) += CSng(-1 * NormaleWx(NormaleWx.GetUpperBound(0)) / kUnitForce(enu_UnitForce.daN))
                WzeroJarret2(i + 1) = Mz3zero(Mz3zero.GetUpperBound(0))
            End If

            ' Halving gives a constant axial force per element: NormaleWx of -10 and -14 give (10
            ' + 14) / 2 = 12 before unit scaling.
            ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) = ModeleLTBeamN.SOLLICITATIONS.FN(i + 1) / 2
        Next

        With ModeleLTBeamN
            '----------VERIF DES DIMENSIONS-------------------------------
            .SOLLICITATIONS.FNBLOCKED = False
            ' Internal forces are not blocked, which SaveModelLTB reports as NO.
            .SOLLICITATIONS.MYBLOCKED = False

            '----------ON PASSE EN REVUE LES CHARGES EN VECTEUR Y--------------------
            MyCharge = Nothing
            Dim NodeCharge As Cls_NoeudLTB = Nothing
            With .CHARGESEXCENTREES
                '----------CHARGES CONCENTREES-TRANSLATION VERTICALE PURE---------------------
                .NFZ = 0
                ' Load arrays start at size 1 with index 0 unused. Each accepted load increments
                ' NFZ and grows the arrays by one.
                ReDim Preserve .XLFZ(.NFZ)      'X / Fv(Xmoment1=X si moment +, else 0) / ZC 
                ReDim Preserve .FZ(.NFZ)
                ReDim Preserve .ZFZC(.NFZ)
                For j = 0 To ChargesConcentreesELU.Count - 1
                    ' Only point loads of this combination with |Fh| + |Fv| above Constants.ZERO
                    ' are considered. M is not transferred to the LTB model.
                    If ChargesConcentreesELU(j).iCasDeCharges = iCombELU AndAlso Math.Abs(ChargesConcentreesELU(j).Fh) + _
                       Math.Abs(ChargesConcentreesELU(j).Fv) > Constants.ZERO Then


                        NodeCharge = New Cls_NoeudLTB
                        ' Locates the load. On a node (within Constants.ZERO), or beyond the last
                        ' node, it copies that node. Strictly between two nodes it builds a node
                        ' at the load x, with the haunch depth interpolated when either neighbour
                        ' is haunched. Example: depths 0.6 at x 1 and 0.4 at x 2 give 0.5 at x
                        ' 1.5.
                        For i As Integer = 0 To lst_Nodes.Count - 1
                            'Je Cherche A me positionner sur le noeudEF
                            If Math.Abs(ChargesConcentreesELU(j).x - lst_Nodes(i).x) <= Constants.ZERO OrElse _
                               (i = lst_Nodes.Count - 1 AndAlso ChargesConcentreesELU(j).x > lst_Nodes(i).x) Then
                                NodeCharge = New Cls_NoeudLTB(lst_Nodes(i)) : Exit For
                            ElseIf i < lst_Nodes.Count - 1 AndAlso ChargesConcentreesELU(j).x > lst_Nodes(i).x + Constants.ZERO AndAlso _
                                   ChargesConcentreesELU(j).x < lst_Nodes(i + 1).x - Constants.ZERO Then
                                'Je cherche A le positionner dans le chemin de l'élément EF
                                NodeCharge = New Cls_NoeudLTB(ChargesConcentreesELU(j).x, False, False, New Cls_Maintien) : If lst_Nodes(i).Jarret.lJarret = False AndAlso lst_Nodes(i + 1).Jarret.lJarret = False Then Exit For
                                NodeCharge.Jarret.lJarret = True
                                If lst_Nodes(i).Jarret.lJarret Then NodeCharge.Jarret.TypeJarret = lst_Nodes(i).Jarret.TypeJarret Else NodeCharge.Jarret.TypeJarret = lst_Nodes(i + 1).Jarret.TypeJarret
                                ' The depth is interpolated linearly between the two neighbouring
                                ' nodes' Dh, which holds H for plain nodes.
                                NodeCharge.Jarret.Dh = (lst_Nodes(i + 1).Jarret.Dh - lst_Nodes(i).Jarret.Dh) / (lst_Nodes(i + 1).x - lst_Nodes(i).x) * (NodeCharge.x - lst_Nodes(i).x) + lst_Nodes(i).Jarret.Dh
                                Exit For
                            End If
                        Next

                        ' The eccentricity zSNL is measured from the shear centre. CentreG uses
                        ' -HzS of the node's section, SemelleSup uses zSTop and SemelleInf uses
                        ' zSBottom.
                        Select Case ChargesConcentreesELU(j).PositionVerticale
                            Case Enu_PositionsVerticales.CentreG : zSNL = -Section.HzS(NodeCharge.Jarret)
                            Case Enu_PositionsVerticales.SemelleSup : zSNL = zSTop(NodeCharge)
                            Case Enu_PositionsVerticales.SemelleInf : zSNL = zSBottom(NodeCharge)
                        End Select

                        ' Loads acting at the shear centre, with zSNL within Constants.ZERO of 0,
                        ' are left out of CHARGESEXCENTREES.
                        If Math.Abs(zSNL) > Constants.ZERO Then
                            .NFZ += 1
                            ReDim Preserve .XLFZ(.NFZ)      'X / Fv(Xmoment1=X si moment +, else 0) / ZC 
                            ReDim Preserve .FZ(.NFZ)
                            ReDim Preserve .ZFZC(.NFZ)
                            .XLFZ(.NFZ) = CSng(ChargesConcentreesELU(j).x / kUnitLongueur(enu_UnitLongueur.cm))
                            ' Non-local loads are resolved onto the member normal using |Angle|.
                            ' Fv 1000, Fh 0 and Angle 0.1 give 1000 × cos 0.1 ≈ 995.0 before unit
                            ' scaling. Local loads pass Fv unchanged.
                            If ChargesConcentreesELU(j).Repere <> Enu_Reperes.Local Then

                                .FZ(.NFZ) = CSng((ChargesConcentreesELU(j).Fv * Math.Cos(Math.Abs(Angle)) - ChargesConcentreesELU(j).Fh * Math.Sin(Math.Abs(Angle))) / kUnitForce(enu_UnitForce.daN))

                            Else
                                .FZ(.NFZ) = CSng(ChargesConcentreesELU(j).Fv / kUnitForce(enu_UnitForce.daN))
                            End If
                            ' The eccentricity is stored in cm, like the load position.
                            .ZFZC(.NFZ) = CSng(zSNL / kUnitLongueur(enu_UnitLongueur.cm))
                        End If
                    End If
                Next

                '----------CHARGES REPARTIES-TRANSLATION VERTICALE PURE-----------------------------------
                .NQZ = 0
                ' Distributed-load arrays use the same 1-based growth as the point-load arrays
                ' above.
                ReDim Preserve .XLQZ1(.NQZ)     'X1,
                ReDim Preserve .QZ1(.NQZ)       'QVx1,
                ReDim Preserve .XLQZ2(.NQZ)     'X2 = X1 + LongeurImpacte,
                ReDim Preserve .QZ2(.NQZ)       'QVx2,
                ReDim Preserve .ZQZC(.NQZ)      'ZC
                For j = 0 To ChargesRepartiesELU.Count - 1
                    ' Distributed loads of this combination that start beyond the last node are
                    ' skipped. The others are copied into MyCharge, so clipping and frame
                    ' conversion leave the ELU list untouched.
                    If ChargesRepartiesELU(j).iCasDeCharges = iCombELU AndAlso ChargesRepartiesELU(j).x1 <= lst_Nodes(lst_Nodes.Count - 1).x Then

                        MyCharge = New Cls_ChargesReparties(ChargesRepartiesELU(j))
                        If ChargesRepartiesELU(j).x2 > lst_Nodes(lst_Nodes.Count - 1).x Then
                            MyCharge.x2 = lst_Nodes(lst_Nodes.Count - 1).x
                            ' A load running past the last node is cut there and its end values
                            ' interpolated. Example: qv going from 0 at x 0 to 12 at x 12, cut at
                            ' 10, ends at 10.
                            MyCharge.qh2 = ChargesRepartiesELU(j).qh1 + (ChargesRepartiesELU(j).qh2 - ChargesRepartiesELU(j).qh1) / (ChargesRepartiesELU(j).x2 - ChargesRepartiesELU(j).x1) * (MyCharge.x2 - ChargesRepartiesELU(j).x1)
                            MyCharge.qv2 = ChargesRepartiesELU(j).qv1 + (ChargesRepartiesELU(j).qv2 - ChargesRepartiesELU(j).qv1) / (ChargesRepartiesELU(j).x2 - ChargesRepartiesELU(j).x1) * (MyCharge.x2 - ChargesRepartiesELU(j).x1)
                        End If
                        'Canlcul de zSNL identique à celui des notes
                        For i As Integer = 0 To lst_Nodes.Count - 2
                            'Je Cherche A me placer sur le Noeud EF
                            If Math.Abs(MyCharge.x1 - lst_Nodes(i).x) <= Constants.ZERO Then
                                NodeCharge = New Cls_NoeudLTB(lst_Nodes(i)) : Exit For
                            ElseIf MyCharge.x1 > lst_Nodes(i).x + Constants.ZERO AndAlso MyCharge.x1 < lst_Nodes(i + 1).x - Constants.ZERO Then
                                'Je cherche A le positionner dans le chemin de l'élément EF
                                NodeCharge = New Cls_NoeudLTB(MyCharge.x1, False, False, New Cls_Maintien) : If lst_Nodes(i).Jarret.lJarret = False AndAlso lst_Nodes(i + 1).Jarret.lJarret = False Then Exit For
                                NodeCharge.Jarret.lJarret = True
                                If lst_Nodes(i).Jarret.lJarret Then NodeCharge.Jarret.TypeJarret = lst_Nodes(i).Jarret.TypeJarret Else NodeCharge.Jarret.TypeJarret = lst_Nodes(i + 1).Jarret.TypeJarret
                                NodeCharge.Jarret.Dh = (lst_Nodes(i + 1).Jarret.Dh - lst_Nodes(i).Jarret.Dh) / (lst_Nodes(i + 1).x - lst_Nodes(i).x) * (NodeCharge.x - lst_Nodes(i).x) + lst_Nodes(i).Jarret.Dh
                                Exit For
                            End If
                        Next
                        ' zSNL1 is the eccentricity at the load's start. It comes from the same
                        ' node search as point loads, restricted to gaps between existing nodes.
                        Select Case MyCharge.PositionVerticale
                            Case Enu_PositionsVerticales.CentreG : zSNL1 = -Section.HzS(NodeCharge.Jarret)
                            Case Enu_PositionsVerticales.SemelleSup : zSNL1 = zSTop(NodeCharge)
                            Case Enu_PositionsVerticales.SemelleInf : zSNL1 = zSBottom(NodeCharge)
                        End Select
                        'CAS CONTINU ET LINEAIRE (ON TRAITE LE CAS DES CHARGES CONTINUES DANS LA BOUCLE)
                        For i As Integer = 0 To lst_Nodes.Count - 1
                            'Je Cherche A me placer sur le noeudEF
                            If Math.Abs(MyCharge.x2 - lst_Nodes(i).x) <= Constants.ZERO OrElse (i = lst_Nodes.Count - 1 AndAlso MyCharge.x2 > lst_Nodes(i).x) Then
                                ' The end search mirrors the point-load search, including the
                                ' match on the last node for x2 values at or beyond it.
                                NodeCharge = New Cls_NoeudLTB(lst_Nodes(i)) : Exit For
                            ElseIf i < lst_Nodes.Count - 1 AndAlso MyCharge.x2 > lst_Nodes(i).x + Constants.ZERO AndAlso MyCharge.x2 < lst_Nodes(i + 1).x - Constants.ZERO Then
                                'Je cherche A me postionner dans le chemin de l'élément EF
                                NodeCharge = New Cls_NoeudLTB(MyCharge.x2, False, False, New Cls_Maintien) : If lst_Nodes(i).Jarret.lJarret = False AndAlso lst_Nodes(i + 1).Jarret.lJarret = False Then Exit For
                                NodeCharge.Jarret.lJarret = True
                                If lst_Nodes(i).Jarret.lJarret Then NodeCharge.Jarret.TypeJarret = lst_Nodes(i).Jarret.TypeJarret Else NodeCharge.Jarret.TypeJarret = lst_Nodes(i + 1).Jarret.TypeJarret
                                NodeCharge.Jarret.Dh = (lst_Nodes(i + 1).Jarret.Dh - lst_Nodes(i).Jarret.Dh) / (lst_Nodes(i + 1).x - lst_Nodes(i).x) * (NodeCharge.x - lst_Nodes(i).x) + lst_Nodes(i).Jarret.Dh
                                Exit For
                            End If
                        Next
                        ' zSNL2 is the eccentricity at the load's end; pieces below interpolate
                        ' between zSNL1 and zSNL2.
                        Select Case MyCharge.PositionVerticale
                            Case Enu_PositionsVerticales.CentreG : zSNL2 = -Section.HzS(NodeCharge.Jarret)
                            Case Enu_PositionsVerticales.SemelleSup : zSNL2 = zSTop(NodeCharge)
                            Case Enu_PositionsVerticales.SemelleInf : zSNL2 = zSBottom(NodeCharge)
                        End Select
                        '==================================================================================
                        If Math.Abs(zSNL1) > Constants.ZERO OrElse Math.Abs(zSNL2) > Constants.ZERO Then
                            '----------ON TIENT COMPTE DES CONVENTIONS DE SIGNES--------------------------
                            Select Case MyCharge.Repere
                                ' Globale and Projete values are rotated onto the member normal
                                ' with |Angle|, and Projete is further multiplied by cos|Angle|.
                                ' Local values pass unchanged.
                                Case Enu_Reperes.Globale : MyCharge.qv1 = (MyCharge.qv1 * Math.Cos(Math.Abs(Angle)) - MyCharge.qh1 * Math.Sin(Math.Abs(Angle)))
                                Case Enu_Reperes.Projete : MyCharge.qv1 = (MyCharge.qv1 * Math.Cos(Math.Abs(Angle)) - MyCharge.qh1 * Math.Sin(Math.Abs(Angle))) * Math.Cos(Math.Abs(Angle))
                            End Select
                            Select Case MyCharge.Repere
                                Case Enu_Reperes.Globale : MyCharge.qv2 = (MyCharge.qv2 * Math.Cos(Math.Abs(Angle)) - MyCharge.qh2 * Math.Sin(Math.Abs(Angle)))
                                Case Enu_Reperes.Projete : MyCharge.qv2 = (MyCharge.qv2 * Math.Cos(Math.Abs(Angle)) - MyCharge.qh2 * Math.Sin(Math.Abs(Angle))) * Math.Cos(Math.Abs(Angle))
                            End Select

                            ' Loads whose normal component vanishes at both ends are skipped.
                            If Math.Abs(MyCharge.qv1) + Math.Abs(MyCharge.qv2) > Constants.ZERO Then
                                '----------ON TESTE SI C'EST UNE CHARGE UNIFORMÉMENT REPARTIE OU NON-------------------------------
                                '----------SI ON N A PAS DE VALEURS IDENTIQUES ON DECOMPOSE EN PLUSIEURS CHARGES---------------------
                                If Math.Abs(MyCharge.qv1 - MyCharge.qv2) > Constants.ZERO Then
                                    'seuil maxi : 10 segments
                                    contLTB = CInt(Math.Min((MyCharge.x2 - MyCharge.x1) * 100 / Longueur, 10))
                                Else
                                    ' A varying load is split into contLTB linear pieces: the
                                    ' loaded length as a percentage of Longueur, rounded and
                                    ' capped at 10. A load over 4% of the length gives 4 pieces; a
                                    ' constant load gives 1.
                                    contLTB = 1
                                End If
                                'LONGUEUR CHARGEE SUPERIEURE A 1% DE LA LONGUEUR pour conserver une charge répartie-------------------
                                If (((MyCharge.x2 - MyCharge.x1) * 100 / Longueur) > 1) Then
                                    ' Loads covering more than 1% of Longueur stay distributed.
                                    ' Each piece takes its ends at fractions (iCount - 1)/contLTB
                                    ' and iCount/contLTB. Example: x from 0 to 4 in 4 pieces gives
                                    ' 0-1, 1-2, 2-3 and 3-4.
                                    For iCount As Integer = 1 To contLTB
                                        .NQZ += 1
                                        ReDim Preserve .XLQZ1(.NQZ)     'X1,
                                        ReDim Preserve .QZ1(.NQZ)       'QVx1,
                                        ReDim Preserve .XLQZ2(.NQZ)     'X2 = X1 + LongeurImpacte,
                                        ReDim Preserve .QZ2(.NQZ)       'QVx2,
                                        ReDim Preserve .ZQZC(.NQZ)      'ZC
                                        .XLQZ1(.NQZ) = CSng((MyCharge.x1 + (MyCharge.x2 - MyCharge.x1) * (iCount - 1) / contLTB) / kUnitLongueur(enu_UnitLongueur.cm))
                                        ' Line loads are divided by the daN factor and multiplied
                                        ' by the cm factor, which converts them to force per
                                        ' length in those units.
                                        .QZ1(.NQZ) = CSng((MyCharge.qv1 + (MyCharge.qv2 - MyCharge.qv1) * (iCount - 1) / contLTB) / kUnitForce(enu_UnitForce.daN) * kUnitLongueur(enu_UnitLongueur.cm))
                                        .XLQZ2(.NQZ) = CSng((MyCharge.x1 + (MyCharge.x2 - MyCharge.x1) * iCount / contLTB) / kUnitLongueur(enu_UnitLongueur.cm))
                                        .QZ2(.NQZ) = CSng((MyCharge.qv1 + (MyCharge.qv2 - MyCharge.qv1) * iCount / contLTB) / kUnitForce(enu_UnitForce.daN) * kUnitLongueur(enu_UnitLongueur.cm))
                                        ' Each piece's eccentricity is taken at its midpoint. The
                                        ' second of 4 pieces uses zSNL1 + (zSNL2 - zSNL1) × 1.5/4.
                                        .ZQZC(.NQZ) = CSng((zSNL1 + (zSNL2 - zSNL1) * (iCount - 0.5) / contLTB) / kUnitLongueur(enu_UnitLongueur.cm))
                                    Next
                                Else
                                    '----------CHARGE PONCTUELLE--------------
                                    .NFZ += 1
                                    ' Shorter loads become one point load at the midpoint carrying
                                    ' the resultant, the mean of qv1 and qv2 times the loaded
                                    ' length. For example, 2 and 4 over 0.05 give 0.15.
                                    ReDim Preserve .XLFZ(.NFZ)      'X / Fv(Xmoment1=X si moment +, else 0) / ZC 
                                    ReDim Preserve .FZ(.NFZ)
                                    ReDim Preserve .ZFZC(.NFZ)
                                    .XLFZ(.NFZ) = CSng((MyCharge.x1 + MyCharge.x2) / 2 / kUnitLongueur(enu_UnitLongueur.cm))
                                    .FZ(.NFZ) = CSng((MyCharge.qv1 + MyCharge.qv2) / 2 * (MyCharge.x2 - MyCharge.x1) / kUnitForce(enu_UnitForce.daN))
                                    ' The point load's eccentricity is the mean of the start and
                                    ' end values.
                                    .ZFZC(.NFZ) = CSng((zSNL1 + zSNL2) / 2 / kUnitLongueur(enu_UnitLongueur.cm))
                                End If
                            End If
                        End If
                    End If
                Next
            End With

            '----------PARAMETRES DE RESOLUTION-------------------------------
            With .RESOLUTION
                ' One eigenvalue is requested. The percentage tolerance from MyParameters becomes
                ' a fraction, so toleranceLTB 1 gives 0.01. NOVECTP True is written as NO
                ' eigenvectors by SaveModelLTB.
                .NBVALP = 1
                .TOLERANCE = MyParameters.toleranceLTB / 100
                .NOVECTP = True
                .MATRIXINDEX = 1
                .TXT_PROGRESS = txt_Tag
                .TXT_RECEPTEUR = txt_Fortran_VB
            End With

            '----------CALCUL DU MOMENT CRITIQUE DE DEVERSEMENT LTB--------
            Dim LTBNSolver As New CTICM.LTBN_Solver()
            With ModeleLTBeamN
                ' Exec receives every block of the model. Its return code goes to CodErr and the
                ' result's error text to TextErr, where callers read the outcome.
                .CodErr = LTBNSolver.Exec(.MAT, .BARRES, .NOEUDS, .SOLLICITATIONS, .CHARGESEXCENTREES, .RESOLUTION, .RESULTATS)
                .TextErr = .RESULTATS.TEXTERROR
            End With
            LTBNSolver = Nothing

        End With

    End Sub

    ''' <summary>
    ''' Writes ModeleLTBeamN as text: a framed title, then blocks #GENERAL, #NODES, #ELEMENTS,
    ''' eccentric point loads, eccentric distributed loads and internal forces, each closed by
    ''' #ENDBLOC. Lines starting with $ are titles or column headers; data rows are fixed-width
    ''' columns built by FormatASCII. It reads arrays set by both CreationModeleLTBeamN and
    ''' MomentCritiqueLTBeamN, so both must have run for the wanted combination.
    ''' </summary>
    Public Sub SaveModelLTB(ByVal FileName As String, ByVal MyParameters As struc_Parameters)

        Dim DataStream As New List(Of String)
        Dim Border As String
        Dim Title As String
        Dim nn As Integer
        Dim iBloc As Integer

        Title = "$ Portal+ " & GetVersionDbl & " - DATA FOR LTB ANALYSIS $"
        Border = "$"
        ' The border is $, then Title.Length - 2 equal signs, then $, so it is exactly as wide as
        ' the title.
        nn = -1
        For nn = 0 To Title.Length - 3
            Border += "="
        Next
        Border += "$"

        DataStream.Add(Border)
        DataStream.Add(Title)
        DataStream.Add(Border)

        DataStream.Add(String.Empty)
        DataStream.Add(String.Empty)

        '----------GENERAL----------------------
        DataStream.Add("#GENERAL")              'tableau 2D : Bloc/Ligne1
        DataStream.Add(String.Empty)

        DataStream.Add("$YOUNG MODULUS") 'Identification de la ligne
        DataStream.Add(FormatRealNumber(CStr(ModeleLTBeamN.MAT.E)))

        DataStream.Add(String.Empty)

        DataStream.Add("$SHEAR MODULUS") 'Identification de la ligne
        DataStream.Add(FormatRealNumber(CStr(ModeleLTBeamN.MAT.G)))

        DataStream.Add(String.Empty)

        DataStream.Add("$ELEMENTS NUMBER")
        ' NBELEM is a Short in the model; it is widened to Integer before being turned into text.
        DataStream.Add(CStr(CInt(ModeleLTBeamN.BARRES.NBELEM)))

        DataStream.Add(String.Empty)

        DataStream.Add("$CALCULATION TOLERANCE")
        ' The tolerance is the same fraction MomentCritiqueLTBeamN hands to the solver.
        DataStream.Add(CStr(MyParameters.toleranceLTB / 100))

        DataStream.Add(String.Empty)

        DataStream.Add("$EIGENVECTORS CALCULATION (YES OR NO)")
        ' NOVECTP True means no eigenvectors, hence the inverted YES/NO mapping.
        If ModeleLTBeamN.RESOLUTION.NOVECTP Then
            DataStream.Add("NO")
        Else
            DataStream.Add("YES")
        End If

        DataStream.Add(String.Empty)

        ' Units are fixed labels matching the cm and daN scaling applied while the model was
        ' built.
        DataStream.Add("$FORCE UNIT")
        DataStream.Add("DAN")

        DataStream.Add(String.Empty)

        DataStream.Add("$LENGTH UNIT")
        DataStream.Add("CM")

        DataStream.Add(String.Empty)
        DataStream.Add("#ENDBLOC")
        DataStream.Add(String.Empty)
        DataStream.Add(String.Empty)

        '----------NODES------------------------
        DataStream.Add("#NODES")                 'tableau 2D : Bloc/Ligne1
        DataStream.Add(String.Empty)

        DataStream.Add(" $=============================================================================")
        DataStream.Add(" $ ZN        - VERTICAL POSITION OF THE NODE")
        DataStream.Add(" $ ZRES      - VERTICAL POSITION OF THE RESTRAINT (FROM THE NODE)")
        DataStream.Add(" $ KV        - RESTRAINT CONDITION ON THE LATERAL DISPLACEMENT (V)")
        DataStream.Add(" $ KV'       - RESTRAINT CONDITION ON THE ROTATION ABOUT THE Z-AXIS (V')")
        DataStream.Add(" $ KTHETA    - RESTRAINT CONDITION ON THE ROTATION ABOUT THE X-AXIS (THETA)")
        DataStream.Add(" $ KTHETA'   - RESTRAINT CONDITION ON THE WARPING (THETA')")
        DataStream.Add(" $=============================================================================")
        DataStream.Add(String.Empty)
        DataStream.Add("$" & _
                        FormatASCII("NODE") & _
                        FormatASCII("ZN") & _
                        FormatASCII("ZRES") & _
                        FormatASCII("KV") & _
                        FormatASCII("KV'") & _
                        FormatASCII("KTHETA") & _
                        FormatASCII("KTHETA'"))

        ' One row per node, from 1 to NBELEM + 1, in the column order of the header above.
        For iBloc = 1 To ModeleLTBeamN.BARRES.NBELEM + 1

            Title = " " & FormatASCII(CStr((iBloc)))

            With ModeleLTBeamN
                ' Values are written through GetStringWithUnit with SansDimension, so no unit
                ' conversion happens at write time; they already carry the build-time scaling.
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.ZN(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.ZRC(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.RV(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.RVP(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.RT(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.NOEUDS.RTP(iBloc), enu_TypeVariable.SansDimension, False))
            End With

            DataStream.Add(Title)

        Next

        DataStream.Add("#ENDBLOC")
        DataStream.Add(String.Empty)
        DataStream.Add(String.Empty)

        '----------ELEMENTS------------------------
        DataStream.Add("#ELEMENTS")                 'tableau 2D : Bloc/Ligne1
        DataStream.Add(String.Empty)

        DataStream.Add(" $==============================================================================================================")
        DataStream.Add(" $ LEFT END OF THE ELEMENT I-TH  : NODE I")
        DataStream.Add(" $ RIGHT END OF THE ELEMENT I-TH : NODE I+1")
        DataStream.Add(" $ LENGTH    - PROJECTED ELEMENT LENGTH")
        DataStream.Add(" $ RZY       - RADIUS OF GYRATION")
        DataStream.Add(" $ IT        - TORSIONAL CONSTANT")
        DataStream.Add(" $ IZ        - INERTIA MODULUS ABOUT THE WEAK AXIS Z-Z")
        DataStream.Add(" $ IW        - WARPING CONSTANT")
        DataStream.Add(" $ BETAZ     - WAGNER FACTOR")
        DataStream.Add(" $ ZS        - VERTICAL POSITION OF THE SHEAR CENTRE (FROM THE GRAVITY CENTRE)")
        DataStream.Add(" $ KTHETA(L) - RELAXATION CONDITION (FOR THE LEFT END OF THE ELEMENT) ON THE ROTATION ABOUT THE X AXIS (THETA)")
        DataStream.Add(" $               KTHETA = -1 : CONTINUOUS")
        DataStream.Add(" $               KTHETA = 0  : RELAXED")
        DataStream.Add(" $               KTHETA > 0  : SPRING")
        DataStream.Add(" $ KV'(L)    - RELAXATION CONDITION (FOR THE LEFT END OF THE ELEMENT) ON THE ROTATION ABOUT THE Z AXIS (V')")
        DataStream.Add(" $               KV' = -1 : CONTINUOUS")
        DataStream.Add(" $               KV' = 0  : RELAXED")
        DataStream.Add(" $               KV' > 0  : SPRING")
        DataStream.Add(" $ KTHETA'(L)- RELAXATION CONDITION (FOR THE LEFT END OF THE ELEMENT) ON THE WARPING (THETA')")
        DataStream.Add(" $               KTHETA' = -1 : CONTINUOUS")
        DataStream.Add(" $               KTHETA' = 0  : RELAXED")
        DataStream.Add(" $               KTHETA' > 0  : SPRING")
        DataStream.Add(" $ IPSI      - WARPING PROPERTY ADDED WHEN THE TAPER EFFECT IS TAKEN INTO ACCOUNT")
        DataStream.Add(" $ IWPSI     - WARPING PROPERTY ADDED WHEN THE TAPER EFFECT IS TAKEN INTO ACCOUNT")
        DataStream.Add(" $ IPSIY     - WARPING PROPERTY ADDED WHEN THE TAPER EFFECT IS TAKEN INTO ACCOUNT")
        DataStream.Add(" $==============================================================================================================")
        DataStream.Add(String.Empty)
        DataStream.Add("$" & _
                        FormatASCII("ELEMENT") & _
                        FormatASCII("LENGTH") & _
                        FormatASCII("RYZ") & _
                        FormatASCII("IT") & _
                        FormatASCII("IZ") & _
                        FormatASCII("IW") & _
                        FormatASCII("BETAZ") & _
                        FormatASCII("ZS") & _
                        FormatASCII("KTHETA(L)") & _
                        FormatASCII("KV'(L)") & _
                        FormatASCII("KTHETA'(L)") & _
                        FormatASCII("IPSI") & _
                        FormatASCII("IWPSI") & _
                        FormatASCII("IPSIY"))

        ' One row per element, from 1 to NBELEM, in the header's column order.
        For iBloc = 1 To ModeleLTBeamN.BARRES.NBELEM

            Title = " " & FormatASCII(CStr((iBloc)))

            With ModeleLTBeamN
                Title &= FormatASCII(GetStringWithUnit(.BARRES.LONGPROJ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.RYZ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IT(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IZ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IW(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.BETAZ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.ZCG(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.KT1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.KVP1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.KTP1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IPSI(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IWPSI(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.BARRES.IPSIY(iBloc), enu_TypeVariable.SansDimension, False))
            End With

            DataStream.Add(Title)

        Next

        DataStream.Add("#ENDBLOC")
        DataStream.Add(String.Empty)
        DataStream.Add(String.Empty)

        With ModeleLTBeamN
            '----------ECCENTRIC POINT LOADS--------------
            DataStream.Add("#ECCENTRIC POINT LOADS")      'tableau 2D : Bloc/Ligne1
            DataStream.Add(String.Empty)
            ' The loads count is always written. The explanation lines and column header appear
            ' only when there is at least one load.
            If .CHARGESEXCENTREES.NFZ > 0 Then
                DataStream.Add(" $==============================================================================")
                DataStream.Add(" $ X         - HORIZONTAL POSITION OF THE LOAD FROM THE LEFT END OF THE ELEMENT")
                DataStream.Add(" $ FZ        - VALUE OF THE LOAD")
                DataStream.Add(" $ Z         - VERTICAL POSITION OF THE LOAD FROM THE SHEAR CENTRE")
                DataStream.Add(" $==============================================================================")
                DataStream.Add(String.Empty)

                DataStream.Add("$LOADS NUMBER")          'Identification de la ligne
                DataStream.Add(FormatRealNumber(CStr(.CHARGESEXCENTREES.NFZ)))

                DataStream.Add(String.Empty)
                DataStream.Add("$" & _
                        FormatASCII("LOAD") & _
                        FormatASCII("X") & _
                        FormatASCII("FZ") & _
                        FormatASCII("Z"))
            Else
                DataStream.Add("$LOADS NUMBER")          'Identification de la ligne
                DataStream.Add(FormatRealNumber(CStr(.CHARGESEXCENTREES.NFZ)))

            End If

            ' With NFZ 0 the loop does not run and the block holds only the count.
            For iBloc = 1 To .CHARGESEXCENTREES.NFZ

                Title = " " & FormatASCII(CStr((iBloc)))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.XLFZ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.FZ(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.ZFZC(iBloc), enu_TypeVariable.SansDimension, False))

                DataStream.Add(Title)

            Next

            DataStream.Add("#ENDBLOC")
            DataStream.Add(String.Empty)
            DataStream.Add(String.Empty)


            '----------DISTRIBUTED POINT LOADS--------------
            DataStream.Add("#ECCENTRIC DISTRIBUTED LOADS")      'tableau 2D : Bloc/Ligne1
            DataStream.Add(String.Empty)

            ' Same layout rule as the point-load block: the header only when NQZ is positive, the
            ' count in every case.
            If .CHARGESEXCENTREES.NQZ > 0 Then
                DataStream.Add(" $=======================================================================================")
                DataStream.Add(" $ X1, X2    - HORIZONTAL POSITIONS OF THE LOAD FROM THE LEFT END OF THE ELEMENT")
                DataStream.Add(" $ Z         - VERTICAL POSITION (LEFT AND RIGHT ENDS) OF THE LOAD FROM THE SHEAR CENTRE")
                DataStream.Add(" $ QZ1, QZ2  - VALUE AT THE LEFT AND THE RIGHT ENDS OF THE LOAD")
                DataStream.Add(" $=======================================================================================")
                DataStream.Add(String.Empty)

                DataStream.Add("$LOADS NUMBER")          'Identification de la ligne
                DataStream.Add(FormatRealNumber(CStr(.CHARGESEXCENTREES.NQZ)))

                DataStream.Add(String.Empty)
                DataStream.Add("$" & _
                             FormatASCII("LOAD") & _
                             FormatASCII("X1") & _
                             FormatASCII("QZ1") & _
                             FormatASCII("X2") & _
                             FormatASCII("QZ2") & _
                             FormatASCII("Z"))
            Else
                DataStream.Add("$LOADS NUMBER")          'Identification de la ligne
                DataStream.Add(FormatRealNumber(CStr(.CHARGESEXCENTREES.NQZ)))

            End If

            For iBloc = 1 To .CHARGESEXCENTREES.NQZ

                Title = " " & FormatASCII(CStr((iBloc)))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.XLQZ1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.QZ1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.XLQZ2(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.QZ2(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.CHARGESEXCENTREES.ZQZC(iBloc), enu_TypeVariable.SansDimension, False))

                DataStream.Add(Title)

            Next

            DataStream.Add("#ENDBLOC")
            DataStream.Add(String.Empty)
            DataStream.Add(String.Empty)

            '----------FORCES------------------------
            DataStream.Add("#INTERNAL FORCES")         'tableau 2D : Bloc/Ligne1
            DataStream.Add(String.Empty)

            DataStream.Add(" $=======================================================")
            DataStream.Add(" $ M1, M2    - BENDING MOMENT AT THE LEFT AND RIGHT ENDS")
            DataStream.Add(" $ N         - CONSTANT NORMAL FORCE")
            DataStream.Add(" $=======================================================")
            DataStream.Add(String.Empty)

            DataStream.Add("$MOMENT BLOCKED (YES OR NO)")
            If .SOLLICITATIONS.MYBLOCKED Then
                DataStream.Add("YES")
            Else
                DataStream.Add("NO")
            End If

            DataStream.Add(String.Empty)

            DataStream.Add("$AXIAL FORCE BLOCKED (YES OR NO)")
            If .SOLLICITATIONS.FNBLOCKED Then
                DataStream.Add("YES")
            Else
                DataStream.Add("NO")
            End If
            DataStream.Add(String.Empty)
            DataStream.Add("$" & _
                        FormatASCII("ELEMENT") & _
                        FormatASCII("M1") & _
                        FormatASCII("M2") & _
                        FormatASCII("N"))

            ' Internal forces are listed per element with the averaged axial force, matching
            ' SOLLICITATIONS as filled by MomentCritiqueLTBeamN.
            For iBloc = 1 To ModeleLTBeamN.BARRES.NBELEM

                Title = " " & FormatASCII(CStr((iBloc)))

                Title &= FormatASCII(GetStringWithUnit(.SOLLICITATIONS.MY1(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.SOLLICITATIONS.MY2(iBloc), enu_TypeVariable.SansDimension, False))
                Title &= FormatASCII(GetStringWithUnit(.SOLLICITATIONS.FN(iBloc), enu_TypeVariable.SansDimension, False))

                DataStream.Add(Title)

            Next

            DataStream.Add("#ENDBLOC")
        End With

        ' The output name keeps everything up to and including the last dot of FileName and adds
        ' ltbx, so model.abc becomes model.ltbx. A name without a dot becomes just ltbx.
        EcrireFile(FileName.Substring(0, FileName.LastIndexOf(".") + 1) & "ltbx", DataStream)

    End Sub

    ''' <summary>
    ''' Pads text to a column width of NBSEGMENTS + 1 characters. Shorter strings gain spaces up to
    ''' 11 characters, so "ZN" gets 9 spaces. Strings of NBSEGMENTS or more characters get only one
    ''' trailing space.
    ''' </summary>
    Private Function FormatASCII(ByVal txt As String) As String

        If txt.Length < NBSEGMENTS Then
            ' Numeric text has commas replaced by dots, so decimal commas from the current culture
            ' come out as dots. Longer numeric strings skip this replacement.
            If IsNumeric(txt) Then txt = txt.Replace(",", ".")
            For i As Integer = txt.Length To NBSEGMENTS : txt &= " " : Next
            Return txt
        Else : Return txt & " "
        End If

    End Function

    ''' <summary>
    ''' Tells whether an LTB model is needed. It returns True when lJarret is set, otherwise only
    ''' when some restraint holds a single flange, SemelleInf or SemelleSup. A member without a
    ''' haunch and with only DeuxSemelles restraints, or no restraints at all, gives False.
    ''' </summary>
    Public Function lLTBeamN(ByVal lJarret As Boolean) As Boolean

        '------------------------------------------------------
        'Ce calcul peut-être nécessaire pour un ELEMENTHALE :
        '   -sans jarret --> os sans jarret
        '   -avec jarret et avec maintien qui ne soit pas un jarret, 
        '                  --> osbox sans jarret si RC non définies 
        '                  --> os avec jarret si RC  définies
        '-------------------------------------------------------
        '----------TRAITER DES CAS NON VALIDE POUR LTBN ET SUR LES CONTRAINTES BOX--------------------------
        Dim i As Integer
        Dim lCalcLTB As Boolean = lJarret

        If Not lCalcLTB Then
            '----------VERIFICATION DE LA PRESENCE DE SEMELLE-------------------------
            '----------POUR TESTER SI EXISTE UN MAINTIEN EN SEMELLE BOX---------------
            For i = 0 To Maintiens.Count - 1
                ' The first single-flange restraint found ends the search; the order of Maintiens
                ' does not affect the result.
                If Maintiens.Item(i).Type = enu_TypeMaintien.SemelleInf OrElse Maintiens.Item(i).Type = enu_TypeMaintien.SemelleSup Then
                    lCalcLTB = True : Exit For
                End If
            Next
        End If

        Return lCalcLTB

    End Function

#End Region

End Class
