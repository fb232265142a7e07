Imports System.Reflection
''' <summary>
''' The main window and the contacts form as a user works them: the main window shown (its Load
''' runs LoadData), contacts forms opened by ContactsFormShow or the Contacts menu, buttons by
''' PerformClick on their tab, boxes typed in and left (the text, then the binding's WriteValue,
''' as leaving the box does). Modal dialogs (frmRel, frmOptions) are worked by a timer while they
''' show, message boxes by TestEnv. Contacts and relationships to work on are put in with SQL.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' The constructor shows this window and Dispose disposes it, so each test works its own main
    ''' window.
    ''' </summary>
    Private ReadOnly main As cm
    ''' <summary>
    ''' A WinForms Timer ticks through the message loop, which a modal ShowDialog keeps running, so
    ''' a tick can work a dialog while the click that opened it is still waiting.
    ''' </summary>
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Set just before the click that opens a dialog; the tick clears it as it takes it, so each
    ''' action works one dialog at most.
    ''' </summary>
    Private mDialog As Action(Of Form)
    ''' <summary>
    ''' What dialog actions read while the dialog shows, checked once the modal call has returned.
    ''' </summary>
    Private ReadOnly mSeen As New List(Of String)

    Public Sub New()
        TestEnv.Fresh()
        main = New cm
        main.Show()
        ' Started here and not per dialog, so an unexpected Yes/No box gets its No in every test.
        mTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopped before the window goes, so no tick runs over disposed forms.
        mTimer.Stop()
        main.Dispose()
    End Sub

    ' A contact as the contacts form stores it (initial contact 1 March 2024); returns its ID.
    Private Shared Function Contact(type As Integer, last As String, Optional first As String = "Ann", Optional status As Integer = 1, Optional gender As String = "F",
                                    Optional dob As Date = Nothing, Optional town As String = "", Optional postcode As String = "", Optional skills As String = "") As Integer
        ' A dob left as Nothing writes NULL; otherwise the escaped quotes in the format give a
        ' quoted literal, e.g. 5 Feb 1990 becomes '1990-02-05 00:00:00'; last_insert_rowid() makes
        ' Sql return the new ID as text for CInt.
        Return CInt(Sql(String.Format("INSERT INTO tblContacts (Type, LastName, FirstName, Status, Gender, DOB, Town, Postcode, Skills, EnquiryDate) " &
            "VALUES ({0}, '{1}', '{2}', {3}, '{4}', {5}, '{6}', '{7}', '{8}', '2024-03-01 00:00:00'); SELECT last_insert_rowid();",
            type, last, first, status, gender, If(dob = Nothing, "NULL", dob.ToString("\'yyyy-MM-dd 00:00:00\'")), town, postcode, skills)))
    End Function

    ' The contacts form of the type on the contact. Under Mono the contact shown counts as changed
    ' until the first save question, typed in or not: Save is clicked once and the question, if
    ' asked, answered No, before the test works the form.
    Private Function Form(ByVal type As Integer, Optional ByVal id As Integer = 0) As ContactForm
        Dim f As ContactForm = CType(helpers.ContactsFormShow(main, type, id), ContactForm)
        ' Counting before the save lets only a message this save raised be removed, keeping ones
        ' the opening showed, such as a privacy warning.
        Dim before As Integer = Shown.Count
        ' No is queued in case Save asks; the Clear after drops it if Save did not, so it can't
        ' answer a later box.
        Answers.Enqueue("No")
        f.cmdSave.PerformClick()
        Answers.Clear()
        If Shown.Count > before AndAlso Shown(before) = "Do you want to save your changes?" Then Shown.RemoveAt(before)
        Return f
    End Function

    ' Typed in a box on its tab (a combo's value chosen, a check box ticked) and the box left.
    Private Shared Sub Type(ByVal box As Control, ByVal value As Object)
        ' Walks up the parents to the box's TabPage and selects it, as a user must before typing;
        ' a box on no tab leaves the selection as it is.
        Dim tab As Control = box
        Do Until tab Is Nothing OrElse TypeOf tab Is TabPage
            tab = tab.Parent
        Loop
        If tab IsNot Nothing Then CType(tab.Parent, TabControl).SelectedTab = CType(tab, TabPage)
        If TypeOf box Is ComboBox Then
            CType(box, ComboBox).SelectedValue = value
        ElseIf TypeOf box Is CheckBox Then
            CType(box, CheckBox).Checked = CBool(value)
        Else
            box.Text = CStr(value)
        End If
        ' WriteValue pushes the value into the bound row as leaving the box would; the box needs
        ' at least one binding, or DataBindings(0) throws.
        box.DataBindings(0).WriteValue()
    End Sub

    ' A button clicked on its tab (a button on a hidden tab does not click).
    Private Shared Sub Click(ByVal f As ContactForm, ByVal tab As TabPage, ByVal b As Button)
        f.TabControl1.SelectedTab = tab
        b.PerformClick()
    End Sub

    Private Shared Function Names(ByVal f As ContactForm) As String()
        ' The list's items are DataRowViews whose Name column reads "LastName, FirstName".
        Return f.cmbContacts.Items.Cast(Of DataRowView).Select(Function(v) CStr(v("Name"))).ToArray
    End Function

    ' Works the next modal dialog once it shows (what it reads goes to mSeen); a Yes/No box nobody
    ' expected is answered No, so it shows up twice in Shown instead of hanging the test.
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' ToArray takes a snapshot, since working a dialog can open or close forms while the loop
        ' runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                ' A box with an OK button gets no No queued, so an OK-only message is never handed
                ' an answer it can't take.
                If Answers.Count = 0 AndAlso Not f.Controls.OfType(Of Button).Any(Function(b) b.Text = "OK") Then Answers.Enqueue("No")
            ElseIf f.Modal AndAlso f.Visible AndAlso mDialog IsNot Nothing Then
                ' The action is taken and cleared before it runs, so a later tick or a nested
                ' dialog can't run it twice.
                Dim work As Action(Of Form) = mDialog
                mDialog = Nothing
                Try
                    work(f)
                Finally
                    ' Finally closes the dialog as Cancel even when the action throws or leaves it
                    ' open, so the modal call returns and the test fails instead of hanging.
                    If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                End Try
            End If
        Next
    End Sub

    <Fact>
    Public Sub OptionsOkWritesTheSettingsAfterTheNameCheckAndCancelLeavesThem()
        ' The options file is read first and written back in Finally, so later tests start from
        ' the same settings whatever this one asserts.
        Dim saved As String = File.ReadAllText(Dir & "options.xml")
        Try
            Form(1)
            ' The first OK carries an ampersand, which the name check refuses, so the dialog stays
            ' up ("True" is read after it); the second OK, with valid values, closes it.
            mDialog = Sub(d)
                          Dim o As frmOptions = CType(d, frmOptions)
                          mSeen.Add(o.txtPreferredName.Text)
                          o.txtPreferredName.Text = "Acme & Co" : o.cmdOK.PerformClick()
                          mSeen.Add(o.Visible.ToString)
                          o.txtPreferredName.Text = "Acme Mentoring" : o.txtEServer.Text = "mail.local" : o.cmdOK.PerformClick()
                      End Sub
            main.mnuOptions.PerformClick()
            Assert.Equal({"Evaluation version", "True"}, mSeen)
            ' After OK no MDI child is left, the contacts form opened at the start included.
            Assert.Empty(main.MdiChildren)
            Assert.Equal({"Naughty characters in the Organisation Name."}, Shown)
            Dim xml As String = File.ReadAllText(Dir & "options.xml")
            Assert.Contains("<preferredName>Acme Mentoring</preferredName>", xml)
            Assert.Contains("<emailServer>mail.local</emailServer>", xml)
            ' The globals take the new values as well as the file.
            Assert.Equal({"Acme Mentoring", "mail.local"}, {gPreferredName, gEmailServer})
            Assert.Equal(11, main.mnuContacts.MenuItems.Count)

            ' Cancel after typing leaves both the file, compared whole, and the global as the
            ' first OK left them.
            mDialog = Sub(d)
                          CType(d, frmOptions).txtPreferredName.Text = "XYZ"
                          CType(d, frmOptions).cmdCancel.PerformClick()
                      End Sub
            main.mnuOptions.PerformClick()
            Assert.Equal(xml, File.ReadAllText(Dir & "options.xml"))
            Assert.Equal("Acme Mentoring", gPreferredName)
        Finally
            File.WriteAllText(Dir & "options.xml", saved)
        End Try
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveTheEditedContactAndClosesTheMainWindow()
        ' Smith is the only mentor, so Form(1) shows him and the typed mobile is his.
        Dim id As Integer = Contact(1, "Smith")
        Type(Form(1).txtMobile, "0400 111 222")
        Answers.Enqueue("Yes")
        ' Exit asks to save the pending edit; Yes stores it and the main window ends disposed.
        main.mnuExit.PerformClick()
        Assert.True(main.IsDisposed)
        Assert.Equal({"Do you want to save your changes?"}, Shown)
        Assert.Equal("0400 111 222", Sql("SELECT Mobile FROM tblContacts WHERE ID = " & id & ";"))
    End Sub

    <Fact>
    Public Sub ContactsMenuOpensTheTypesFormOrgFormsFrom100AndBringsTheOpenOneForwardTheWindowsMenuListsThem()
        Contact(1, "Smith", "John")
        ' item looks up a Contacts menu entry by its text; Single fails if the text is missing or
        ' repeated.
        Dim item = Function(name As String) main.mnuContacts.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = name)
        item("Mentor").PerformClick()
        Dim mentor As ContactForm = CType(main.MdiChildren.Single(), ContactForm)
        ' mType is the contact type the menu gave; the title joins the type and the shown
        ' contact's name.
        Assert.Equal({"ContactForm", "1", "Mentor - Smith, John"}, {mentor.GetType.Name, CStr(mentor.mType), mentor.Text})
        item("School").PerformClick()
        Dim school As ContactForm = main.MdiChildren.OfType(Of OrgForm).Single()
        ' School opens an OrgForm with type 104 and a title saying none exists when no school is
        ' stored; its personal group is hidden.
        Assert.Equal({"104", "No current School", "False"}, {CStr(school.mType), school.Text, CStr(school.grpPersonal.Visible)})
        ' A second Mentor click opens no new form: the count stays 2 and the open mentor form
        ' comes forward.
        item("Mentor").PerformClick()
        Assert.Equal(2, main.MdiChildren.Length)
        Assert.Same(mentor, main.ActiveMdiChild)

        ' Mono fills a window list (MdiList) as it draws the menu.
        GetType(MenuItem).GetMethod("PopulateWindowMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.mnuWindows, Nothing)
        ' The window list numbers the MDI children from 1 in opening order; Replace strips the &
        ' mnemonic markers from the texts.
        Assert.Equal({"1 Mentor - Smith, John", "2 No current School"}, main.mnuWindows.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text.Replace("&", "")))
        main.mnuWindows.MenuItems(1).PerformClick()
        Assert.Same(school, main.ActiveMdiChild)
    End Sub

    <Fact>
    Public Sub BrowseShowsTheChosenContactsFieldsRelationshipsAndThePrivacyWarning()
        Contact(1, "Adams", "Alice", town:="Richmond")
        ' Only Adams exists at this update, so the privacy flag is set on her alone.
        Sql("UPDATE tblContacts SET Privacy = 1;")
        Dim smith As Integer = Contact(1, "Smith", "John", town:="Carlton")
        Dim young As Integer = Contact(2, "Young", "Yolanda")
        Sql(String.Format("INSERT INTO tblRelationships (Type, IDparent, IDchild, Status) VALUES (1, {0}, {1}, 20);", smith, young))
        ' The form opens on Adams, first in name order, who has no relationships.
        Dim f As ContactForm = Form(1)
        Assert.Equal({"Adams, Alice", "Smith, John"}, Names(f))
        Assert.Equal({"Adams", "Richmond", "0"}, {f.txtSurname.Text, f.txtTown.Text, CStr(f.grdRels.VisibleRowCount)})
        ' Every message shown while opening is the privacy warning for Adams; Clear keeps them out
        ' of the checks below.
        Assert.All(Shown, Sub(t) Assert.StartsWith("This contact requires extreme privacy.", t))
        Shown.Clear()

        f.TabControl1.SelectedTab = f.tabRelated
        ' Choosing Smith loads his fields and title and fills the grid with his one relationship.
        f.cmbContacts.SelectedValue = smith
        Assert.Equal({"Smith", "Carlton", "Mentor - Smith, John"}, {f.txtSurname.Text, f.txtTown.Text, f.Text})
        Assert.Equal(1, f.grdRels.VisibleRowCount)
        ' The grid's columns are the other party's name, the relationship and the status; status
        ' 20 reads "Current".
        Assert.Equal({"Young, Yolanda", "Mentee", "Current"}, {CStr(f.grdRels(0, 0)), CStr(f.grdRels(0, 1)), CStr(f.grdRels(0, 2))})
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub TheScrollbarStepsOneOrTenAndStaysAtTheListsEnds()
        For i As Integer = 1 To 12
            ' Twelve contacts, Name01 to Name12, so the list's indexes run 0 to 11.
            Contact(1, "Name" & i.ToString("00"))
        Next
        Dim f As ContactForm = Form(1)
        Dim steps As New List(Of Integer)
        For Each t As ScrollEventType In {ScrollEventType.SmallDecrement, ScrollEventType.LargeDecrement, ScrollEventType.SmallIncrement,
                                          ScrollEventType.SmallIncrement, ScrollEventType.LargeIncrement, ScrollEventType.SmallDecrement,
                                          ScrollEventType.LargeIncrement, ScrollEventType.EndScroll, ScrollEventType.SmallIncrement,
                                          ScrollEventType.LargeIncrement, ScrollEventType.LargeDecrement, ScrollEventType.SmallDecrement}
            Dim e As New ScrollEventArgs(t, 0)
            ' The handler is called directly with a fresh event whose NewValue is 0.
            GetType(ContactForm).GetMethod("VScrolllist_Scroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.VScrolllist, e})
            steps.Add(f.cmbContacts.SelectedIndex)
            ' After each scroll but EndScroll the handler puts the bar back at 50.
            If t <> ScrollEventType.EndScroll Then Assert.Equal(50, e.NewValue)
        Next
        ' Worked through from index 0: small steps move one and large ones ten, and a step that
        ' would pass an end is not taken: LargeIncrement from 2 would reach 12, past 11, and
        ' stays; from 1 it reaches 11; LargeDecrement from 11 goes to 1.
        Assert.Equal({0, 0, 1, 2, 2, 1, 11, 11, 11, 11, 1, 0}, steps)
        Assert.Equal("Name01", f.txtSurname.Text)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub NewSavesTheTypedContactCancelDropsAnEditAndLeavingAnEditedContactAsksToSave()
        Dim smith As Integer = Contact(1, "Smith")
        Dim f As ContactForm = Form(1)
        Click(f, f.tabBasics, f.cmdNew)
        ' A new contact starts with the title "New Mentor", status 1, gender M and the list panel
        ' hidden.
        Assert.Equal({"New Mentor", "1", "M", "False"}, {f.Text, CStr(f.cmbStatus.SelectedValue), CStr(f.cmbGender.SelectedItem), CStr(f.panSelect.Visible)})
        Type(f.txtSurname, "Adams") : Type(f.txtFirstName, "Alice") : Type(f.txtDateInitial, "3/1/2024")
        Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        ' The stored row keeps the defaults status 1 and gender M alongside the typed names.
        Dim adams As Integer = CInt(Sql("SELECT ID FROM tblContacts WHERE LastName = 'Adams' AND FirstName = 'Alice' AND Type = 1 AND Status = 1 AND Gender = 'M';"))
        Assert.Equal({"Adams, Alice", "Smith, Ann"}, Names(f))
        ' The save adds 22 diary entries for the new contact, "Follow up the enquiry" first in
        ' text order.
        Assert.Equal("Follow up the enquiry|22", Sql("SELECT MIN(Text), COUNT(*) FROM tblDiary WHERE SubjectID = " & adams & ";"))
        Assert.Equal("1", Sql("SELECT COUNT(*) FROM tblDiary WHERE isLog = 1 AND Text LIKE 'Added%LastName=Adams%';"))

        f.cmbContacts.SelectedValue = smith
        Type(f.txtMobile, "999")
        ' Cancel drops the typed mobile, so the box shows Smith's stored empty value again.
        Click(f, f.tabBasics, f.cmdCancel)
        Assert.Equal("", f.txtMobile.Text)
        Type(f.txtMobile, "0400 111 222")
        Answers.Enqueue("Yes")
        ' Choosing another contact with an edit pending asks to save; the queued Yes stores
        ' Smith's mobile before Adams shows.
        f.cmbContacts.SelectedValue = adams
        Assert.Equal("Adams", f.txtSurname.Text)
        ' One question comes from the explicit Save of Adams, the other from leaving Smith.
        Assert.Equal({"Do you want to save your changes?", "Do you want to save your changes?"}, Shown)
        Assert.Equal("0400 111 222", Sql("SELECT Mobile FROM tblContacts WHERE ID = " & smith & ";"))
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    ' Save asks, then ContactsValidate shows the faults of the row and the user re-edits.
    Private Shared Function Saved(ByVal f As ContactForm) As String
        ' Clearing Shown makes index 1 the message this save raises after its question.
        Shown.Clear()
        ' Yes to the save question, OK to the fault report and Yes to re-edit, so the row stays on
        ' screen for the next fix.
        For Each a As String In {"Yes", "OK", "Yes"}
            Answers.Enqueue(a)
        Next
        f.cmdSave.PerformClick()
        ' Clear drops any answer left over when the save met no faults and asked only once.
        Answers.Clear()
        ' Returns the fault report, or "" when the save went through after its question alone.
        Return If(Shown.Count > 1, Shown(1), "")
    End Function

    <Fact>
    Public Sub ContactsValidateReportsTheFaultsOfTheRowByStatusAndType()
        Dim f As ContactForm = Form(1)
        f.cmdNew.PerformClick()
        Type(f.txtEmail, "john.example.org")
        Assert.Equal("Invalid data for Contact:" & vbCrLf & "You must enter a name." & vbCrLf & "Invalid email address." & vbCrLf &
                     "You must enter an Initial Contact date for all contacts. " & vbCrLf, Saved(f))
        ' The apostrophe counts as a naughty character, 1989 falls before 1990, and status 10
        ' needs an Applied date.
        Type(f.txtSurname, "O'Brien") : Type(f.txtEmail, "j@example.org") : Type(f.txtDateInitial, "3/1/1989") : Type(f.cmbStatus, 10)
        Assert.Equal("Invalid data for O'Brien:" & vbCrLf & "Naughty characters (>,<,"",',%,&,;) in LastName" & vbCrLf &
                     "The Initial Contact date is less than 1990 or greater than 2100. " & vbCrLf & "You must enter an Applied date. " & vbCrLf, Saved(f))
        ' Status 80 needs both Accepted and Finished dates; the Applied date now given is no
        ' longer reported.
        Type(f.txtSurname, "Brien") : Type(f.txtDateInitial, "3/1/2024") : Type(f.txtDateApplied, "3/2/2024") : Type(f.cmbStatus, 80)
        Assert.Equal("Invalid data for Brien:" & vbCrLf & "You must enter an Accepted date. " & vbCrLf & "You must enter an Finished date. " & vbCrLf, Saved(f))
        Type(f.txtDateAccepted, "3/3/2024") : Type(f.cmbStatus, 20)
        ' At status 20 the dates pass, but a mentor still needs the referee checks.
        Assert.Equal("Invalid data for Brien:" & vbCrLf & "The referee checks etc have not been done. " & vbCrLf, Saved(f))
        Type(f.chkRefereesChecked, True) : Type(f.chkTraining, True) : Type(f.chkPolice, True)
        Assert.Equal("", Saved(f))
        ' The three ticked boxes are stored as -1.
        Assert.Equal("20|-1|-1|-1", Sql("SELECT Status, mRefereesChecked, mTrainingDone, mPoliceCheckDone FROM tblContacts WHERE LastName = 'Brien';"))

        ' A mentee needs no referee checks to be current.
        Dim m As ContactForm = Form(2)
        m.cmdNew.PerformClick()
        Type(m.txtSurname, "Young") : Type(m.txtDateInitial, "3/1/2024") : Type(m.txtDateApplied, "3/2/2024") : Type(m.txtDateAccepted, "3/3/2024") : Type(m.cmbStatus, 20)
        ' The same dates and status 20 save a mentee with no checks ticked.
        Assert.Equal("", Saved(m))
        Assert.Equal("20", Sql("SELECT Status FROM tblContacts WHERE LastName = 'Young';"))
    End Sub

    <Fact>
    Public Sub FilterNarrowsTheListByEachCriterionReportsWrongOnesTogetherAndUnfilterShowsAll()
        ' age(n) gives a birthday n years and a day ago, so the contact is n years old today.
        Dim age = Function(years As Integer) Today.AddYears(-years).AddDays(-1)
        Contact(1, "Adams", "Alice", 1, "F", age(36), "Richmond", "3121", "painting, chess")
        Contact(1, "Brown", "Bob", 1, "M", age(41), "Carlton", "3053", "football")
        Contact(1, "Clark", "Carol", 1, "F", age(26), "Richmond", "3121", "chess")
        ' Smith has status 10, no birth date and the only relationship, to the mentee Young.
        Dim smith As Integer = Contact(1, "Smith", "John", 10, "M", Nothing, "Carlton", "3053")
        Sql(String.Format("INSERT INTO tblRelationships (Type, IDparent, IDchild, Status) VALUES (1, {0}, {1}, 20);", smith, Contact(2, "Young")))
        Dim f As ContactForm = Form(1)
        ' The boxes given ticked (the others not), then Filter; returns the surnames listed.
        Dim filter = Function(ticked As CheckBox()) As String
                         ' Every box on the filter tab not named is unticked, so criteria from the
                         ' previous call never carry over.
                         For Each c As CheckBox In f.tabFilter.Controls.OfType(Of CheckBox)()
                             c.Checked = ticked.Contains(c)
                         Next
                         Click(f, f.tabFilter, f.cmdFilter)
                         Return String.Join(" ", Names(f).Select(Function(n) n.Split(","c)(0)))
                     End Function

        ' The filter's status is its own choice: the contact's status stays, and an edit pending is
        ' saved as it was typed.
        Type(f.txtMobile, "0400 111 222")
        ' Setting the filter's status box does not change the shown contact's own status, still 1.
        f.cmbFStatus.SelectedValue = 10
        Assert.Equal("1", CStr(f.cmbStatus.SelectedValue))
        ' Filter first asks to save the pending mobile edit; Yes stores it as typed.
        Answers.Enqueue("Yes")
        Assert.Equal("Smith", filter({f.chkFstatus}))
        Assert.Equal("1|0400 111 222", Sql("SELECT Status, Mobile FROM tblContacts WHERE LastName = 'Adams';"))
        Shown.Clear()

        f.txtFTown.Text = "ich"
        Assert.Equal("Adams Clark", filter({f.chkFtown}))
        ' Each criterion goes into mFilter after a leading space, with LIKE and * wildcards around
        ' the typed text.
        Assert.Equal(" Town LIKE '*ich*'", f.mFilter)
        Assert.True(f.cmdUnfilter.Visible)
        f.txtFAgeFrom.Text = "30" : f.txtFAgeTo.Text = "45"
        ' Adams (36) and Brown (41) fall in 30 to 45; Clark (26) does not, and Smith has no birth
        ' date.
        Assert.Equal("Adams Brown", filter({f.chkFage}))
        f.cmbFRelHas.SelectedItem = "Mentee"
        Assert.Equal("Smith", filter({f.chkFhas}))
        f.cmbFStatus.SelectedValue = 1 : f.txtFName.Text = "a" : f.txtFskills.Text = "chess" : f.txtFPostcode.Text = "3121" : f.txtFAgeFrom.Text = "20"
        f.cmbFsex.SelectedItem = "F" : f.cmbFRelHasNot.SelectedItem = "Mentor"
        ' Worked through: status 1 removes Smith, Brown fails the name and town, and skills,
        ' postcode, ages 20 to 45, gender F and having no mentor all keep Adams and Clark.
        Assert.Equal("Adams Clark", filter({f.chkFstatus, f.chkFname, f.chkFtown, f.chkFSkills, f.chkFpostcode, f.chkFage, f.chkFgender, f.chkFhasNot}))
        ' Criteria join with " AND " in a fixed order; the age pair gives two terms, the upper
        ' bound still 45 from before.
        Assert.Equal(" Status=1 AND LastName LIKE '*a*' AND Town LIKE '*ich*' AND Skills LIKE '*chess*' AND Postcode ='3121' AND AGE >=20 AND Age <= 45" &
                     " AND Gender ='F' AND Mentor=0", f.mFilter)
        ' The same text is the list's DefaultView.RowFilter, which is what narrows the list.
        Assert.Equal(f.mFilter, CType(f.cmbContacts.DataSource, DataTable).DefaultView.RowFilter)
        Assert.Empty(Shown)

        f.txtFName.Text = "" : f.txtFTown.Text = "Ri;" : f.txtFPostcode.Text = "12" : f.txtFAgeFrom.Text = "x" : f.cmbFsex.SelectedItem = Nothing : f.cmbFRelHas.SelectedItem = Nothing
        ' Bad criteria are all reported in one message and the list stays as the last good filter
        ' left it.
        Assert.Equal("Adams Clark", filter({f.chkFname, f.chkFtown, f.chkFpostcode, f.chkFage, f.chkFgender, f.chkFhas}))
        Assert.Equal("Adams Clark", filter({}))
        Assert.Equal({"The filter criteria are invalid -" & vbCrLf & "You haven't entered a Name." & vbCrLf & "Naughty characters in Town." & vbCrLf &
                      "Invalid Postcode." & vbCrLf & "Ages not numeric." & vbCrLf & "You haven't selected a gender." & vbCrLf & "You haven't selected a 'Has' item." & vbCrLf,
                      "You haven't selected any filter criteria. Check the boxes next to the criteria you want to use."}, Shown)

        Click(f, f.tabBasics, f.cmdUnfilter)
        Assert.Equal({"Adams, Alice", "Brown, Bob", "Clark, Carol", "Smith, John"}, Names(f))
        ' Unfilter clears mFilter, hides its button and shows the first contact of the full list.
        Assert.Equal({"", "False", "Adams"}, {f.mFilter, CStr(f.cmdUnfilter.Visible), f.txtSurname.Text})
    End Sub

    <Fact>
    Public Sub CopyPostalAddressPutsItInTheStreetAddressThatSaveStores()
        Dim id As Integer = Contact(1, "Smith")
        Dim f As ContactForm = Form(1)
        Type(f.txtPostStreet1, "PO Box 12") : Type(f.txtPostTown, "Carlton") : Type(f.txtPostState, "VIC") : Type(f.txtPostPostCode, "3053")
        ' Street2 comes out empty because no second postal line was typed.
        Click(f, f.tabAddress, f.cmdPostSame)
        Assert.Equal({"PO Box 12", "", "Carlton", "VIC", "3053"}, {f.txtStreet1.Text, f.txtStreet2.Text, f.txtTown.Text, f.txtState.Text, f.txtPostCode.Text})
        Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        Assert.Equal("PO Box 12||Carlton|VIC|3053", Sql("SELECT Street1, Street2, Town, State, Postcode FROM tblContacts WHERE ID = " & id & ";"))
        ' Two new contacts in a row, each copied before its save.
        For Each last As String In {"Jones", "Lee"}
            ' Each pass makes a new contact and copies its address before saving, so the copy
            ' works on a new row and on a repeat.
            Click(f, f.tabBasics, f.cmdNew)
            Type(f.txtSurname, last) : Type(f.txtDateInitial, "3/1/2024")
            Type(f.txtPostStreet1, "PO Box 2") : Type(f.txtPostTown, "Hobart") : Type(f.txtPostState, "TAS") : Type(f.txtPostPostCode, "7000")
            Click(f, f.tabAddress, f.cmdPostSame)
            Answers.Enqueue("Yes")
            f.cmdSave.PerformClick()
            Assert.Equal("PO Box 2||Hobart|TAS|7000", Sql("SELECT Street1, Street2, Town, State, Postcode FROM tblContacts WHERE LastName = '" & last & "';"))
        Next
    End Sub

    <Fact>
    Public Sub RelationshipAddSavesAndListsItEditChangesTheChosenRowShowOpensItsContactAndDiaryItsEntries()
        Dim smith As Integer = Contact(1, "Smith", "John")
        Dim young As Integer = Contact(2, "Young", "Yolanda"), abbot As Integer = Contact(2, "Abbot", "Amy")
        Sql(String.Format("INSERT INTO tblRelationships (Type, IDparent, IDchild, Status) VALUES (1, {0}, {1}, 10);", smith, young))
        ' Abbot's form is opened on its relationships tab first, to check later that it shows the
        ' new relationship without reopening.
        Dim mentee As ContactForm = Form(2, abbot)
        mentee.TabControl1.SelectedTab = mentee.tabRelated
        Dim f As ContactForm = Form(1, smith)
        f.TabControl1.SelectedTab = f.tabRelated
        ' The add type is the one Contact gives mentees, so the dialog offers Abbot, first mentee
        ' by name, as the child.
        f.cmbAddType.SelectedValue = 2
        mDialog = Sub(d)
                      Dim r As frmRel = CType(d, frmRel)
                      mSeen.AddRange({r.Text, r.lblParentName.Text, r.cmbChild.Text})
                      ' The end date is cleared, so the relationship is stored with a NULL
                      ' EndDate.
                      Type(r.TextBox1, "5/1/2024") : Type(r.TextBox2, "") : Type(r.cmbStatus, 20) : Type(r.txtComment, "weekly")
                      ' OK double-clicked: the saved relationship is neither asked about nor saved again.
                      r.cmdOK.PerformClick()
                      ' The No answers a second save question if one comes; Clear drops it if not.
                      Answers.Enqueue("No") : r.cmdOK.PerformClick() : Answers.Clear()
                  End Sub
        ' This Yes answers the one save question of the add.
        Answers.Enqueue("Yes")
        f.cmdRelAdd.PerformClick()
        Assert.Equal({"New Relationship", "Smith, John", "Abbot, Amy"}, mSeen)
        Assert.Equal("1|20|weekly|Null", Sql("SELECT Type, Status, Comment, IFNULL(EndDate, 'Null') FROM tblRelationships WHERE IDchild = " & abbot & " AND IDparent = " & smith & ";"))
        Assert.Equal("1", Sql("SELECT COUNT(*) FROM tblDiary WHERE isLog = 1 AND CategoryID = 2 AND Text LIKE 'Added%IDchild=" & abbot & "%';"))
        Assert.Equal(2, f.grdRels.VisibleRowCount)
        ' Abbot's open form now lists the relationship too.
        Assert.Equal(1, mentee.grdRels.VisibleRowCount)

        ' The grid sorted by relationship ID: its first row is Young's, the table's first Abbot's.
        CType(CType(f.BindingContext(f.grdRels.DataSource, f.grdRels.DataMember), CurrencyManager).List, DataView).Sort = "ID"
        ' After the sort by ID, row 0 is the older relationship, Young's.
        f.grdRels.CurrentRowIndex = 0
        mDialog = Sub(d)
                      Dim r As frmRel = CType(d, frmRel)
                      mSeen.AddRange({r.Text, r.lblChildName.Text})
                      Type(r.cmbStatus, 1)
                      r.cmdOK.PerformClick()
                  End Sub
        Answers.Enqueue("Yes")
        f.cmdRelEdit.PerformClick()
        ' Skip(3) passes what the add's dialog read; the edit's title joins the relationship type
        ' and the child's name.
        Assert.Equal({"Mentor/Mentee - Young, Yolanda", "Young, Yolanda"}, mSeen.Skip(3))
        Assert.Equal("1", Sql("SELECT Status FROM tblRelationships WHERE IDchild = " & young & ";"))
        f.grdRels.CurrentRowIndex = 0
        f.cmdRelShow.PerformClick()
        ' Show opens the related contact's form, Young's, and makes it the active child.
        Assert.Equal(young, CType(main.ActiveMdiChild, ContactForm).mID)

        f.grdRels.CurrentRowIndex = 1
        ' The dialog's Diary button opens the diary filtered on this relationship, Smith and
        ' Abbot's.
        mDialog = Sub(d) CType(d, frmRel).cmdDiary.PerformClick()
        f.cmdRelEdit.PerformClick()
        Dim diary As frmDiary = main.MdiChildren.OfType(Of frmDiary).Single()
        Assert.Equal({"Relationships", "Mentor/Mentee", "Smith, John - Abbot, Amy"}, {diary.cmbFcategory.Text, diary.cmbFtype.Text, diary.cmbFname.Text})
        ' The two questions come from the add and the edit; the Diary path asked none.
        Assert.Equal({"Do you want to save your changes?", "Do you want to save your changes?"}, Shown)
        Assert.DoesNotContain("<exception", LogText())
    End Sub

    <Fact>
    Public Sub RelsValidateReportsAMissingChildDatesByStatusAndDatesOutOfRange()
        Dim f As ContactForm = Form(1, Contact(1, "Smith", "John"))
        ' Young gives the mentor a mentee to choose.
        Contact(2, "Young")
        f.TabControl1.SelectedTab = f.tabRelated
        ' Save asks, RelsValidate shows the faults and the user drops the new relationship.
        Dim attempt = Sub(childType As Integer, status As Integer, start As String, [end] As String)
                          f.cmbAddType.SelectedValue = childType
                          mDialog = Sub(d)
                                        Dim r As frmRel = CType(d, frmRel)
                                        Type(r.cmbStatus, status)
                                        ' An empty start or end leaves that box as the dialog
                                        ' filled it.
                                        If start <> "" Then Type(r.TextBox1, start)
                                        If [end] <> "" Then Type(r.TextBox2, [end])
                                        r.cmdOK.PerformClick()
                                    End Sub
                          ' Yes to the save question, OK to the fault report and No to re-edit,
                          ' which drops the new relationship.
                          For Each a As String In {"Yes", "OK", "No"}
                              Answers.Enqueue(a)
                          Next
                          f.cmdRelAdd.PerformClick()
                      End Sub
        ' No contact of type 3 exists, so no child is chosen, and status 80 needs both dates.
        attempt(3, 80, "", "")
        attempt(2, 20, "1/1/1980", "")
        ' At status 90 the end date 2101 is past the 2100 limit.
        attempt(2, 90, "1/1/2024", "1/1/2101")
        Assert.Equal({"Invalid data for Relationship:" & vbCrLf & "You must select a child." & vbCrLf & "You must enter a start date. " & vbCrLf & "You must enter an end date. " & vbCrLf,
                      "Invalid data for Relationship:" & vbCrLf & "The start date is less than 1990 or greater than 2100. " & vbCrLf,
                      "Invalid data for Relationship:" & vbCrLf & "The end date is less than 1990 or greater than 2100. " & vbCrLf},
                     Shown.Where(Function(t) t.StartsWith("Invalid")))
        ' None of the refused relationships was stored.
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM tblRelationships;"))
    End Sub

    <Fact>
    Public Sub NewTurnsOffAtTenContactsOfAType()
        For i As Integer = 1 To 9
            Contact(1, "Name" & i)
        Next
        Dim f As ContactForm = Form(1)
        Assert.True(f.cmdNew.Enabled)
        Click(f, f.tabBasics, f.cmdNew)
        Type(f.txtSurname, "Name10") : Type(f.txtDateInitial, "3/1/2024")
        Answers.Enqueue("Yes")
        f.cmdSave.PerformClick()
        Assert.Equal("10", Sql("SELECT COUNT(*) FROM tblContacts WHERE Type = 1;"))
        ' The tenth mentor turns New off on this form.
        Assert.False(f.cmdNew.Enabled)
        ' The limit counts per type: a mentee form, with no mentees stored, still offers New.
        Assert.True(Form(2).cmdNew.Enabled)
    End Sub

    <Fact>
    Public Sub CmbSearchChoosesTheItemOfTheIDAndLeavesTheChoiceOtherwise()
        ' A bare form hosts the combo so it has a binding context for its data source.
        Dim f As New Form
        Dim cmb As New ComboBox With {.DisplayMember = "Literal", .ValueMember = "ID"}
        f.Controls.Add(cmb)
        ' With no data source there is nothing to find.
        Assert.False(helpers.cmbSearch(cmb, 20))
        cmb.DataSource = gDSlookups.Tables("tblStatus")
        Assert.True(helpers.cmbSearch(cmb, 20))
        Assert.Equal("20", CStr(cmb.SelectedValue))
        ' An ID the table lacks, like 0 after it, returns False and leaves the earlier choice of
        ' 20.
        Assert.False(helpers.cmbSearch(cmb, 7))
        Assert.False(helpers.cmbSearch(cmb, 0))
        Assert.Equal("20", CStr(cmb.SelectedValue))
        f.Dispose()
    End Sub
End Class
