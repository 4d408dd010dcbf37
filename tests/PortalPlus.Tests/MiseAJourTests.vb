Imports System.Net
Imports System.Net.Sockets
Imports PortalPlus

Public Class MiseAJourTests
    ' With the INI setting pointing at the update server's stand-in, the forced check reads the
    ' served version and the newer databases, and the download replaces the per-user database.
    <Fact>
    Public Sub InternetUpdateDownloadsTheNewerDatabases()
        Programme.Demarre()
        Dim Dossier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(Dossier, "DataBases"))
        ' Each served database is the installed one with its fourth byte set to the character 2.
        ' The assertions below compare the download with this copy and expect index 2 for the
        ' profiles base.
        For Each Base As String In {"AM_HRProfiles", ROOTFILESTEELS}
            Dim Octets As Byte() = File.ReadAllBytes(Path.Combine(RepPORTAL.Installation, Base & ".bdb"))
            Octets(3) = AscW("2"c)
            File.WriteAllBytes(Path.Combine(Dossier, "DataBases", Base & ".bdb"), Octets)
        Next
        File.WriteAllLines(Path.Combine(Dossier, "Update_PortalPlus_PriroNor.txt"), {"VERSION = 1.37", "ADDRESS = http://127.0.0.1/new", "BASEPRO = 24_2", "FORMPRO = 1", "BASESTE = 24_2", "FORMSTE = 1"})
        ' Any copy of the update description left in the configuration folder by an earlier run is
        ' removed first.
        File.Delete(RepPORTAL.Config.Replace("\", "/") & "/Update_PortalPlus_PriroNor.txt")

        ' Port 0 lets the system choose a free port, which is released at once and handed to the
        ' server process.
        Dim Ecoute As New TcpListener(IPAddress.Loopback, 0)
        Ecoute.Start()
        Dim Port As Integer = CType(Ecoute.LocalEndpoint, IPEndPoint).Port
        Ecoute.Stop()
        Dim Serveur As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(MiseAJourTests).Assembly.Location), "UpdateServer.exe") & """ " & Port & " """ & Dossier & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The server's first printed line is awaited so that no request goes out before it has
            ' started.
            Serveur.StandardOutput.ReadLine()
            File.AppendAllLines(FilePORTAL.INI.Replace("\", "/"), {"WEBADDRESS = http://127.0.0.1:" & Port})
            ' Re-reading the INI makes the appended WEBADDRESS take effect.
            Read_INIFile()

            Dim Version, Profils, ProfilsApres As String
            ' The labels are read before and after Database starts the download; Continue then
            ' closes the dialog.
            Programme.QuandOuvert(Of Frm_Updates)(Sub(F)
                                                      Version = F.lbl_Version.Text
                                                      Profils = F.lbl_DatabaseProfiles.Text
                                                      F.btn_Database.PerformClick()
                                                      ProfilsApres = F.lbl_DatabaseProfiles.Text
                                                      F.btn_Continue.PerformClick()
                                                  End Sub)
            InternetUpdate(True)
            Assert.Equal("A new version of Portal+ is available", Version)
            Assert.Equal("A new profiles database is available", Profils)
            Assert.Equal("The current profiles database is updated", ProfilsApres)
            Assert.Equal(File.ReadAllBytes(Path.Combine(Dossier, "DataBases", "AM_HRProfiles.bdb")), File.ReadAllBytes(FilePORTAL.SectionsNew.Replace("\", "/")))
            Assert.Equal(2, OptionsDataBase.VersionBaseProfiles.Indice)
        Finally
            ' Killed in Finally, so the server does not outlive a failed assertion.
            Serveur.Kill()
        End Try
    End Sub
End Class
