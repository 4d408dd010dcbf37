''' <summary>
''' Program-wide list of the loaded departments.
''' </summary>
Module Mod_DonneesGeographiques
    Public Departements As New List(Of Cls_Departement)
End Module
