Imports System
Imports System.Math


'==============================================================================
'                V A R I A B L E S   P A R   D E F A U T 
'==============================================================================
#Region "STRUCTURES"
''' <summary>
''' Coeffeicients d'une droite 
''' </summary>
Public Structure struc_LineCoefficients
    ''' <summary>
    ''' a=dy/dx 
    ''' </summary>
    Dim a As Double
    ''' <summary>
    ''' c= y - a * x
    ''' </summary>
    Dim b As Double
    Dim c As Double
End Structure

''' <summary>
''' Coordonnees d'un point G
''' </summary>
Public Structure struc_PointG
    ''' <summary>
    ''' This is a value type, so assigning a point copies X and Y. Changing the copy leaves the
    ''' original point as it was.
    ''' </summary>
    Dim X As Double
    Dim Y As Double
End Structure

Public Structure struc_Affichage
    Dim uOri As Double 'Origine x
    Dim vOri As Double 'Origine z
    Dim CRed As Double 'Coef Réduction
    Dim XpMin As Double
    Dim YpMin As Double
End Structure

''' <summary>
''' Both flags start False, so a new selection reads as not selected and not of one type.
''' </summary>
Public Structure struc_ElementSelection
    ''' <summary>
    ''' Condition pour savoir si une Selection d'elements appartiennent au meme type d'elements 
    ''' </summary>
    ''' <remarks></remarks>
    Dim lSameType As Boolean
    Dim lSelected As Boolean
End Structure
#End Region


#Region "ENUMERATIONS"

''' <summary>
''' Composante de chargement des elements vus dans PortalG
''' </summary>
Public Enum Enu_PositionsVerticales
    ''' <summary>
    ''' semelle superieure
    ''' </summary>
    SemelleSup
    ''' <summary>
    ''' centre de gravite
    ''' </summary>
    CentreG
    ''' <summary>
    ''' semelle inferieure (ref planches,charges,tolerances etc)
    ''' </summary>
    SemelleInf
End Enum
''' <summary>
''' The six axis components hold values 0 to 5. The two resultants follow at 6 and 7, so a loop
''' over axis components alone must stop at 5.
''' </summary>
Public Enum Enu_ComposantesForces
    ForceX
    ForceY
    ForceZ
    MomentX
    MomentY
    MomentZ
    ResultanteF
    ResultanteM
End Enum
Public Enum Enu_Reperes
    Globale
    Local
    Projete
End Enum
''' <summary>
''' Aucun is the zero member, so a result type that is never set means no result is chosen.
''' </summary>
Public Enum Enu_TypeResultats
    Aucun
    CasElementaire
    ELU
    ELS
    AnalyseModale
End Enum
Public Enum Enu_CritereBarre
    bz
    LT
    bMN1
    bMN2
End Enum
''' <summary>
''' Indetermine is 0 and the default. Gauche, Droit and Faitage hold 1 to 3.
''' </summary>
Public Enum Enu_Jarrets
    Indetermine
    Gauche
    Droit
    Faitage
End Enum
Public Enum Enu_NoeudsClef
    Gauche_Bas
    Droit_Haut
End Enum

''' <summary>
''' Indetermine is 0, supports hold 1 to 3 and joints hold 4 to 11. Inserting a member shifts
''' every later integer value.
''' </summary>
Public Enum Enu_AppuisEtAssemblages
    Indetermine
    Appui_PoteauGauche
    Appui_PoteauDroit
    Appui_PoteauFaitage

    Assemblage_TraverseGauche
    Assemblage_TraverseDroite
    Assemblage_Traverses
    Assemblage_PlancherGauche
    Assemblage_PlancherDroit
    Assemblage_PoteauFaitage
    Assemblage_AcrotereGauche
    Assemblage_AcrotereDroite
End Enum
''' <summary>
''' Principale is the zero member, so it is the default window.
''' </summary>
Public Enum Enu_FenetreActuelle
    'selection des options prioritaires, geometrie general du portique et des parois
    Principale
    'selecion des options prioritaires
    Generale
    'selection de la geometrie du portique (surcharge encore une autre fenetre)
    Geometrie
    'selection isolee des planchers
    SelectionPortiques
    'verification/modification de la position des planchers et poteaux de faitage
    Planchers_PoteauxFaitage
    'verification/modification de la position des niveaux des pieds de poteaux
    NiveauPieds
    'verificaiton/modification des caracteristique des sections
    Sections
    'verificaiton/modification des jarrets
    Jarrets
    'verificaiton/modification des appuis
    Appuis_Assemblages
    'verificaiton/modification des maintiens
    Maintiens
    'verificaiton/modification des charges
    Charges
End Enum
Public Enum Enu_FontIndiceNormalExposant
    Indice
    Normal
    Exposant
End Enum
Public Enum Enu_CasChargesNeige
    SansAccumulation
    AvecAccumulation
End Enum

#End Region
