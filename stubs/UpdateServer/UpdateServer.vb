' Stand-in for the program's update server (AdresseInternetMAJ, Mod_Internet.vb), which cannot be had here.
' It serves the files of a folder over HTTP on 127.0.0.1, as that server serves the update file
' Update_PortalPlus_<edition>.txt (keys VERSION, ADDRESS, BASEPRO, FORMPRO, BASESTE, FORMSTE) and
' DataBases/AM_HRProfiles.bdb and DataBases/<steels>.bdb. A request for anything else gets 404.
' Start: mono UpdateServer.exe <port> <folder>, then set WEBADDRESS = http://127.0.0.1:<port> in PortalPlus.INI.
' It writes one line "Listening on <address>" once ready, and serves until it is stopped.

Imports System.IO
Imports System.Net

Module UpdateServer
    Sub Main(ByVal args As String())
        Dim Dossier As String = Path.GetFullPath(args(1))
        Dim Serveur As New HttpListener()
        Serveur.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Serveur.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & " for " & Dossier)

        Do
            Dim Contexte As HttpListenerContext = Serveur.GetContext()
            Dim Fichier As String = Path.GetFullPath(Path.Combine(Dossier, Uri.UnescapeDataString(Contexte.Request.Url.AbsolutePath).TrimStart("/"c)))
            If Fichier.StartsWith(Dossier) AndAlso File.Exists(Fichier) Then
                Dim Contenu As Byte() = File.ReadAllBytes(Fichier)
                Contexte.Response.ContentLength64 = Contenu.Length
                Contexte.Response.OutputStream.Write(Contenu, 0, Contenu.Length)
            Else
                Contexte.Response.StatusCode = 404
            End If
            Console.WriteLine(Contexte.Request.Url.AbsolutePath & " " & Contexte.Response.StatusCode)
            Contexte.Response.Close()
        Loop
    End Sub
End Module
