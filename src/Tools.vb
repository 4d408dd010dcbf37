#Region "ENUMERATIONS"

#End Region
#Region "STRUCTURES"

#End Region
