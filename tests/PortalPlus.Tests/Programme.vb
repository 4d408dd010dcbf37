Imports System.Reflection
Imports PortalPlus

' Starts the program's own environment once per test run, as Sub Main does in interactive mode:
' versions, folders, databases, INI, language messages and the default building.
Friend Module Programme
    Private lDemarre As Boolean

    Public Sub Demarre()
        If lDemarre Then Exit Sub
        lDemarre = True
        ' The INI that a first run's configuration dialog writes, saying not to check for updates.
        Dim Config As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PortalPlus", "Config136")
        Directory.CreateDirectory(Config)
        File.WriteAllLines(Path.Combine(Config, "PortalPlus.INI"), {"LANGUAGE = EN", "HELPLANGUAGE = EN", "S_LANGUAGE = EN", "WEBVERSION = NO", "WEBSECTION = NO"})
        Appelle("InitialiseVersions")
        ModeExecution = enu_ModeExecution.Normal
        Appelle("Initialise_PORTALPlus")
    End Sub

    Private Sub Appelle(ByVal Nom As String)
        GetType(Cls_Batiment).Assembly.GetType("PortalPlus.Mod_Demarrage").GetMethod(Nom, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub
End Module
