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
        Sql(File.ReadAllText(Dir & "schema.sql"))
        Answers.Clear() : Shown.Clear()
        mTimer.Start()
        Assert.True(helpers.ConfigGet())
    End Sub

    ''' <summary>Runs SQL on the database with sqlite3; returns what it prints, a row a line.</summary>
    Public Function Sql(ByVal text As String) As String
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo("sqlite3", "zaltefen.mdb") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        p.Start()
        p.StandardInput.Write(text) : p.StandardInput.Close()
        Dim result As String = p.StandardOutput.ReadToEnd().TrimEnd(ControlChars.Lf)
        p.WaitForExit()
        Return result
    End Function

    ''' <summary>
    ''' A new contact as ContactForm.cmdNew makes it and ContactsSave stores it (first contact
    ''' 1 March 2025); returns its ID.
    ''' </summary>
    Public Function ContactNew(ByVal type As Integer, ByVal last As String, ByVal first As String) As Integer
        Dim ds As DataSet = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, 0, type, 0)
        Dim paras(43) As Object
        paras(0) = -1 : paras(1) = type : paras(28) = enumStatus.Enquiry
        paras(37) = 0 : paras(38) = 0 : paras(39) = 0 : paras(40) = 0 : paras(21) = "M"
        With ds.Tables("Contacts")
            .Rows.Add(paras)
            .Rows(0)("LastName") = last : .Rows(0)("FirstName") = first
            .Rows(0)("EnquiryDate") = #3/1/2025#
        End With
        Assert.True(gContact.DatasetSave(ds.GetChanges))
        Return CInt(Sql("SELECT ID FROM tblContacts WHERE LastName = '" & last & "';"))
    End Function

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
