''' <summary>
''' Checks that, after TestEnv.Fresh has rebuilt the database and read the configuration, the global
''' settings hold their expected values, and that LogMsg both shows an error and appends it, with
''' its exception, to the log file.
''' </summary>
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
        ' The database is named by a bare file name, which resolves because Fresh makes Dir the
        ' current directory.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;data source=zaltefen.mdb;", gConnString)
    End Sub
End Class

Public Class LogTests
    <Fact>
    Public Sub LogMsgShowsTheErrorAndAppendsItWithTheExceptionAsXml()
        TestEnv.Fresh()
        ' The values 7, 2 and 1 come back as the id, type and category attributes checked below.
        Assert.True(LogMsg("Error saving", 7, 2, 1, "Test.Source", New InvalidOperationException("bad state"), True))
        ' Shown holds the text the TestEnv timer captured from each message box, so Single fails
        ' unless exactly one box appeared.
        Assert.Equal("Error saving" & vbCrLf & "bad state", Shown.Single())
        Dim log As String = LogText()
        Assert.Contains("id='7' type='2' category='1' source='Test.Source'>", log)
        Assert.Contains("<text>Error saving</text>", log)
        Assert.Contains("<exception type='System.InvalidOperationException'>", log)
        Assert.Contains("<Message>bad state</Message>", log)
    End Sub
End Class
