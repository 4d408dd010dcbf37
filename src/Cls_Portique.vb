' Holds one portal frame at a longitudinal position: its columns, rafters, haunches, connections,
' load cases, combinations and the containers for finite-element, modal and verification results.
' The full constructor builds a default frame from a bay count, a width and a column height. It
' spaces the columns evenly, puts two rafters in each bay with a ridge at mid-span, adds a haunch
' at every rafter end, pins the column bases and fixes the beam-column and ridge joints. It then
' seeds a single dead-load case, computes the physical node positions, sizes the selection and
' clears the status flags. The arrays share one indexing rule: columns i and i+1 bound bay i, and
' rafters, haunches and beam-column joints 2i and 2i+1 belong to that bay.
Imports System.Drawing.Drawing2D

Partial Public Class Cls_Portique

    'TOLERANCE---------------------------------------------------------------------------------------------------------------------								
    Private PERTURBATION As Double = 0.0001#
    Const lZONELIMITE As Boolean = True
    'DONNEES PORTIQUE--------------------------------------------------------------------------------------------------------------
    Public iPortique As Integer                                  'Index du Portique
    Public ContinuityFactor As Double = 1#                          'Facteur de Continuité Géométrique entre Portiques

    'Position Longitudinale-(m)									
    Public Position As Double
    ''' <summary>
    ''' Holds one column per support line (bays + 1) and two rafters per bay, in bay order.
    ''' </summary>
    Public Poteaux As New List(Of Cls_Element)
    Public Poutres As New List(Of Cls_Element)
    ''' <summary>
    ''' One entry per bay, starting as Aucun.
    ''' </summary>
    Public ElementEnTravee() As enu_ElementEnTravee
    'Lignes de Faitage-------------------------------------------------------------------------------------------------------------					
    Public PoteauxFaitage() As Cls_Element
    'Cotes des Pieds des Poteaux Faitage									
    Public zPiedsPoteauxFaitage() As Double
    'Nombre de Poteaux Intermédiaires---------------------------------------------------------------							
    Public nbPoteauxFaitage As Integer = 0
    'Nombre de Poutres de Plancher-------------------------------------------------------------------------------------------------					
    Public nbPoutresPlancher As Integer = 0
    ''' <summary>
    ''' The constructor creates one of these per bay but leaves nbPoutresPlancher at its default of
    ''' 0.
    ''' </summary>
    Public PoutresPlancher() As Cls_Element
    'Acroteres---------------------------------------------------------------------------------------------------------------------					
    Public AcrotereGauche As Cls_Element
    Public AcrotereDroite As Cls_Element
    'Paramètres de Façade----------------------------------------------------------------------------------------------------------
    'Arrétier de la Ligne de Faitage									
    Public pFaitage() As Double
    'Hauteur de la Section au Faitage-(m)									
    Public HFaitage() As Double
    'Cote des Pieds des Poteaux-(m)- Y=dz												
    Public zPiedsPoteaux() As Double
    'Definition-------------------------------------------------------------------------------------------------------------------
    Public AssPiedsPoteaux() As struc_Assemblage
    'Jarrets-----------------------------------------------------------------------------------------------------------------------									
    Public Jarrets() As struc_Jarret
    ''' <summary>
    ''' JarretsFaitage and AssFaitage hold one entry per bay. AssPoutrePoteau holds two per bay and
    ''' follows the same 2i / 2i+1 order as Jarrets and Poutres.
    ''' </summary>
    Public JarretsFaitage() As struc_Jarret
    Public AssPoutrePoteau() As struc_Assemblage
    Public AssFaitage() As struc_Assemblage
    'DISPLAY-----------------------------------
    Public lDisplayed As Boolean = False
    'TEXTES----------------------------------------------------------------------------------------------------------------------------																		
    Public Const NotationAppui As String = "S"
    Public Const NotationAssemblage As String = "C"
    'SELECTION-----------------------------------------------------------------------------------------
    Public ElementsSelectionnes() As struc_ElementSelection			                        'Identification de la selection en cours
    'CALCUL DES CHARGES-----------------------------------------------------------------------------------------------------------								
    Public lDeadWeight As Boolean                                          'Calcul du Poids Propre du Portique
    'Charges Portique------------------------------------------------------------------------------------------------------------------
    Public CasCharges As New List(Of Cls_CasDeCharges)
    'Combinaisons generation boolean
    Public lCasVentNeigeGeneres As Boolean = False
    'Résultats-----------------------------------------------------------------------------------------------------------------------	
    Public lCombinaisonsGenerees As Boolean = False
    ''' <summary>
    ''' Both combination lists are emptied in the constructor together with lCombinaisonsGenerees.
    ''' </summary>
    Public CombinaisonsELU As New List(Of Cls_Combinaison)
    Public l1erOrdre_AvecPhi As Boolean
    Public l2ndOrdre_AvecPhi As Boolean
    Public l2ndOrdre_SansPhi As Boolean
    Public CombinaisonsELS As New List(Of Cls_Combinaison)
    Private Const RPOINTFORCE As Double = 0.1
    'INDICATEUR------------------------------------------------
    Public lCalculated As Boolean
    'MODELE EF:---
    Public ModeleEF As New Cls_ModeleEF
    Public ModeleEF_AlphaCr As New Cls_ModeleEF
    'Charges EF:--
    Public ChargesEF_1erOrdre As New Cls_ChargesEF
    Public ChargesEF_1erOrdre_AvecPhi As New Cls_ChargesEF
    Public ChargesEF_2ndOrdre As New Cls_ChargesEF
    Public ChargesEF_2ndOrdre_AvecPhi As New Cls_ChargesEF
    'Résultats EF:--
    Public ResultatsEF_1erOrdre As New Cls_ResultatsEF
    Public ResultatsEF_1erOrdre_PlusPhi As New Cls_ResultatsEF
    Public ResultatsEF_1erOrdre_MoinsPhi As New Cls_ResultatsEF
    Public ResultatsEF_2ndOrdre As New Cls_ResultatsEF
    Public ResultatsEF_2ndOrdre_PlusPhi As New Cls_ResultatsEF
    Public ResultatsEF_2ndOrdre_MoinsPhi As New Cls_ResultatsEF
    'SEISME
    Public ModeleModal As New Cls_ModeleModal
    Public ChargesModal As New Cls_ChargesModal
    Public ResultatsModal As New Cls_ResultatsModal
    'Parametre de Seisme
    Public lSeismeLimitePhi As Boolean = True                 ' Calcul du Seisme Phi Limite si True Phi=1 

    'PARAMETRES-----------------------------------------------
    Private nbTronconsIni() As Integer = {10, 10, 4, 4, 10, 10}

    'MODIF-----------------------------------------------------------------------------------------										
    Public lModified As Boolean
    'VERIFICATION----------------------------------------------------------------------------------------------------------------------									
    Private FvMax As Double
    Private FhMax As Double
    Private qvMax As Double
    Private qhMax As Double
    Private Nmax As Double
    Private Tmax As Double
    Private Mmax As Double
    Private Umax As Double
    Public lVerified As Boolean
    Public lst_LoadCasesDisplayed As New List(Of Integer)            'this avoids to observe the same load case simultaneously with two different colors
    Public lst_ULScombDisplayed As New List(Of Integer)              'this avoids to observe the same combination simultaneously with two different colors
    Public lst_SLScombDisplayed As New List(Of Integer)              'this avoids to observe the same combination simultaneously with two different colors

    Public NoteCalculPerso As struc_NoteCalculPerso

    ''' <summary>
    ''' Leaves every array unallocated (Nothing) and every list empty, so a frame built this way has
    ''' no geometry until its fields are filled.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Expects at least one bay, because column spacing and haunch lengths divide the width by
    ''' MynbTravees.
    ''' </summary>
    Public Sub New(ByVal MyiPortique As Integer, ByVal MyPosition As Double, ByVal MyTypeDeDimensions As enu_TypeOfDimensions, ByVal MynbTravees As Integer, ByVal MyLargeur As Double, ByVal MyHPoteaux As Double, ByVal MyEpLongpan As Double, ByVal MylAcrotere As Boolean, ByVal MyHAcrotere As Double, ByVal MyParameters As struc_Parameters)
        Dim Angle As Double
        Dim nbElems As Integer
        Dim y1, y2, z1, z2 As Double

        iPortique = MyiPortique
        Position = MyPosition

        'Poteaux-----------------------------------------------------
        Poteaux.Clear()
        ' Columns are spaced evenly across the width, each as tall as the column height. For
        ' example, a width of 20 with 2 bays puts them at 0, 10 and 20.
        For i As Integer = 0 To MynbTravees
            Poteaux.Add(New Cls_Element(enu_TypeElement.Poteau, i))
            Poteaux(i).Position = MyLargeur / MynbTravees * i
            Poteaux(i).Longueur = MyHPoteaux
        Next
        ' Only the two outer columns get a distributed-load entry; interior columns start with
        ' none.
        Poteaux(0).ChargesReparties.Add(New Cls_ChargesReparties())
        Poteaux(MynbTravees).ChargesReparties.Add(New Cls_ChargesReparties())
        ' In Architect mode the outer columns move inward by the wall thickness plus half their
        ' section depth. For example, a thickness of 0.2 and a depth of 0.3 put the first column
        ' at 0.35 and the last at width − 0.35.
        If MyTypeDeDimensions = enu_TypeOfDimensions.Architect Then
            Poteaux(0).Position = MyEpLongpan + Poteaux(0).Section.H / 2
            Poteaux(MynbTravees).Position = MyLargeur - MyEpLongpan - Poteaux(MynbTravees).Section.H / 2
        End If

        'Poutres-----------------------------------------------------
        Poutres.Clear()
        ' Each pass adds both rafters of a bay, both tagged with the 1-based bay number. They land
        ' at 2i−2 and 2i−1, which lines up with haunch indices 2k and 2k+1 for 0-based bay k.
        For i As Integer = 1 To MynbTravees
            Poutres.Add(New Cls_Element(enu_TypeElement.Poutre, i))
            Poutres.Add(New Cls_Element(enu_TypeElement.Poutre, i))
            Poutres(2 * i - 2).ChargesReparties.Add(New Cls_ChargesReparties())
            Poutres(2 * i - 1).ChargesReparties.Add(New Cls_ChargesReparties())
        Next

        ' Two haunches per bay, matching the rafters.
        ReDim Jarrets(MynbTravees * 2 - 1)
        ReDim ElementEnTravee(MynbTravees - 1)
        For i As Integer = 0 To MynbTravees - 1
            ElementEnTravee(i) = enu_ElementEnTravee.Aucun
        Next

        'Poutres de Plancher-----------------------------------------
        ReDim PoutresPlancher(MynbTravees - 1)
        For i As Integer = 0 To MynbTravees - 1
            PoutresPlancher(i) = New Cls_Element(enu_TypeElement.PoutrePlancher, i)
        Next

        ' Column foot levels and ridge-post foot levels stay at 0 after sizing.
        ReDim zPiedsPoteaux(MynbTravees)
        ReDim zPiedsPoteauxFaitage(MynbTravees - 1)
        ReDim JarretsFaitage(MynbTravees - 1)

        'Poteaux Faitage---------------------------------------------
        ReDim PoteauxFaitage(MynbTravees - 1)
        For i As Integer = 0 To MynbTravees - 1
            PoteauxFaitage(i) = New Cls_Element(enu_TypeElement.PoteauFaitage, i)
        Next

        'Faitage-----------------------------------------------------
        ReDim pFaitage(MynbTravees - 1)
        ReDim HFaitage(MynbTravees - 1)
        For i As Integer = 0 To MynbTravees - 1
            ' Each ridge starts at mid-span (fraction 0.5), 1 m above the column tops.
            pFaitage(i) = 0.5
            HFaitage(i) = MyHPoteaux + 1
        Next

        'Jarrets-----------------------------------------------------
        For i As Integer = 0 To MynbTravees - 1
            'Jarret gauche de la travée
            y1 = CDbl(yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + Poteaux(i).Section.H / 2)
            ' y1 is the inner face of the left column, y2 the ridge abscissa, and z1/z2 the
            ' column-top and ridge levels, so Angle is the rafter slope. For example, columns at 0
            ' and 10 with depth 0.3 give y1 = 0.15 and y2 = 5; a rise of 1 then gives atan(1/4.85)
            ' ≈ 0.203 rad.
            y2 = CDbl(yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + pFaitage(i) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)))
            z1 = MyHPoteaux
            z2 = HFaitage(i)
            Angle = Math.Atan((z2 - z1) / (y2 - y1))
            Jarrets(2 * i).lJarret = True
            ' Haunch depth is DHAUNCH times the rafter depth, divided by cos(Angle) to account for
            ' the slope. Haunch length is LHAUNCH times the nominal bay width (width / bays), not
            ' the actual distance between columns.
            Jarrets(2 * i).Dh = Mod_Declarations.Constants.DHAUNCH * Poutres(2 * i).Section.H / Math.Cos(Angle)
            Jarrets(2 * i).Lh = Mod_Declarations.Constants.LHAUNCH * MyLargeur / MynbTravees
            Jarrets(2 * i).TypeJarret = enu_TypeJarret.AvecSemelleFilante

            'Jarret droit de la travée
            y1 = CDbl(yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - Poteaux(i + 1).Section.H / 2)
            ' Mirrors the left haunch from the right column's inner face. The ridge abscissa is
            ' measured back from the right column by the same fraction, so it meets the left-side
            ' point only when pFaitage is 0.5.
            y2 = CDbl(yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - pFaitage(i) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)))
            z1 = MyHPoteaux
            z2 = HFaitage(i)
            ' Here y2 − y1 is negative, so the negation keeps Angle positive; cos gives the same
            ' value either way.
            Angle = -Math.Atan((z2 - z1) / (y2 - y1))
            Jarrets(2 * i + 1).lJarret = True
            Jarrets(2 * i + 1).Dh = Mod_Declarations.Constants.DHAUNCH * Poutres(2 * i + 1).Section.H / Math.Cos(Angle)
            Jarrets(2 * i + 1).Lh = Mod_Declarations.Constants.LHAUNCH * MyLargeur / MynbTravees
            Jarrets(2 * i + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante

            'Jarret de faitage
            JarretsFaitage(i).lJarret = False
            JarretsFaitage(i).Lh = Mod_Declarations.Constants.LHAUNCH * MyLargeur / MynbTravees
            JarretsFaitage(i).Dh = 2 * Poutres(2 * i + 1).Section.H / Math.Cos(Angle)
        Next

        'Acroteres---------------------------------------------------
        AcrotereGauche = New Cls_Element(enu_TypeElement.Acrotere, -1)
        AcrotereGauche.Longueur = MyHAcrotere
        AcrotereGauche.ChargesReparties.Add(New Cls_ChargesReparties())
        AcrotereDroite = New Cls_Element(enu_TypeElement.Acrotere, -1)
        AcrotereDroite.Longueur = MyHAcrotere
        AcrotereDroite.ChargesReparties.Add(New Cls_ChargesReparties())

        'Assemblages-------------------------------------------------
        ReDim AssPiedsPoteaux(MynbTravees)
        For i As Integer = 0 To MynbTravees
            AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Articule
            AssPiedsPoteaux(i).Rigidite = Mod_Declarations.Constants.STIFFNESS_SPRING
        Next
        ReDim AssPoutrePoteau(MynbTravees * 2 - 1)
        For i As Integer = 0 To MynbTravees * 2 - 1
            AssPoutrePoteau(i).Type = enu_TypeAssemblage.Encastre
            AssPoutrePoteau(i).Rigidite = Mod_Declarations.Constants.STIFFNESS_SPRING
        Next
        ReDim AssFaitage(MynbTravees - 1)
        For i As Integer = 0 To MynbTravees - 1
            AssFaitage(i).Type = enu_TypeAssemblage.Encastre
            AssFaitage(i).Rigidite = Mod_Declarations.Constants.STIFFNESS_SPRING
        Next

        'Charges-----------------------------------------------------
        lDeadWeight = True
        lCasVentNeigeGeneres = False
        CasCharges.Clear()
        CasCharges.Add(New Cls_CasDeCharges(Enu_TypeCasCharges.User, "G", String.Empty, 1, 1, 1, 1))
        CasCharges(0).CompatibleCases.Add(True)

        ' Runs once all elements, haunches, connections and load cases above exist.
        CalculePositionNoeudPhysique(MyTypeDeDimensions, MyEpLongpan, MyLargeur, MylAcrotere, MyHAcrotere, MyHPoteaux, MyParameters, False)

        'Combinaisons------------------------------------------------
        lCombinaisonsGenerees = False
        CombinaisonsELU.Clear()
        CombinaisonsELS.Clear()

        'Selection---------------------------------------------------
        nbElems = nbElements(MylAcrotere)
        ReDim ElementsSelectionnes(nbElems - 1)
        For i As Integer = 0 To nbElems - 1
            ElementsSelectionnes(i).lSameType = True
            ElementsSelectionnes(i).lSelected = True
        Next

        ' A new frame starts as not calculated, not verified and not modified.
        lCalculated = False
        lVerified = False
        lModified = False
        FvMax = 0
        FhMax = 0
        qvMax = 0
        qhMax = 0

        ' Personal calculation-note settings are initialised as the last construction step.
        InitialiseNoteCalculPerso()
    End Sub

End Class
