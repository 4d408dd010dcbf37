Imports System.Text.RegularExpressions

' The two batch modes (issue 11) run as their users run them: the built program on a project file
' in its own folder, under a fresh HOME. Frames A and C of the test files are displayed, B is not.
Public Class BatchTests

    Private Shared ReadOnly Installation As String = Path.GetDirectoryName(GetType(BatchTests).Assembly.Location)

    ' A fresh folder holding a copy of the test file Nom (none when Nom is Nothing).
    Private Shared Function Dossier(Optional ByVal Nom As String = Nothing) As String
        Dim Rep As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Rep)
        If Nom IsNot Nothing Then File.Copy(Path.Combine(Installation, "data", Nom), Path.Combine(Rep, Nom))
        Return Rep
    End Function

    ' Runs "mono PortalPlus.exe Arguments" with HOME = Home; True when it ends within Secondes.
    Private Shared Function Lance(ByVal Arguments As String, ByVal Home As String, ByVal Secondes As Integer) As Boolean
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Installation, "PortalPlus.exe") & """ " & Arguments) With {.UseShellExecute = False}
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using P As Process = Process.Start(Info)
            If P.WaitForExit(Secondes * 1000) Then Return True
            P.Kill()
            Return False
        End Using
    End Function

    Private Shared Function Fichiers(ByVal Rep As String) As String()
        Return Directory.GetFiles(Rep).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(F) F).ToArray()
    End Function

    ' /SYNTHESIS writes <name>.<frame>.popr for frames A and C only, with the ratios and the
    ' displacements (G+Q and Q only) computed.
    <Fact>
    Public Sub SynthesisWritesOneSummaryPerDisplayedFrame()
        Dim Rep As String = Dossier("batch.pop")
        Assert.True(Lance("/SYNTHESIS " & Path.Combine(Rep, "batch.pop"), Dossier(), 300))
        Assert.Equal({"batch.A.popr", "batch.C.popr", "batch.pop"}, Fichiers(Rep))
        Dim Synthese As String = File.ReadAllText(Path.Combine(Rep, "batch.A.popr"))
        Assert.Matches("GAMMAM += 0\.[0-9]*[1-9][0-9]* \(ULS \d{3}", Synthese)
        Assert.Matches(" COLUMN 1 : UMAX = -?[1-9][0-9]*\.\d MM = H/\d+ \(SLS \d{3}\)", Synthese)
        Assert.Matches("W3MAX = -?[0-9]*[1-9][0-9]*\.\d MM = L1/\d+", Synthese)
    End Sub

    ' /BATCH writes the detailed note <name>.<frame>.txt for frames A and C only; with the
    ' earthquake on, it holds the modal results and the critical load factor.
    <Fact>
    Public Sub BatchWritesTheDetailedNoteOfEachDisplayedFrame()
        Dim Rep As String = Dossier("batch_seisme.pop")
        Assert.True(Lance("/BATCH " & Path.Combine(Rep, "batch_seisme.pop"), Dossier(), 300))
        Assert.Equal({"batch_seisme.A.txt", "batch_seisme.C.txt", "batch_seisme.pop"}, Fichiers(Rep))
        Dim Note As String = File.ReadAllText(Path.Combine(Rep, "batch_seisme.C.txt"))
        Assert.Contains("IV - CALCULATION RESULTS OF THE PORTAL FRAME C", Note)
        Assert.Contains("MODAL ANALYSIS", Note)
        Assert.Matches("Period: +T1 = 0\.[0-9]*[1-9][0-9]*s", Note)
        Assert.Matches("acr,min = [1-9][0-9.]* \(Comb\. ULS\d{3}\)", Note)
    End Sub

    ' A batch switch with no file, or with a file that does not exist, writes nothing (not even
    ' the user's folders) and ends at once.
    <Fact>
    Public Sub BatchWithoutAFileWritesNothing()
        Dim Rep As String = Dossier(), Home As String = Dossier()
        Assert.True(Lance("/BATCH", Home, 30))
        Assert.True(Lance("/SYNTHESIS " & Path.Combine(Rep, "absent.pop"), Home, 30))
        Assert.Empty(Directory.GetFileSystemEntries(Rep))
        Assert.Empty(Directory.GetFileSystemEntries(Home))
    End Sub
End Class
