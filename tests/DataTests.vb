''' <summary>
''' The data jobs through gContact, gDiary and gRel as cm.LoadData creates them, on a fresh
''' database. Rows the program has no job to write (old interests, dated contacts for the stats)
''' are put in with plain SQL through sqlite3.
''' </summary>
Public Class DataTests
    ''' <summary>
    ''' Every test starts here, so the data objects it calls are built over this test's fresh
    ''' database and never over rows an earlier test left.
    ''' </summary>
    Private Shared Sub Loaded()
        TestEnv.Fresh()
        Call New cm().LoadData()
    End Sub

    <Fact>
    Public Sub ContactSaveListsTheNewContactWithItsStandardEntriesAndLogsEveryChange()
        Loaded()
        ' ContactNew gives back the stored contact's ID, which the rest of the test uses both as
        ' the list key and as the diary subject.
        Dim id As Integer = ContactNew(enumContactTypes.Mentee, "Smith", "Jane")
        ' The 1990 to 2090 range takes every date the test writes, today's and the follow-up 14
        ' days on included.
        Dim list As DataTable = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, enumContactTypes.Mentee, 0).Tables("ContactsList")
        ' Rows.Find works because the list table keys on the contact's ID; the Name column joins
        ' the names as "LastName, FirstName".
        Assert.Equal("Smith, Jane", list.Rows.Find(id)("Name"))
        Assert.Equal("Enquiry", list.Rows.Find(id)("StatusLiteral"))

        ' StandardEntriesAdd: a mentee without DOB gets the "get birthday" reminder today and the
        ' one-off follow-up 14 days on.
        Dim entries As DataTable = gDiary.DSget(False, #1/1/1990#, #1/1/2090#, id, 0, 0, 0, 0, enumDiaryDSOptions.DiaryEntries).Tables("Diary")
        ' Exactly two entries come back in date order: for a contact made today the reminder is
        ' dated Today and the follow-up Today.AddDays(14), so row 0 is the reminder.
        Assert.Equal(2, entries.Rows.Count)
        Assert.StartsWith("get birthday", entries.Rows(0)("Text"))
        Assert.Equal(Today, entries.Rows(0)("Date"))
        Assert.Equal("Follow up the enquiry", entries.Rows(1)("Text"))
        Assert.Equal(Today.AddDays(14), entries.Rows(1)("Date"))
        Assert.Equal("Smith, Jane", entries.Rows(1)("SubjectName"))

        ' ChangesLog: the added row is logged with every column.
        Dim logs As DataTable = gDiary.DSget(False, #1/1/1990#, #1/1/2090#, 0, 0, 0, 91, 0, enumDiaryDSOptions.LogEntries).Tables("Diary")
        ' Single() proves the add wrote one log row; its text starts with the action word on a
        ' line of its own, then one "Column=value" line per column.
        Assert.StartsWith("Added" & Environment.NewLine, logs.Rows.Cast(Of DataRow).Single()("Text"))
        Assert.Contains("LastName=Smith" & Environment.NewLine, logs.Rows(0)("Text"))

        ' An edit logs the new and the original value, under the contact's ID.
        Dim ds As DataSet = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, id, enumContactTypes.Mentee, 0)
        ' Taken from DatasetGet, the row becomes Modified on this assignment, so GetChanges below
        ' holds that one row and nothing else.
        ds.Tables("Contacts").Rows(0)("LastName") = "Jones"
        Assert.True(gContact.DatasetSave(ds.GetChanges))
        ' Sql returns the first row of its query as text with the columns joined by "|", which is
        ' why single values compare as strings here.
        Assert.Equal("Jones", Sql("SELECT LastName FROM tblContacts WHERE ID = " & id & ";"))
        logs = gDiary.DSget(False, #1/1/1990#, #1/1/2090#, id, 0, 0, 0, 0, enumDiaryDSOptions.LogEntries).Tables("Diary")
        ' The contact filter now finds only the modification's log, not the earlier "Added" one;
        ' each changed column is followed by its old value on an indented "original=" line.
        Assert.Contains("LastName=Jones" & Environment.NewLine & "     original=Smith", logs.Rows.Cast(Of DataRow).Single()("Text"))
        ' The diary window's entries (option 1) show the logged change with the standard entries.
        entries = gDiary.DSget(False, #1/1/1990#, #1/1/2090#, id, 0, 0, 0, 0, enumDiaryDSOptions.DiaryEntries).Tables("Diary")
        ' The logged change joins the diary view as a "Record Changed" entry, placed between the
        ' birthday reminder and the follow-up.
        Assert.Equal({"Birthday", "Record Changed", "Follow Up"}, entries.Rows.Cast(Of DataRow).Select(Function(e) e("EntryType")))
        ' An empty program log and no message boxes show that every step above ran without a
        ' reported error.
        Assert.Equal("", LogText())
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub RelationshipSaveStoresAndLogsANewOneAndRefusesItsDuplicate()
        Loaded()
        Dim mentor As Integer = ContactNew(enumContactTypes.Mentor, "Brown", "Bob")
        Dim mentee As Integer = ContactNew(enumContactTypes.Mentee, "Smith", "Jane")
        ' The same relationship is saved twice: the first pass must store it and the second must
        ' be refused as its duplicate.
        For i As Integer = 1 To 2
            ' As frmRel.RelShowNew and RelsSave: a 12-value row, type 1, status 10.
            Dim ds As DataSet = gRel.DatasetGet(True, #1/1/1990#, #1/1/2090#, 0, 0, 0)
            ' The array follows the Rels table's column order and needs all 12 values; index 6
            ' carries the status, 10, which the list below reads as "Pending".
            ds.Tables("Rels").Rows.Add(New Object() {-1, 1, mentor, mentee, Nothing, Nothing, 10, Nothing, Nothing, Nothing, Nothing, Nothing})
            ds.Tables("Rels").Rows(0)("StartDate") = #6/1/2025#
            ' DatasetSave returns a DataSet when the rows were stored and Nothing when it refused
            ' them, so a result is expected only on the first pass.
            Dim saved As DataSet = gRel.DatasetSave(ds.GetChanges)
            Assert.Equal(i = 1, saved IsNot Nothing)
        Next
        ' One row in tblRelationships shows the duplicate never reached the table; the start date
        ' is stored as text in "yyyy-MM-dd HH:mm:ss" form.
        Assert.Equal("1|" & mentor & "|" & mentee & "|2025-06-01 00:00:00|10", Sql("SELECT Type, IDparent, IDchild, StartDate, Status FROM tblRelationships;"))
        ' Listed from the mentor's side, the relationship shows the other party: the mentee's
        ' type, ID and name, with "Mentee" as the relationship.
        Dim ext As DataRow = gRel.DatasetListExtGet(False, #1/1/1990#, #1/1/2090#, mentor, 0, 0).Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal({CInt(enumContactTypes.Mentee), mentee, "Smith, Jane", "Mentee", "Pending"}, {ext("Type"), ext("IDcontact"), ext("FullName"), ext("Relationship"), ext("Status")})
        ' The first is logged (category 2, Rels); the duplicate is reported and logged as such.
        Assert.StartsWith("Added", gDiary.DSget(False, #1/1/1990#, #1/1/2090#, 0, 0, 0, 0, 2, enumDiaryDSOptions.LogEntries).Tables(0).Rows.Cast(Of DataRow).Single()("Text"))
        ' The refusal comes as a message box and is also written to the program's log inside a
        ' text element.
        Assert.StartsWith("This has the same parent, child and type as an existing relationship:", Shown.Single())
        Assert.Contains("<text>This has the same parent, child and type as an existing relationship:</text>", LogText())
    End Sub

    <Fact>
    Public Sub DiaryGetsByOptionsAndSavesAnEditAndADeletion()
        Loaded()
        Dim mentor As Integer = ContactNew(enumContactTypes.Mentor, "Brown", "Bob")
        Dim mentee As Integer = ContactNew(enumContactTypes.Mentee, "Smith", "Jane")
        ' Put in by SQL, the relationship gets no "Added" log, so the log count of 3 below comes
        ' from the two contacts' adds and the new entry's.
        Sql("INSERT INTO tblRelationships (Type, IDparent, IDchild, Status) VALUES (1, " & mentor & ", " & mentee & ", 20);")
        ' A new entry about the relationship, as the diary grid's new row.
        Dim ds As DataSet = gDiary.DSget(True, #1/1/1990#, #1/1/2090#, mentee, 0, 0, 0, 0, enumDiaryDSOptions.DiaryEntries)
        Dim r As DataRow = ds.Tables("Diary").NewRow
        ' SubjectID takes the relationship's ID, which Sql returns as text, hence CInt; category 2
        ' below files the entry under Rels.
        r("Text") = "First meeting" : r("Date") = #7/1/2025# : r("SubjectID") = CInt(Sql("SELECT ID FROM tblRelationships;"))
        r("SubjectTypeID") = 1 : r("CategoryID") = 2 : r("TypeID") = 3
        ds.Tables("Diary").Rows.Add(r)
        Assert.True(gDiary.DSsave(ds.GetChanges))

        Dim count = Function(o As enumDiaryDSOptions, s As Integer) gDiary.DSget(False, #1/1/1990#, #1/1/2090#, s, 0, 0, 0, 0, o).Tables("Diary").Rows.Count
        ' Worked through: the mentee's own entries are its two standard ones; with its
        ' relationships included, "First meeting" makes 3; the empty set option returns no rows.
        Assert.Equal({0, 2, 3, 2, 3}, {count(enumDiaryDSOptions.emptyset, 0), count(enumDiaryDSOptions.DiaryEntries, mentee),
                     count(enumDiaryDSOptions.LogEntries, 0), count(enumDiaryDSOptions.AllEntries, mentee), count(enumDiaryDSOptions.DiaryEntriesIncRels, mentee)})
        ' Limiting both dates to 7 July 2025 leaves only "First meeting", whose SubjectName joins
        ' the parent's and the child's names with " - ".
        Assert.Equal("Brown, Bob - Smith, Jane", gDiary.DSget(False, #7/1/2025#, #7/1/2025#, 0, 0, 0, 0, 2).Tables("Diary").Rows(0)("SubjectName"))

        ' An edit and a deletion, as frmDiary.DataSave after the editor's OK and Delete.
        ds = gDiary.DSget(True, #1/1/1990#, #1/1/2090#, mentee, 0, 0, 0, 0, enumDiaryDSOptions.DiaryEntries)
        ' Rows 0 and 1 are the mentee's two standard entries, the only ones DiaryEntries returns
        ' for it.
        Dim edited As Integer = ds.Tables("Diary").Rows(0)("ID"), deleted As Integer = ds.Tables("Diary").Rows(1)("ID")
        ds.Tables("Diary").Rows(0)("Text") = "Asked for the birth date" : ds.Tables("Diary").Rows(0)("StatusID") = 2
        ' Delete only marks the row, so GetChanges still carries it and DSsave removes it from
        ' tblDiary.
        ds.Tables("Diary").Rows(1).Delete()
        Assert.True(gDiary.DSsave(ds.GetChanges))
        Assert.Equal("Asked for the birth date|2", Sql("SELECT Text, StatusID FROM tblDiary WHERE ID = " & edited & ";"))
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM tblDiary WHERE ID = " & deleted & ";"))
        Dim logs As DataTable = gDiary.DSget(False, #1/1/1990#, #1/1/2090#, mentee, 0, 0, 0, 0, enumDiaryDSOptions.LogEntries).Tables("Diary")
        Assert.Equal({"Modified", "Deleted"}, logs.Rows.Cast(Of DataRow).Select(Function(l) l("Text").ToString.Split(Environment.NewLine)(0)))
        ' LogDiaryID names the entry each log is about, so the deleted entry's log still points at
        ' its old ID.
        Assert.Equal({edited, deleted}, logs.Rows.Cast(Of DataRow).Select(Function(l) CInt(l("LogDiaryID"))))
        ' Two standard entries less the deleted one leaves 1.
        Assert.Equal(1, count(enumDiaryDSOptions.DiaryEntries, mentee))

        ' A new entry saved, then edited and saved again in the same DataSet (accepted as
        ' frmDiary.DataSave does): it is found under the ID the database gave it, which its
        ' "Added" log names too.
        ds.AcceptChanges()
        ' After AcceptChanges this new row is the only change, so saving the whole DataSet writes
        ' just this row.
        r = ds.Tables("Diary").NewRow
        r("Text") = "Second meeting" : r("Date") = #7/8/2025# : r("SubjectID") = mentee : r("SubjectTypeID") = 2 : r("TypeID") = 3
        ds.Tables("Diary").Rows.Add(r)
        ' The whole DataSet is passed, not GetChanges; for the second save to update rather than
        ' add again, the first must leave the row holding the ID the database gave it.
        Assert.True(gDiary.DSsave(ds))
        r("Text") = "Second meeting, at school"
        Assert.True(gDiary.DSsave(ds))
        Assert.Equal("Second meeting, at school", Sql("SELECT Text FROM tblDiary WHERE ID = " & r("ID").ToString & ";"))
        ' The SQL cuts each log's text at its first line break, char(10), and joins the first
        ' lines: one "Added" then one "Modified", both under the new ID.
        Assert.Equal("Added|Modified", Sql("SELECT group_concat(substr(Text, 1, instr(Text, char(10)) - 1), '|') FROM tblDiary WHERE isLog = 1 AND LogDiaryID = " & r("ID").ToString & ";"))
        Assert.Equal("", LogText())
    End Sub

    <Fact>
    Public Sub UpdateInterestsAppendsTheOldInterestsToSkillsNullIncluded()
        Loaded()
        ' Brown and Smith share OldID 7 but differ in type; Green's OldID 8 has no interests at
        ' all.
        Sql("INSERT INTO tblContacts (Type, LastName, OldID, Skills) VALUES (1, 'Brown', 7, NULL), (2, 'Smith', 7, 'Chess'), (1, 'Green', 8, 'Golf');" &
            "INSERT INTO Tbl_MentorInterests (OldID, Interest) VALUES (7, 'Art'), (7, 'Music');" &
            "INSERT INTO Tbl_ChildInterests (OldID, Interest) VALUES (7, 'Art');")
        Assert.True(gContact.updateInterests())
        ' Worked through: Brown, type 1, gets the mentor interests Art and Music from a NULL
        ' start, each written as " X, "; Smith, type 2, gets the child interest Art after "Chess,
        ' "; Green keeps "Golf".
        Assert.Equal(" Art,  Music, |Chess, Art|Golf", Sql("SELECT group_concat(Skills, '|') FROM (SELECT Skills FROM tblContacts ORDER BY ID);"))
        Assert.Equal("", LogText())
    End Sub

    <Fact>
    Public Sub StatsQueriesCountTheContactsAndRelationshipsOfEachMonthUpToTheReportDate()
        Loaded()
        ' Report date 15 June 2025: the columns are January to June, then the total.
        Sql("INSERT INTO tblContacts (Type, LastName, Status, AcceptedDate, EnquiryDate) VALUES " &
            "(1, 'A', 20, '2025-06-10 00:00:00', '2025-05-31 00:00:00'), (1, 'B', 20, '2025-06-16 00:00:00', '2025-06-16 00:00:00')," &
            "(2, 'C', 20, '2025-01-01 00:00:00', '2025-03-15 00:00:00'), (2, 'D', 80, '2024-12-31 00:00:00', '2024-12-01 00:00:00');" &
            "INSERT INTO tblRelationships (Type, IDparent, IDchild, StartDate) VALUES (1, 1, 3, '2025-06-15 00:00:00'), (1, 2, 4, '2025-02-28 00:00:00'), (2, 1, 4, '2025-07-01 00:00:00');")
        ' As outputWord.Stats fills them, through the stand-in's OleDb classes (System.Data has
        ' classes of the same names, so they are taken from the program's assembly).
        Dim t = Function(n As String) GetType(cm).Assembly.GetType("System.Data.OleDb." & n)
        ' Each query fills a table named after it, so Tables(0) to Tables(2) follow the loop's
        ' order.
        Dim ds As New DataSet("Stats")
        Dim con As Common.DbConnection = Activator.CreateInstance(t("OleDbConnection"), gConnString)
        For Each q As String In {"qryStatsContactsCurrent", "qryStatsContactsEnq", "qryStatsRelsCurrent"}
            Dim cmd As Common.DbCommand = Activator.CreateInstance(t("OleDbCommand"), q, con)
            cmd.CommandType = CommandType.StoredProcedure
            ' One parameter, pEnd of type DBDate, carries the report date to each query.
            cmd.Parameters.Add(Activator.CreateInstance(t("OleDbParameter"), "pEnd", [Enum].Parse(t("OleDbType"), "DBDate")))
            cmd.Parameters(0).Value = #6/15/2025 11:00:00 PM#
            ' The connection is opened and closed around each Fill, one query at a time.
            con.Open()
            CType(Activator.CreateInstance(t("OleDbDataAdapter"), cmd), Common.DbDataAdapter).Fill(ds, q)
            con.Close()
        Next
        ' row finds the row whose first column equals the label and joins all its values with
        ' spaces: the label, January to June, then the total.
        Dim row = Function(i As Integer, label As String) String.Join(" ", ds.Tables(i).Select("[" & ds.Tables(i).Columns(0).ColumnName & "] = '" & label & "'")(0).ItemArray)
        ' Worked through: mentor A, accepted 10 June, counts in June; B, accepted 16 June, is past
        ' the report date and in no month, yet the total is 2; mentee C counts in January and D,
        ' status 80, in no month.
        Assert.Equal("Mentor 0 0 0 0 0 1 2", row(0, "Mentor"))
        Assert.Equal("Mentee 1 0 0 0 0 0 1", row(0, "Mentee"))
        Assert.Equal("All Contacts 1 0 0 0 0 1 3", row(0, "All Contacts"))
        Assert.Equal("All Contacts", ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1)(0))
        ' For enquiries, A's on 31 May counts in May and B's on 16 June is past the date; mentee C
        ' counts in March and D's December 2024 enquiry adds only to the total, making 2.
        Assert.Equal("Mentor 0 0 0 0 1 0 1", row(1, "Mentor"))
        Assert.Equal("Mentee 0 0 1 0 0 0 2", row(1, "Mentee"))
        ' The 28 February start counts in February and the 15 June one in June; the type 2
        ' relationship starts 1 July, past the date, and adds to neither row.
        Assert.Equal("Mentor/Mentee 0 1 0 0 0 1 2", row(2, "Mentor/Mentee"))
        Assert.Equal("All Relationships 0 1 0 0 0 1 2", row(2, "All Relationships"))
    End Sub
End Class
