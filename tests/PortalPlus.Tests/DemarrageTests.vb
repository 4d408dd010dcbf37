Imports PortalPlus

Public Class DemarrageTests
    ' Start-up finds the installation files, copies the databases into the per-user folder,
    ' loads the steels and the welded catalogue, and a profile reads back with its dimensions.
    <Fact>
    Public Sub PrepareEnvironnementLoadsTheDatabases()
        Programme.Demarre()
        Assert.StartsWith(RepPORTAL.DataBase, FilePORTAL.SectionsNew)
        Assert.True(File.Exists(FilePORTAL.SectionsNew))
        Assert.True(NewSteelBase.Grades.ContainsKey("S355"))
        Assert.True(CataloguePRS.Count > 0)
        Dim lOK As Boolean, H, Bf, Tf, Tw, Rc As Double, Std() As Integer = Nothing
        RecupereProfileNewBase(FilePORTAL.SectionsNew, "IPE", "IPE 300", lOK, H, Bf, Tf, Tw, Rc, Std)
        Assert.True(lOK)
        Assert.Equal(0.3, H, 6)
        Assert.Equal(0.0107, Tf, 6)
    End Sub
End Class
