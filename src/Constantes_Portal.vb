' Declares a structure of Boolean flags and two zero-based enumerations used by the portal-frame
' code; nothing here holds logic. The flags are grouped as top-level switches followed by
' sub-flags named after them, such as lPortalFrame_Sections after lPortalFrame.
Imports System
Imports System.Math

#Region "STRUCTURES"
''' <summary>
''' Affichage Principal Par clic droit
''' </summary>
''' <remarks></remarks>
Public Structure struc_NoteCalculPerso
  ''' <summary>
  ''' A new or default instance has every flag False, so callers must set each wanted entry
  ''' explicitly.
  ''' </summary>
  Dim lBuilding As Boolean
  Dim lParameters As Boolean
  Dim lPortalFrame As Boolean
  Dim lModalAnalysis As Boolean
  Dim lCriticalFactors As Boolean



  Dim lPortalFrame_Sections As Boolean
  Dim lPortalFrame_Haunches As Boolean
  Dim lPortalFrame_Supports As Boolean
  Dim lPortalFrame_Restraints As Boolean
  Dim lPortalFrame_Loads As Boolean
  Dim lPortalFrame_LoadCases As Boolean
  Dim lPortalFrame_ULS As Boolean
  Dim lPortalFrame_SLS As Boolean
  Dim lPortalFrame_FEModel As Boolean

  Dim lAnalysisResults As Boolean
  Dim lReactions As Boolean
  Dim lReactions_LoadCases As Boolean
  Dim lReactions_ULS As Boolean
  Dim lReactions_SLS As Boolean
  Dim lDisplacements As Boolean
  Dim lDisplacements_LoadCases As Boolean
  Dim lDisplacements_ULS As Boolean
  Dim lDisplacements_SLS As Boolean

  Dim lInternalForces As Boolean
  Dim lInternalForces_LoadCases As Boolean
  Dim lInternalForces_ULS As Boolean
  Dim lInternalForces_SLS As Boolean
  Dim lOnlyMaxValues As Boolean

  Dim lVerificationResults As Boolean
  Dim lVerification_ULS As Boolean
  Dim lVerification_SLS As Boolean
End Structure

#End Region


#Region "ENUMERATIONS"
''' <summary>
''' Members take the values 0 to 5 in declared order, so inserting one shifts every later value.
''' </summary>
Public Enum enu_Elements
  ''' <summary>
  ''' Poteaux
  ''' </summary>
  ''' <remarks></remarks>
  Poteaux
  ''' <summary>
  ''' Traverses(Arbaletriers)
  ''' </summary>
  ''' <remarks></remarks>
  Arbaletriers
  ''' <summary>
  ''' Jarrets
  ''' </summary>
  ''' <remarks></remarks>
  Jarrets
  ''' <summary>
  ''' Planchers
  ''' </summary>
  ''' <remarks></remarks>
  Planchers
  ''' <summary>
  ''' Poteaux de Faitage
  ''' </summary>
  ''' <remarks></remarks>
  PoteauxFaitage
  ''' <summary>
  ''' Acroteres
  ''' </summary>
  ''' <remarks></remarks>
  Acroteres
End Enum

''' <summary>
''' Values run from a0 = 0 to d = 4, so an unassigned variable of this type reads as a0.
''' </summary>
Public Enum Enu_BucklingCurves
  a0
  a
  b
  c
  d
End Enum
#End Region
