Public Class StartTests
    <Fact>
    Public Sub ConfigGetReadsOptionsBesideTheExe()
        TestEnv.Fresh()
        Assert.Equal(Dir, gAppPath)
        Assert.Equal(Dir & "cmlog.txt", gLogname)
        Assert.Equal(Dir & "templates\", gTemplateFilePath)
        Assert.Equal("Evaluation version", gPreferredName)
        Assert.Equal("localhost", gEmailServer)
        Assert.Equal("http://localhost/zaltefen/help", gURLhelp)
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;data source=zaltefen.mdb;", gConnString)
    End Sub
End Class
