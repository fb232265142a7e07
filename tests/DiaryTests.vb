Imports System.Reflection
''' <summary>
''' The diary window (frmDiary) and its editor (frmDiaryEditor) as the program opens them: File >
''' Diary and the contacts form's Diary button, with the main window shown. A click on the grid
''' runs frmDiary.grdDiary_MouseUp at the cell's position; the modal editor it opens is worked by
''' a timer (Edit) while it shows, and the message boxes by TestEnv.
''' </summary>
Public Class DiaryTests
    Implements IDisposable

    Private ReadOnly main As cm
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private mEdit As Action(Of frmDiaryEditor)
    Private mEditor As frmDiaryEditor
    Private mError As Exception

    Public Sub New()
        TestEnv.Fresh()
        main = New cm
        main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
    End Sub

    ' File > Diary, as the user chooses it.
    Private Function DiaryOpen() As frmDiary
        main.mnuDiary.PerformClick()
        Return main.MdiChildren.OfType(Of frmDiary).Last
    End Function

    ' The entries in the grid's order.
    Private Shared Function Rows(ByVal f As frmDiary) As DataRow()
        Return CType(f.grdDiary.DataSource, DataSet).Tables("Diary").DefaultView.Cast(Of DataRowView).Select(Function(v) v.Row).ToArray
    End Function

    ' The first word of the entry's text.
    Private Shared Function Word(ByVal r As DataRow) As String
        Return r("Text").ToString.Split(" "c)(0)
    End Function

    ' The grid row of the entry.
    Private Shared Function Pos(ByVal f As frmDiary, ByVal id As Integer) As Integer
        Return Array.FindIndex(Rows(f), Function(r) CInt(r("ID")) = id)
    End Function

    ' The entry's text typed in the editor, then OK or Cancel.
    Private Shared Function Typing(ByVal text As String, ByVal ok As Boolean) As Action(Of frmDiaryEditor)
        Return Sub(e)
                   e.txt.Text = text
                   If ok Then e.btnOK.PerformClick() Else e.btnCancel.PerformClick()
               End Sub
    End Function

    ' A click on the grid's row (the append row when row = the row count), with the editor worked
    ' by edit while it shows (and cancelled if edit leaves it open); returns the editor.
    Private Function Click(ByVal f As frmDiary, ByVal row As Integer, ByVal edit As Action(Of frmDiaryEditor)) As frmDiaryEditor
        Dim cell As Drawing.Rectangle = f.grdDiary.GetCellBounds(row, 4)
        mEdit = edit : mEditor = Nothing : mError = Nothing : mTimer.Start()
        GetType(frmDiary).GetMethod("grdDiary_MouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.grdDiary, New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 3, 0)})
        mTimer.Stop()
        If mError IsNot Nothing Then Throw mError
        Assert.NotNull(mEditor)
        Return mEditor
    End Function

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each ed As frmDiaryEditor In Application.OpenForms.OfType(Of frmDiaryEditor)().ToArray
            If ed.Visible Then
                mTimer.Stop() : mEditor = ed
                Try
                    mEdit(ed)
                Catch ex As Exception
                    mError = ex
                Finally
                    If ed.DialogResult = DialogResult.None Then ed.DialogResult = DialogResult.Cancel
                End Try
                Exit Sub
            End If
        Next
    End Sub

    <Fact>
    Public Sub FileDiaryOpensTheWindowAndItsFiltersGoAndToDoChooseTheEntries()
        Dim anna As Integer = ContactNew(2, "Smith", "Ann"), ben As Integer = ContactNew(2, "Jones", "Ann")
        Sql("INSERT INTO tblRelationships (Type, IDparent, IDchild, Status) VALUES (2, " & anna & ", " & ben & ", 10);" &
            "INSERT INTO tblDiary (Text, [Date], SubjectID, SubjectTypeID, CategoryID, TypeID, StatusID, isLog) VALUES ('Family meeting', date('now', 'localtime', '+3 days'), (SELECT ID FROM tblRelationships), 2, 2, 3, 1, 0);" &
            "UPDATE tblDiary SET StatusID = 2 WHERE SubjectID = " & anna & " AND TypeID = 7;")
        Dim f As frmDiary = DiaryOpen()
        Assert.Equal("Diary", f.Text)
        Assert.Empty(Rows(f))
        Assert.Equal({"ANY", "Contacts", "Relationships", "Note"}, CType(f.cmbFcategory.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Literal").ToString))

        ' Go with the first dates: every Not Done entry up to today.
        f.cmbFstatus.SelectedValue = 1 : f.cmdFilter.PerformClick()
        Assert.Equal({"get", "get"}, Rows(f).Select(Function(r) Word(r)))

        ' Contacts > Mentee (the type list has its own "All Contacts" for ANY) > Jones, to 30 days on.
        f.cmbFcategory.SelectedValue = 1
        Assert.Equal("All Contacts", f.cmbFtype.Text)
        f.cmbFtype.SelectedValue = 2 : f.cmbFname.SelectedValue = ben
        f.dpFdateLast.Value = Today.AddDays(30)
        f.cmdFilter.PerformClick()
        Assert.Equal({ben, ben}, Rows(f).Select(Function(r) CInt(r("SubjectID"))))
        ' With the relationships of the subject, then by entry type.
        f.chkRels.Checked = True : f.cmdFilter.PerformClick()
        Assert.Equal({"get", "Family", "Follow"}, Rows(f).Select(Function(r) Word(r)))
        f.cmbFEntryType.SelectedValue = 7 : f.cmdFilter.PerformClick()
        Assert.Equal("Follow up the enquiry", Rows(f).Single()("Text"))

        ' To Do: every Not Done entry, any category and type, up to 30 days on (Smith's follow-up is done).
        f.cmdToDo.PerformClick()
        Assert.Equal({"Not Done", "ANY", "ANY", Today.AddDays(30).ToShortDateString}, {f.cmbFstatus.Text, f.cmbFcategory.Text, f.cmbFEntryType.Text, f.dpFdateLast.Value.ToShortDateString})
        Assert.Equal(4, Rows(f).Length)
        Assert.DoesNotContain(Rows(f), Function(r) CInt(r("SubjectID")) = anna And CInt(r("TypeID")) = 7)
        Assert.Empty(Shown)
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub ContactsDiaryButtonOpensTheDiaryOnThatContact()
        ContactNew(2, "Smith", "Ann")
        Dim ben As Integer = ContactNew(2, "Jones", "Ann")
        Dim c As ContactForm = CType(helpers.ContactsFormShow(main, 2, ben), ContactForm)
        c.cmdDiary.PerformClick()
        Dim f As frmDiary = main.MdiChildren.OfType(Of frmDiary).Single()
        Assert.Equal({"Contacts", "Mentee", "Jones, Ann", "Not Done"}, {f.cmbFcategory.Text, f.cmbFtype.Text, f.cmbFname.Text, f.cmbFstatus.Text})
        Assert.Equal({"get", "Follow"}, Rows(f).Select(Function(r) Word(r)))
        Assert.All(Rows(f), Sub(r) Assert.Equal(ben, CInt(r("SubjectID"))))
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub AClickedEntryIsEditedAndSaveStoresAndLogsItCancelDiscardsCloseAsksAndHides()
        ContactNew(2, "Jones", "Ann")
        Dim f As frmDiary = DiaryOpen()
        f.dpFdateLast.Value = Today.AddDays(30) : f.cmdFilter.PerformClick()
        Dim id As Integer = Rows(f)(0)("ID"), id2 As Integer = Rows(f).Single(Function(r) Word(r) = "Follow")("ID")
        Dim ed As frmDiaryEditor = Click(f, 0, Sub(e)
                                                   e.txt.Text = "Phoned, no answer" : e.cmbEntryStatus.SelectedValue = 3
                                                   e.btnOK.PerformClick()
                                               End Sub)
        ' The editor showed the entry, and OK wrote its values back to the row.
        Assert.Equal({"Contacts", "Mentee", "Jones, Ann", "Birthday"}, {ed.cmbSubjectCategory.Text, ed.cmbSubjectType.Text, ed.cmbSubjectName.Text, ed.cmbEntryType.Text})
        Assert.Equal({"Phoned, no answer", "No Action", "3"}, {Rows(f)(0)("Text"), Rows(f)(0)("Status"), Rows(f)(0)("StatusID").ToString})
        ' A save the database refuses (Save, then Go) reports it and keeps the edit on screen.
        Sql("CREATE TRIGGER refuse BEFORE UPDATE ON tblDiary BEGIN SELECT RAISE(ABORT, 'disk is full'); END;")
        For Each b As Button In {f.cmdSave, f.cmdFilter}
            TestEnv.Answers.Enqueue("Yes")
            b.PerformClick()
            Assert.Equal("Phoned, no answer", Rows(f)(0)("Text"))
        Next
        Sql("DROP TRIGGER refuse;")
        Assert.Contains("disk is full", LogText())
        File.Delete(gLogname)
        Dim asked As String = "Do you want to save the edited entries?"
        Assert.Equal({asked, "Error saving Diary data:", asked, "Error saving Diary data:"}, Shown.Select(Function(t) t.Split(ControlChars.Cr)(0)))
        Shown.Clear()
        TestEnv.Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        Assert.Equal("Do you want to save the edited entries?", Shown.Single())
        Assert.Equal("Phoned, no answer|3", Sql("SELECT Text, StatusID FROM tblDiary WHERE ID = " & id & ";"))
        Assert.Contains("Text=Phoned, no answer" & Environment.NewLine & "     original=get birthday", Sql("SELECT Text FROM tblDiary WHERE isLog = 1 AND LogDiaryID = " & id & ";"))

        ' Cancel: an edit since the save is dropped. The editor's Cancel leaves the row as it was.
        Click(f, 0, Typing("Dropped", True))
        Click(f, Pos(f, id2), Typing("Not kept", False))
        Assert.Equal("Follow up the enquiry", Rows(f)(Pos(f, id2))("Text"))
        TestEnv.Answers.Enqueue("Yes")
        f.cmdCancel.PerformClick()
        Assert.Equal("Phoned, no answer", Rows(f)(0)("Text"))
        Assert.False(CType(f.grdDiary.DataSource, DataSet).HasChanges)

        ' Close asks to save, saves on Yes and hides the window.
        Click(f, Pos(f, id2), Typing("Closed", True))
        TestEnv.Answers.Enqueue("Yes")
        f.cmdClose.PerformClick()
        Assert.False(f.Visible)
        Assert.Equal("Closed", Sql("SELECT Text FROM tblDiary WHERE ID = " & id2 & ";"))
        Assert.Equal({"Do you want to save the edited entries?", "Do you want to discard changes since the last Save?", "Do you want to save the edited entries?"}, Shown)
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub TheGridsNewRowMakesANewEntryAfterTheEditorsValidation()
        ContactNew(2, "Jones", "Ann")
        Dim f As frmDiary = DiaryOpen()
        f.cmdFilter.PerformClick()
        ' OK with no category: the message, then Yes to re-edit keeps the editor open.
        Dim open As Boolean
        Click(f, Rows(f).Length, Sub(e)
                                     TestEnv.Answers.Enqueue("OK") : TestEnv.Answers.Enqueue("Yes")
                                     e.btnOK.PerformClick()
                                     open = e.DialogResult = DialogResult.None
                                     e.cmbSubjectCategory.SelectedValue = 3 : e.cmbEntryType.SelectedValue = 4 : e.cmbEntryStatus.SelectedValue = 1
                                     e.txt.Text = "Wrote to the school"
                                     e.btnOK.PerformClick()
                                 End Sub)
        Assert.True(open)
        Assert.StartsWith("Invalid data in the diary entry:" & vbCrLf & "You must select a Category." & vbCrLf, Shown(0))
        Assert.Equal("Do you want to re-edit your changes? Click No to cancel your changes and continue?", Shown(1))
        TestEnv.Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        Assert.Equal(Today.ToString("yyyy-MM-dd") & " 00:00:00|0|0|3|4|1|0", Sql("SELECT [Date], SubjectID, SubjectTypeID, CategoryID, TypeID, StatusID, isLog FROM tblDiary WHERE Text = 'Wrote to the school';"))
        Dim id As String = Sql("SELECT ID FROM tblDiary WHERE Text = 'Wrote to the school';")
        Assert.StartsWith("Added", Sql("SELECT Text FROM tblDiary WHERE isLog = 1 AND CategoryID = 3 AND LogDiaryID = " & id & ";"))
        Assert.Contains("Wrote to the school", Rows(f).Select(Function(r) r("Text").ToString))
        ' Opened again, the saved note shows as a note.
        Dim seen As String() = Nothing
        Click(f, Pos(f, CInt(id)), Sub(e)
                                        seen = {e.lblSubjectName.Text, e.lblSubjectNote.Visible.ToString}
                                        e.btnCancel.PerformClick()
                                    End Sub)
        Assert.Equal({"Note", "True"}, seen)
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub DeleteInTheEditorDeletesTheRowAndSaveRemovesItAndLogsIt()
        ContactNew(2, "Jones", "Ann")
        Dim f As frmDiary = DiaryOpen()
        f.cmdFilter.PerformClick()
        Dim id As Integer = Rows(f)(0)("ID")
        ' No keeps the editor open, Yes closes it with Abort.
        Dim open As Boolean
        Click(f, 0, Sub(e)
                        TestEnv.Answers.Enqueue("No") : e.cmdDelete.PerformClick()
                        open = e.DialogResult = DialogResult.None
                        TestEnv.Answers.Enqueue("Yes") : e.cmdDelete.PerformClick()
                    End Sub)
        Assert.True(open)
        Assert.Equal({"Do you really want to delete this entry?", "Do you really want to delete this entry?"}, Shown)
        Assert.DoesNotContain(Rows(f), Function(r) CInt(r("ID")) = id)
        TestEnv.Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM tblDiary WHERE ID = " & id & ";"))
        Assert.StartsWith("Deleted" & Environment.NewLine & "ID=" & id, Sql("SELECT Text FROM tblDiary WHERE isLog = 1 AND LogDiaryID = " & id & ";"))
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub EditorDataValidateReportsEveryFaultOfTheEntryByCategory()
        Dim ed As New frmDiaryEditor
        Dim validate = Function(category As Integer, subject As Integer, subjectType As Integer, status As Integer, type As Integer, text As String) As Boolean
                           ed.mCategoryID = category : ed.mSubjectID = subject : ed.mSubjectTypeID = subjectType
                           ed.mStatusID = status : ed.mTypeID = type : ed.mText = text
                           Return GetType(frmDiaryEditor).GetMethod("DataValidate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ed, Nothing)
                       End Function
        Assert.True(validate(2, 4, 1, 1, 1, "Met both"))
        Assert.Empty(Shown)
        Dim head As String = "Invalid data in the diary entry:" & vbCrLf
        Assert.False(validate(1, 0, 0, 1, 1, ""))
        Assert.Equal(head & "You must select a subject." & vbCrLf & "You must select a subject type." & vbCrLf, Shown.Last)
        Assert.False(validate(3, 4, 2, 1, 1, ""))
        Assert.Equal(head & "Invalid subject." & vbCrLf & "Invalid subject type." & vbCrLf, Shown.Last)
        Assert.False(validate(0, 0, 0, 0, 0, "5 < 6"))
        Assert.Equal(head & "You must select a Category." & vbCrLf & "Naughty characters (>,<,"",',%,&,;) in the entry text" & vbCrLf &
                     "You must select an entry status." & vbCrLf & "You must select an entry type." & vbCrLf, Shown.Last)
        Assert.Equal(3, Shown.Count)
    End Sub
End Class
