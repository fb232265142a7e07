''' <summary>
''' Runs each test in the folder of zaltefen.exe on a fresh database made by the schema script,
''' and answers the message boxes the program shows, in the order they come.
''' </summary>
Public Module TestEnv
    Public ReadOnly Answers As New Queue(Of String)
    Public ReadOnly Shown As New List(Of String)
    Private WithEvents mTimer As New Timer With {.Interval = 100}

    ''' <summary>The folder of zaltefen.exe, with its trailing separator.</summary>
    Public ReadOnly Dir As String = Path.GetDirectoryName(GetType(cm).Assembly.Location) & "/"

    Public Sub Fresh()
        Directory.SetCurrentDirectory(Dir)
        File.Delete(Dir & "zaltefen.mdb")
        File.Delete(Dir & "cmlog.txt")
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo("bash", "-c ""sqlite3 zaltefen.mdb < schema.sql""") With {.UseShellExecute = False}
        p.Start() : p.WaitForExit()
        Answers.Clear() : Shown.Clear()
        mTimer.Start()
        Assert.True(helpers.ConfigGet())
    End Sub

    ''' <summary>What cmlog.txt holds, or "" when nothing was logged.</summary>
    Public Function LogText() As String
        If Not File.Exists(gLogname) Then Return ""
        Return File.ReadAllText(gLogname)
    End Function

    ' A message box runs its own loop, so this timer ticks while it is open: its text is kept and
    ' the next queued answer (OK when none) is clicked.
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType.Name = "MessageBoxForm" Then
                Dim answer As String = If(Answers.Count > 0, Answers.Dequeue, "OK")
                Shown.Add(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                For Each c As Control In f.Controls
                    If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = answer Then CType(c, Button).PerformClick() : Exit Sub
                Next
            End If
        Next
    End Sub
End Module
