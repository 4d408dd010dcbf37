#Region "STRUCTURES"
''' <summary>
''' CasFGH and CasIJ start as Maxi, the zero member of Enu_ConfigurationCPe. Cpi starts at 0.
''' </summary>
Public Structure struc_ConfigurationCP
  'Coeff Egaux a G pour cas faibles et moyen
  Dim CasFGH As Enu_ConfigurationCPe
  'Coeff Egaux a H pour CasIJ
  Dim CasIJ As Enu_ConfigurationCPe
  'valeur negative
  Dim Cpi As Double
End Structure

Public Structure struc_Assemblage
  Dim Type As enu_TypeAssemblage
  Dim Rigidite As Double
End Structure

''' <summary>
''' Dh and Lh start at zero. lJarret, False by default, says whether a haunch exists.
''' </summary>
Public Structure struc_Jarret
  ''' <summary>
  ''' Existe t il un jarret?
  ''' </summary>
  ''' <remarks></remarks>
  Dim lJarret As Boolean
  Dim TypeJarret As enu_TypeJarret
  Dim Dh As Double
  Dim Lh As Double
End Structure
#End Region
