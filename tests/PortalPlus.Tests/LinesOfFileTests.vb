Imports PortalPlus

''' <summary>
''' A temporary two-block file is read by cls_LinesOfFile for the "#second" header, found despite
''' the case difference, up to its blank line. CreationBloc then refills the dictionary, dropping
''' the earlier keys and trimming the spaces around keys and values. LireFile points the same reader
''' at the other block.
''' </summary>
Public Class LinesOfFileTests
    ' A block of a file is read up to its blank line and turned into KEY = value pairs.
    <Fact>
    Public Sub ReadsOneBlockIntoKeys()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".LNG")
        File.WriteAllLines(FileName, {"#FIRST", "TITLE = Other", "", "#SECOND", "TITLE    =  Geometry ", "BTNOK = OK", "", "AFTER = no"})
        Dim LinesFile As New cls_LinesOfFile(FileName, "#second")
        Assert.Equal(2, LinesFile.Lines.Count)
        Dim Bloc As New Dictionary(Of String, String)
        Bloc.Add("OLD", "gone")
        LinesFile.CreationBloc(Bloc)
        Assert.Equal("Geometry", Bloc("TITLE"))
        Assert.Equal("OK", Bloc("BTNOK"))
        Assert.False(Bloc.ContainsKey("OLD"))
        Assert.False(Bloc.ContainsKey("AFTER"))
        LinesFile.LireFile(FileName, "#FIRST")
        LinesFile.CreationBloc(Bloc)
        Assert.Equal("Other", Bloc("TITLE"))
        File.Delete(FileName)
    End Sub
End Class
