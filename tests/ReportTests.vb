''' <summary>
''' Stats, the contacts form's Reports and Email menus and Help, each through the menu handler that
''' starts it, on contacts and relationships saved through gContact and gRel as cm.LoadData creates
''' them. The reports are read in cmreports/ as the Word stand-in saves them (plain text, a table
''' row a line with its cells between tabs); mail is read where the local SMTP server keeps it.
''' </summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' The main window every test drives: its menus start stats and help, and its MDI children are
    ''' searched for the email form that the Email menu opens.
    ''' </summary>
    Private ReadOnly main As cm

    ' A fresh database, no earlier reports, and the main window shown (its Load runs LoadData).
    Public Sub New()
        TestEnv.Fresh()
        ' Removing the reports folder means each Report read below finds only the file the test
        ' itself just produced, never one with the same name left from an earlier run.
        If Directory.Exists(Dir & "cmreports") Then Directory.Delete(Dir & "cmreports", True)
        main = New cm
        ' Showing the window runs its Load, so gContact and gRel are ready before any helper saves
        ' through them.
        main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
    End Sub

    ' A contact as ContactForm.cmdNew makes it and ContactsSave stores it; returns its ID.
    Private Shared Function ContactNew(ByVal type As Integer, ByVal last As String, ByVal first As String, ByVal email As String,
                                       ByVal town As String, ByVal enquiry As Date) As Integer
        ' The True argument with ID 0 yields an empty Contacts table, so the row added below is
        ' Rows(0); the 1990 to 2090 range is wide enough to hold every test date.
        Dim ds As DataSet = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, 0, type, 0)
        ' Each of the 44 slots fills one column in order and unset slots stay null; -1 as the ID
        ' marks an unsaved row, and the real ID is read back by name afterwards.
        Dim paras(43) As Object
        paras(0) = -1 : paras(1) = type : paras(28) = enumStatus.Enquiry
        paras(37) = 0 : paras(38) = 0 : paras(39) = 0 : paras(40) = 0 : paras(21) = "M"
        With ds.Tables("Contacts")
            .Rows.Add(paras)
            .Rows(0)("LastName") = last : .Rows(0)("FirstName") = first : .Rows(0)("EnquiryDate") = enquiry
            ' An empty argument leaves Email null, which is how the label and list tests make a
            ' contact without an address.
            If email <> "" Then .Rows(0)("Email") = email
            .Rows(0)("Town") = town : .Rows(0)("postTown") = town
            .Rows(0)("postStreet1") = "1 " & last & " St" : .Rows(0)("postState") = "VIC" : .Rows(0)("postPostcode") = "3000"
        End With
        ' GetChanges hands over only the added row, and the assert stops the test at once if the
        ' save reports failure.
        Assert.True(gContact.DatasetSave(ds.GetChanges))
        ' The lookup is by exact last name and takes the first match, so last names must differ
        ' within one type in a test; "Smith" and "Smithers" are distinct here because the filter
        ' is equality, not LIKE.
        Return gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, type, 0).Tables("ContactsList").Select("LastName = '" & last & "'")(0)("ID")
    End Function

    ' A mentoring relationship as frmRel.RelShowNew and RelsSave make it (type 1, status 10).
    Private Shared Sub RelNew(ByVal mentor As Integer, ByVal mentee As Integer, ByVal start As Date)
        Dim ds As DataSet = gRel.DatasetGet(True, #1/1/1990#, #1/1/2090#, 0, 0, 0)
        ' Columns in order: -1 as unsaved ID, type 1, mentor, mentee, start date, no end date,
        ' then status 10. This save returns an object that must not be Nothing, unlike the Boolean
        ' from gContact.
        ds.Tables("Rels").Rows.Add(New Object() {-1, 1, mentor, mentee, start, Nothing, 10, Nothing, Nothing, Nothing, Nothing, Nothing})
        Assert.NotNull(gRel.DatasetSave(ds.GetChanges))
    End Sub

    ' The contacts form as the Contacts menu opens it on the contact. A filtered list is loaded as
    ' ContactsFormShow loads a new form, with the filter cmdFilter passes: under Mono a shown contact
    ' counts as edited, so refiltering it asks to save first.
    Private Function ContactsForm(ByVal type As Integer, ByVal id As Integer, Optional ByVal filter As String = "") As ContactForm
        If filter = "" Then Return CType(helpers.ContactsFormShow(main, type, id), ContactForm)
        Dim f As New ContactForm With {.MdiParent = main}
        ' The filter is applied before Show, so the form never displays an unfiltered contact that
        ' would then need saving.
        f.ContactsShow(type, "Mentor", id, filter)
        f.Show()
        Return f
    End Function

    Private Shared Function Report(ByVal name As String) As String()
        ' Reports are plain text despite the .doc extension, with a table row per line, so tests
        ' compare lines directly.
        Return File.ReadAllLines(Dir & "cmreports/" & name & ".doc")
    End Function

    <Fact>
    Public Sub ListHoldsTheFilteredContactsWithTheirCounts()
        Dim jones As Integer = ContactNew(enumContactTypes.Mentor, "Jones", "Bob", "", "Shelbyville", Today)
        ContactNew(enumContactTypes.Mentor, "Moss", "Dan", "", "Ogdenville", Today)
        ContactNew(enumContactTypes.Mentor, "Smith", "Anna", "anna@example.org", "Springfield", Today)
        RelNew(jones, ContactNew(enumContactTypes.Mentee, "Brown", "Cathy", "", "Ogdenville", Today), Today)

        ' '*o*' keeps Jones and Moss but drops Smith, and Brown is a mentee, so the mentor list
        ' holds two rows.
        ContactsForm(enumContactTypes.Mentor, jones, "LastName LIKE '*o*'").mnuPlist.PerformClick()
        Dim doc As String() = Report("MentorList")
        ' The first two lines are skipped; Jones shows 1 in Mentees because of the relationship
        ' above, and the trailing tab leaves his Mentors cell empty.
        Assert.Equal({"Mentor list (Filtered)", "Name" & vbTab & "Type" & vbTab & "Status" & vbTab & "Town" & vbTab & "Mentees" & vbTab & "Mentors",
                      "Jones, Bob" & vbTab & "Mentor" & vbTab & "Enquiry" & vbTab & "Shelbyville" & vbTab & "1" & vbTab,
                      "Moss, Dan" & vbTab & "Mentor" & vbTab & "Enquiry" & vbTab & "Ogdenville" & vbTab & vbTab}, doc.Skip(2).Take(4))
        Assert.EndsWith("NOTE: Filter=LastName LIKE '*o*'", doc(6))
        ' The confirmation shown before the report is built must be the test's only message.
        Assert.StartsWith("This will create a new Word document, with a list", Shown.Single())
    End Sub

    <Fact>
    Public Sub DetailsHoldEachColumnOfTheContactAndItsRelatedContacts()
        Dim jones As Integer = ContactNew(enumContactTypes.Mentor, "Jones", "Bob", "bob@example.org", "Shelbyville", Today)
        RelNew(jones, ContactNew(enumContactTypes.Mentee, "Brown", "Cathy", "", "Ogdenville", Today), Today)

        ContactsForm(enumContactTypes.Mentor, jones).mnuPdetails.PerformClick()
        Dim doc As String() = Report("Mentor" & jones)
        ' The heading joins the type, the "Last, First" name and the status text that ContactNew's
        ' Enquiry status produces.
        Assert.Equal("Mentor: Jones, Bob, Enquiry", doc(2))
        Dim contact As DataTable = gContact.DatasetGet(False, #1/1/1990#, #1/1/2090#, jones, enumContactTypes.Mentor, 0).Tables("Contacts")
        ' Every stored column must appear as name, tab, value, so a column added to the table is
        ' checked here without changing the test.
        For Each c As DataColumn In contact.Columns
            Assert.Contains(c.ColumnName & vbTab & contact.Rows(0)(c).ToString, doc)
        Next
        Assert.Contains("Email" & vbTab & "bob@example.org", doc)
        ' The relationships table closes the report; status 10 is rendered as Pending next to the
        ' mentee's type.
        Assert.Equal({"Relationships", "Related Contact" & vbTab & "Type" & vbTab & "Status", "Brown, Cathy" & vbTab & "Mentee" & vbTab & "Pending"}, doc.Skip(doc.Length - 3))
    End Sub

    <Fact>
    Public Sub LabelsHoldEachPostalAddressAndTheNoEmailOnesLeaveOutContactsWithEmail()
        Dim jones As Integer = ContactNew(enumContactTypes.Mentor, "Jones", "Bob", "", "Shelbyville", Today)
        ContactNew(enumContactTypes.Mentor, "Moss", "Dan", "", "Ogdenville", Today)
        ContactNew(enumContactTypes.Mentor, "Smith", "Anna", "anna@example.org", "Springfield", Today)
        Dim f As ContactForm = ContactsForm(enumContactTypes.Mentor, jones)

        f.mnuPlabelsAll.PerformClick()
        Dim doc As String() = Report("MentorLabels")
        ' Labels are table cells: each line is indented three spaces, and the tab after Jones's
        ' postcode starts Moss's label in the next cell on the same line.
        Assert.Equal({"   Jones, Bob", "   1 Jones St", "   Shelbyville    VIC", "   3000" & vbTab & "   Moss, Dan"}, doc.Skip(2).Take(4))
        Assert.Contains("   Smith, Anna", doc)

        f.mnuPlabelsNoEmail.PerformClick()
        doc = Report("MentorLabels")
        ' With Smith dropped for having an email, Moss is still the second label and begins on the
        ' same line.
        Assert.Contains("   Moss, Dan", doc(5))
        Assert.DoesNotContain("   Smith, Anna", doc)

        ' On a filtered list the no-email condition is added to the filter.
        ContactsForm(enumContactTypes.Mentor, jones, "LastName LIKE 'J*' OR LastName LIKE 'S*'").mnuPlabelsNoEmail.PerformClick()
        doc = Report("MentorLabels")
        ' Of J* and S* only Jones has no email, so one label remains and the rest of the row holds
        ' empty cells.
        Assert.Equal({"   Jones, Bob", "   1 Jones St", "   Shelbyville    VIC", "   3000" & vbTab, vbTab}, doc.Skip(2))
        ' One confirmation for each of the three label runs.
        Assert.Equal(3, Shown.Count)
    End Sub

    <Fact>
    Public Sub StatsCountTheContactsAndRelationshipsOfEachMonth()
        Dim jones As Integer = ContactNew(enumContactTypes.Mentor, "Jones", "Bob", "", "Shelbyville", Today.AddMonths(-1))
        ContactNew(enumContactTypes.Mentor, "Moss", "Dan", "", "Ogdenville", Today)
        ' Brown's enquiry five months back lands in the oldest month column, while the
        ' relationship starts this month.
        RelNew(jones, ContactNew(enumContactTypes.Mentee, "Brown", "Cathy", "", "Ogdenville", Today.AddMonths(-5)), Today)
        ' Jones accepted this month and current.
        Dim ds As DataSet = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, jones, enumContactTypes.Mentor, 0)
        ' An accepted date of today and Current status put Jones in this month's column of the
        ' current count.
        ds.Tables("Contacts").Rows(0)("AcceptedDate") = Today : ds.Tables("Contacts").Rows(0)("Status") = enumStatus.Current
        Assert.True(gContact.DatasetSave(ds.GetChanges))

        main.mnuRstats.PerformClick()
        Dim doc As String() = Report("Stats" & Now.ToString("yyMMdd"))
        Assert.Equal("Status Report to " & Now.ToString("d-M-yyyy"), doc(2))
        Dim t As String = vbTab
        ' Current (by accepted date), enquiries (by initial contact date), relationships (by start date).
        Assert.Contains("Mentor" & t & t & t & t & t & t & "1" & t & "1", doc)
        Assert.Contains("Mentor" & t & t & t & t & t & "1" & t & "1" & t & "2", doc)
        Assert.Contains("Mentee" & t & "1" & t & t & t & t & t & t & "1", doc)
        ' All Contacts adds the mentee's enquiry to the two mentor enquiries: 1 in the oldest
        ' month, 1, 1, and 3 in all.
        Assert.Contains("All Contacts" & t & "1" & t & t & t & t & "1" & t & "1" & t & "3", doc)
        Assert.Contains("Mentor/Mentee" & t & t & t & t & t & t & "1" & t & "1", doc)
    End Sub

    <Fact>
    Public Sub HelpPostsTheLicenceDataToTheHelpUrl()
        Dim out As New StringWriter, console As TextWriter = System.Console.Out
        ' The help action is checked only through what it writes to the console, so output is
        ' captured here.
        System.Console.SetOut(out)
        Try
            main.mnuHelpZALTEFEN.PerformClick()
        Finally
            ' Restored in Finally so a failing click leaves later tests writing to the real
            ' console.
            System.Console.SetOut(console)
        End Try
        Assert.Contains("URL: http://localhost/zaltefen/help" & Environment.NewLine &
                        "Headers: Content-Type: application/x-www-form-urlencoded" & Environment.NewLine &
                        "PostData: data=00000-Evaluation+Version-Evaluation+version", out.ToString)
        ' Help must show no message.
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub EmailToTheListCopiesTheValidAddressesAndSendDeliversAnAttachment()
        Dim smith As Integer = ContactNew(enumContactTypes.Mentor, "Smith", "Anna", "anna@example.org", "Springfield", Today)
        ContactNew(enumContactTypes.Mentor, "Smithers", "Ed", "", "Springfield", Today)
        ContactNew(enumContactTypes.Mentor, "Smithson", "Carl", "carl@example.org", "Springfield", Today)
        ' Smyth's address has nothing before the at sign, Smithers has none, and Jones falls
        ' outside the S* filter.
        ContactNew(enumContactTypes.Mentor, "Smyth", "Fay", "@example.org", "Springfield", Today)
        ContactNew(enumContactTypes.Mentor, "Jones", "Bob", "bob@example.org", "Shelbyville", Today)

        ContactsForm(enumContactTypes.Mentor, smith, "LastName LIKE 'S*'").mnuElist.PerformClick()
        Dim f As frmEmail = main.MdiChildren.OfType(Of frmEmail).Single()
        ' So only Anna's and Carl's addresses are copied, joined by a semicolon into BCC, while To
        ' names the selection.
        Assert.Equal({"Selected Contacts", "anna@example.org;carl@example.org"}, {f.txtTo.Text, f.txtBCC.Text})

        MailServerUp()
        ' A GUID subject picks out this test's mail among files earlier runs left in the mail
        ' folder.
        Dim subject As String = "Notes " & Guid.NewGuid().ToString
        Dim attachment As String = Path.Combine(Path.GetTempPath(), "zaltefen-notes.txt")
        File.WriteAllText(attachment, "The notes")
        ' To is replaced, so the recipients become the new To followed by the BCC addresses.
        f.txtTo.Text = "office@example.org" : f.txtSubject.Text = subject : f.txtBody.Text = "See the notes." : f.txtAttachment.Text = attachment
        f.cmdOK.PerformClick()
        Assert.Equal("Mail sent.", Shown.Single())
        ' Single with a predicate fails if no mail or two mails carry the subject.
        Dim mail As String = Directory.GetFiles("/tmp/zaltefen-mail/new").Select(Function(m) File.ReadAllText(m)).Single(Function(m) m.Contains("Subject: " & subject))
        Assert.Contains("X-RcptTo: office@example.org, anna@example.org, carl@example.org", mail)
        Assert.Contains("See the notes.", mail)
        Assert.Contains("Content-Disposition: attachment; filename=""zaltefen-notes.txt""", mail)
        ' The attachment body is expected as the Base64 of its UTF-8 bytes.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("The notes")), mail)
    End Sub

    ' The README's mail server, started when none listens on port 25.
    Private Shared Sub MailServerUp()
        ' Up to 50 attempts 200 ms apart, about ten seconds, for port 25 to accept a connection.
        For i As Integer = 1 To 50
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", 25)
                End Using
                Return
            Catch ex As Net.Sockets.SocketException
                ' Only the first failed attempt starts the Python SMTP server; later attempts just
                ' wait for it to bind.
                If i = 1 Then Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox /tmp/zaltefen-mail") With {.UseShellExecute = False})
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub
End Class
