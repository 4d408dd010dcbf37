#Region "STRUCTURES"
#End Region


#Region "ENUMERATIONS"
#End Region
