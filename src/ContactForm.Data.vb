' Loads, shows, edits, validates and saves contact records in a Windows Forms window, using three
' DataSets: mDSlist feeds the contact picker, mDS holds the one contact being edited and
' mDSlistRelsExt feeds the relations grid. ContactsShow fills the picker for a contact type and
' then calls ContactShow, which reloads mDS and the grid for the selected ID; the first load also
' binds the controls through ControlsBind. Each path that leaves the current contact first calls
' ContactsSave, which asks the user, runs ContactsValidate and saves through gContact. Code that
' changes bound controls sets the shared Loading flag so the selection handler ignores those
' changes, and each method restores the earlier value in its Finally block.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picker rows for the current type, replaced on every ContactsShow call; a filter is applied
    ''' through the DefaultView of its ContactsList table.
    ''' </summary>
    Private WithEvents mDSlist As DataSet
    Private WithEvents mDSlistRelsExt As DataSet
    ''' <summary>
    ''' Nothing until the first ContactShow; later loads clear and merge into the same DataSet, so
    ''' the bindings ControlsBind makes once keep pointing at the same tables.
    ''' </summary>
    Private WithEvents mDS As DataSet

    ''' <summary>
    ''' Returns True once the list and the current contact are shown; returns the default False when
    ''' the user keeps unsaved edits or an error is reported through msg.
    ''' </summary>
    Public Function ContactsShow(ByVal TypeID As Integer, ByVal TypeName As String, Optional ByVal ID As Long = 0, Optional ByVal FilterString As String = "") As Boolean

        ' Cursor and Loading are captured before anything else so the Finally block can restore
        ' them, even after the early Exit Function.
        Dim Curs As Cursor = Cursor.Current
        Dim LoadingBefore As Boolean = Loading
        Cursor.Current = Cursors.WaitCursor
        Loading = True
        Try
            Dim i As Integer
            ' If the user chooses to re-edit unsaved changes, the window is left showing the old
            ' list and contact.
            If Not ContactsSave() Then Exit Function
            Me.SuspendLayout()
            ' Client and All hide the add-relation controls; every other type enables them.
            Select Case TypeID
                Case enumContactTypes.Client, enumContactTypes.All
                    cmdRelAdd.Enabled = False
                    cmbAddType.Enabled = False
                    Label42.Visible = False
                Case Else
                    cmdRelAdd.Enabled = True
                    cmbAddType.Enabled = True
                    Label42.Visible = True
            End Select
            mType = TypeID
            mTypeName = TypeName
            Me.Text = TypeName

            mDSlist = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, TypeID, 0)
            ' When Check fails, a list of ten or more rows disables adding new contacts.
            If Not Check() And mDSlist.Tables("ContactsList").Rows.Count >= 10 Then cmdNew.Enabled = False
            If FilterString = "" Then
                cmdUnfilter.Visible = False
            Else
                mDSlist.Tables("ContactsList").DefaultView.RowFilter = FilterString
                cmdUnfilter.Visible = True
            End If
            mFilter = FilterString

            ' Binding the combo can raise SelectedValueChanged; Loading is True here, so the
            ' handler ignores it.
            cmbContacts.DataSource = mDSlist.Tables("ContactsList")

            ' Linear search for the requested ID; i ends one past the last index only when no row
            ' matched, which is how not found is detected. For example, with 5 items and no match,
            ' i becomes 5.
            If cmbContacts.Items.Count > 0 AndAlso ID > 0 Then
                For i = 0 To cmbContacts.Items.Count - 1
                    If cmbContacts.Items(i)("ID") = ID Then
                        cmbContacts.SelectedItem = cmbContacts.Items(i)
                        Exit For
                    End If
                Next
                If i > cmbContacts.Items.Count - 1 Then
                    MsgBox("Contact not found in this group.")
                End If
            End If
            ' Remembers the accepted selection so the selection handler can roll back to it when
            ' the user keeps unsaved edits.
            mListIndex = cmbContacts.SelectedIndex
            ContactShow("")

            Return True

        Catch ex As Exception
            ' The error is reported and the function falls through, returning False.
            msg("Error showing " & mTypeName, "ContactsShow", ex, ID, TypeID, 0)

        Finally
            Me.ResumeLayout()
            Loading = LoadingBefore
            Cursor.Current = Curs
        End Try

    End Function

    Private Sub cmbContacts_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContacts.SelectedValueChanged
        ' Static guard against re-entry, because setting SelectedIndex below raises this event
        ' again.
        Static SelectionChanging As Boolean

        ' If changing programmatically, ignore this routine
        If Loading Then Exit Sub

        If SelectionChanging Then Exit Sub
        SelectionChanging = True

        Try
            ' If saved ok then load this one else go back to old one
            If ContactsSave() Then
                mListIndex = cmbContacts.SelectedIndex
                ContactShow("")
            Else
                ' Putting the old selection back raises the event again, and the SelectionChanging
                ' guard swallows it.
                cmbContacts.SelectedIndex = mListIndex
            End If

        Catch ex As Exception
            msg("Error selecting " & mTypeName, "cmbContacts_SelectedValueChanged", ex, 0, 0, 0)
        End Try

        ' Reached after both success and a caught error, so the guard is always released.
        SelectionChanging = False
    End Sub

    ''' <summary>
    ''' After a successful save, the row state of the first Contacts row decides what is
    ''' redisplayed: Added reloads the list and reselects the picker's current value, Deleted
    ''' reloads the list with no selection, and anything else reloads just the current contact.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If ContactsSave() Then
            If mDS Is Nothing Then
                ContactShow("")
            Else
                If mDS.Tables("Contacts").Rows.Count = 0 Then
                    ContactShow("")
                ElseIf mDS.Tables("Contacts").Rows(0).RowState = DataRowState.Added Then
                    ContactsShow(mType, mTypeName, cmbContacts.SelectedValue, "")
                ElseIf mDS.Tables("Contacts").Rows(0).RowState = DataRowState.Deleted Then
                    ContactsShow(mType, mTypeName)
                Else
                    ContactShow("")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Discards edits by clearing the Contacts rows and reloading the selected contact; a new row
    ''' and an existing row take the same path.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            If mDS Is Nothing Then
                ContactShow("")
            ElseIf mDS.Tables("Contacts").Rows.Count = 0 Then
                ContactShow("")
            ElseIf mDS.Tables("Contacts").Rows(0).RowState = DataRowState.Added Then
                mDS.Tables("Contacts").Rows.Clear()
                ContactShow("")
            Else
                mDS.Tables("Contacts").Rows.Clear()
                ContactShow("")
            End If
        Catch ex As Exception
            msg("Error canceling contact edit:", "cmdCancel_Click", ex, 0, 0, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Builds an unsaved row in mDS for a new contact of the current type; it is stored only when a
    ''' later ContactsSave call is answered Yes and passes validation.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        ' paras(43) gives 44 slots indexed by enumContactCols; slots left as Nothing take the
        ' column default when the row is added.
        Dim paras(43) As Object
        Dim LoadingBefore As Boolean = Loading
        Dim ds As DataSet
        Dim Curs As Cursor = Cursor.Current
        Try
            If Not ContactsSave() Then Exit Sub
            ' ContactShow("New") loads ID 0, so the code below treats Rows(0) as the row it adds.
            If Not ContactShow("New") Then Exit Sub ' This also does mDS.clear
            Loading = True
            Me.SuspendLayout()
            Cursor.Current = Cursors.WaitCursor

            paras(enumContactCols.ID) = -1 ' So that it can be saved
            paras(enumContactCols.Type) = mType
            ' By the default the user can edit everthing, so
            paras(enumContactCols.Status) = enumStatus.Enquiry ' status
            ' And not referee files for new contacts
            paras(enumContactCols.mRefereesChecked) = 0
            paras(enumContactCols.mTrainingDone) = 0
            paras(enumContactCols.mPoliceCheckDone) = 0
            paras(enumContactCols.Privacy) = 0
            ' Must match one of cmbGender's items, because that combo binds SelectedItem to
            ' Gender.
            paras(enumContactCols.Gender) = "M"

            ' Fill missing fields
            With mDS.Tables("Contacts")
                .Rows.Add(paras)
                .Rows(0)("TypeLiteral") = ""
                .Rows(0)("StatusLiteral") = ""
                .Rows(0)("FullName") = "New " & mTypeName
            End With


        Catch ex As Exception
            msg("Error creating new " & mTypeName, "cmdNew_Click", ex, 0, 0, 0)

        Finally
            ds = Nothing
            Loading = LoadingBefore
            Cursor.Current = Curs
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' How = "New" loads ID 0 and hides the picker and relations panels. Any other value loads ID,
    ''' or the picker's selected value when ID is 0. Returns True on success and False when an error
    ''' is reported.
    ''' </summary>
    Private Function ContactShow(ByVal How As String, Optional ByVal ID As Long = 0) As Boolean
        Dim Done As Boolean = False
        Dim ds As DataSet
        Dim Curs As Cursor = Cursor.Current
        Dim LoadingBefore As Boolean = Loading
        Try

            Loading = True
            Me.SuspendLayout()
            Cursor.Current = Cursors.WaitCursor
            If How = "New" Then
                ID = 0
                panSelect.Visible = False
                panTabRels.Visible = False
            Else
                If ID = 0 Then
                    ID = cmbContacts.SelectedValue
                End If
                panSelect.Visible = True
                panTabRels.Visible = True
            End If
            ' mID stays 0 during loading and is set only on success, so a failed load leaves no
            ' current ID.
            mID = 0

            ' The first load creates the DataSets and binds controls; later loads reuse them so
            ' existing bindings stay attached.
            If mDS Is Nothing Then
                mDS = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, ID, mType, 0)
                mDSlistRelsExt = gRel.DatasetListExtGet(True, #1/1/1990#, #1/1/2090#, ID, 0, 0)
                ControlsBind(Me)
            Else
                ' Clearing before merging keeps the same bound DataTable object and stops the
                ' previous contact's row from staying beside the new one.
                mDS.Tables("Contacts").Clear()
                ds = gContact.DatasetGet(False, #1/1/1990#, #1/1/2090#, ID, mType, 0)
                mDS.Merge(ds)
                ' Mono's grid loses its current row for good when its list is cleared, and misses rows
                ' merged into an empty list, so it is unbound here and bound afresh below.
                grdRels.SetDataBinding(Nothing, "")
                mDSlistRelsExt.Tables("RelsListExt").Clear()
            End If

            If How = "New" Then
                Me.Text = "New " & mTypeName
            Else
                ' No row means the requested ID returned nothing, for example when the picker is
                ' empty.
                If mDS.Tables("Contacts").Rows.Count > 0 Then
                    Me.Text = mDS.Tables("Contacts").Rows(0).Item("TypeLiteral") & " - " & mDS.Tables("Contacts").Rows(0).Item("FullName")

                    ' Relations are fetched only when a contact row exists, so for New the grid
                    ' stays empty.
                    ds = gRel.DatasetListExtGet(False, #1/1/1990#, #1/1/2090#, ID, 0, 0)
                    mDSlistRelsExt.Merge(ds)

                    ' Privacy
                    If mDS.Tables("Contacts").Rows(0)("Privacy") > 0 Then
                        ' Any Privacy value above zero shows this warning on every load of the
                        ' contact.
                        MsgBox("This contact requires extreme privacy." & vbCrLf & _
                            "Do not disclose ANY information about this contact to anyone." & vbCrLf & _
                            "Do not admit that we HAVE any record of this contact." & vbCrLf & vbCrLf & _
                            "All information we hold is confidential. Use discretion when discussing personal information with anyone.", MsgBoxStyle.Critical, "Privacy")
                    End If
                Else
                    Me.Text = "No current " & mTypeName
                End If
            End If
            ' Rebinds the grid after the merge, matching the unbinding done above for reloads.
            grdRels.SetDataBinding(mDSlistRelsExt, "RelsListExt")
            mID = ID
            Return True

        Catch ex As Exception
            msg("Error showing the " & mTypeName, "ContactShow", ex, 0, 0, 0)

        Finally
            ds = Nothing
            Loading = LoadingBefore
            Cursor.Current = Curs
            Me.ResumeLayout()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the caller may move on (nothing to save, saved, or changes discarded) and
    ''' False when the user chooses to keep editing after a failed save.
    ''' </summary>
    Private Function ContactsSave() As Boolean
        ' Re-entry guard: Focus, EndCurrentEdit and the list reload below can raise events that
        ' call back here, and nested calls return True at once.
        Static Saving As Boolean
        Dim RowCount As Integer

        ' Only save when needed
        ' mDS is Nothing when not yet loaded
        If Saving Then Return True
        If mDS Is Nothing Then Return True

        Dim Curs As Cursor = Cursor.Current
        Dim dst As DataSet
        Dim ListChanged As Boolean = False
        Dim Save As Boolean = True
        Try
            ' A failed read is swallowed and leaves RowCount at 0.
            RowCount = mDSlist.Tables("ContactsList").Rows.Count
        Catch
        End Try
        ' When Check fails and the list holds more than ten rows, the method returns True without
        ' asking or saving, so any edits stay pending in mDS.
        If Not Check() And RowCount > 10 Then Return True

        Dim LoadingBefore As Boolean = Loading
        Loading = True
        Saving = True
        Dim MsgRes As MsgBoxResult

        Try
            ' The next line stops "Current row cannot be changed" error
            ' But also triggers events at very wrong time
            cmdSave.Focus()

            ' Pushes the value still being typed in a bound control into the row, so that
            ' HasChanges sees it.
            BindingContext(mDS.Tables("Contacts")).EndCurrentEdit()

            If mDS.HasChanges Then
                MsgRes = MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNo)
                If MsgRes = MsgBoxResult.Yes Then
                    If ContactsValidate() Then
                        Cursor.Current = Cursors.WaitCursor
                        Dim dr As DataRow
                        ' Only Added or Deleted rows change the picker's contents, so only they
                        ' cause the list to be reloaded after saving.
                        For Each dr In mDS.Tables(0).Rows
                            If dr.RowState = DataRowState.Added Or dr.RowState = DataRowState.Deleted Then
                                ListChanged = True
                            End If
                        Next

                        ' Only the changed rows are sent; AcceptChanges then marks mDS unchanged,
                        ' so the next HasChanges check is False.
                        dst = mDS.GetChanges
                        If gContact.DatasetSave(dst) Then
                            mDS.AcceptChanges()
                        Else
                            Save = False
                        End If
                    Else
                        Save = False
                    End If
                Else
                    ' Answering No discards every pending edit in mDS.
                    mDS.RejectChanges()
                End If
            End If
        Catch ex As Exception
            Save = False
            msg("Error saving " & mTypeName, "ContactSave", ex, 0, 0, 0)

        Finally
            dst = Nothing
            Cursor.Current = Curs
            Loading = LoadingBefore
            ' A failed validation, a failed save or an error ends here. Yes keeps the edits and
            ' returns False so the caller stays on this contact; No rejects them and returns True.
            If Not Save Then
                MsgRes = MsgBox("Do you want to re-edit your changes? Click No to cancel your changes and continue?", MsgBoxStyle.YesNo)
                If MsgRes = MsgBoxResult.Yes Then
                    ContactsSave = False
                Else
                    Try
                        mDS.RejectChanges()
                    Catch
                    End Try
                    ContactsSave = True
                End If
            Else
                ContactsSave = True
                If ListChanged Then
                    ' Saving is still True here, so the ContactsSave call inside ContactsShow
                    ' returns True at once and the user is not asked again.
                    ContactsShow(mType, mTypeName, 0, mFilter)
                End If
            End If
            Saving = False
        End Try
    End Function

    ''' <summary>
    ''' Checks every added or modified row in the first table of mDS and gathers the messages into
    ''' one box; returns False when any check fails or an error occurs.
    ''' </summary>
    Private Function ContactsValidate() As Boolean

        Dim ParentDescription As String = ""

        Dim Done As Boolean = True
        Dim Curs As Cursor = Cursor.Current
        Dim LoadingBefore As Boolean = Loading

        If mDS Is Nothing Then Return True

        Loading = True
        Try
            Dim i As Integer
            Dim val As String
            Dim col As String

            Dim r As DataRow
            Dim msg As String = ""
            Dim email As String
            For Each r In mDS.Tables(0).Rows
                If r.RowState = DataRowState.Added Or r.RowState = DataRowState.Modified Then

                    ParentDescription = "Contact"

                    ' Check for naughty characters
                    For i = 0 To mDS.Tables(0).Columns.Count - 4 ' skip the last 3 fields
                        ' Stops three columns before the end; for example, with 20 columns i runs
                        ' from 0 to 16.
                        col = mDS.Tables(0).Columns(i).ColumnName
                        ' Only non-null string values are searched for the NaughtyChars
                        ' characters; other types are passed over.
                        If Not TypeOf r(i) Is DBNull Then
                            If TypeOf r(i) Is String Then
                                val = r(i)
                                If val.IndexOfAny(NaughtyChars) > -1 Then
                                    msg += "Naughty characters (>,<,"",',%,&,;) in " & col & vbCrLf
                                End If
                            End If
                        End If
                    Next i

                    ' Check for empty fields
                    If TypeOf r(enumContactCols.LastName) Is DBNull Then
                        msg += "You must enter a name." & vbCrLf
                    ElseIf r(enumContactCols.LastName) = "" Then
                        msg += "You must enter a name." & vbCrLf
                    Else
                        ' The last name becomes the title of the error box; otherwise it stays
                        ' "Contact".
                        ParentDescription = r(enumContactCols.LastName)
                    End If
                    ' Check email formatting
                    If Not TypeOf r(enumContactCols.Email) Is DBNull Then
                        email = r(enumContactCols.Email)
                        If email <> "" Then
                            ' Requires an @ after at least one character: "a@b" passes with index
                            ' 1, while "@b" (index 0) and "ab" (index -1) fail. No other format
                            ' check is made.
                            If email.IndexOf("@") < 1 Then
                                msg += "Invalid email address." & vbCrLf
                            End If
                        End If
                    End If

                    ' Check dates for empty and format
                    If TypeOf r(enumContactCols.EnquiryDate) Is DBNull Then
                        ' The Initial Contact date is always required, and all dates must lie
                        ' between 1990 and 2100.
                        msg += "You must enter an Initial Contact date for all contacts. " & vbCrLf
                    ElseIf r(enumContactCols.EnquiryDate) < #1/1/1990# Or r(enumContactCols.EnquiryDate) > #1/1/2100# Then
                        msg += "The Initial Contact date is less than 1990 or greater than 2100. " & vbCrLf
                    End If
                    ' Each status from Pending upward also needs the dates of the earlier stages,
                    ' relying on the enum's numeric order: Pending needs Applied, Current adds
                    ' Accepted and Finished adds Deregistered.
                    If r(enumContactCols.Status) >= enumStatus.Pending Then
                        If TypeOf r(enumContactCols.AppliedDate) Is DBNull Then
                            msg += "You must enter an Applied date. " & vbCrLf
                        ElseIf r(enumContactCols.AppliedDate) < #1/1/1990# Or r(enumContactCols.AppliedDate) > #1/1/2100# Then
                            msg += "The Applied date is less than 1990 or greater than 2100. " & vbCrLf
                        End If
                    End If
                    If r(enumContactCols.Status) >= enumStatus.Current Then
                        If TypeOf r(enumContactCols.AcceptedDate) Is DBNull Then
                            msg += "You must enter an Accepted date. " & vbCrLf
                        ElseIf r(enumContactCols.AcceptedDate) < #1/1/1990# Or r(enumContactCols.AcceptedDate) > #1/1/2100# Then
                            msg += "The Accepted date is less than 1990 or greater than 2100. " & vbCrLf
                        End If
                    End If
                    If r(enumContactCols.Status) >= enumStatus.Finished Then
                        If TypeOf r(enumContactCols.DeregisteredDate) Is DBNull Then
                            msg += "You must enter an Finished date. " & vbCrLf
                        ElseIf r(enumContactCols.DeregisteredDate) < #1/1/1990# Or r(enumContactCols.DeregisteredDate) > #1/1/2100# Then
                            msg += "The Finished date is less than 1990 or greater than 2100. " & vbCrLf
                        End If
                    End If
                    ' Check status 
                    If TypeOf r(enumContactCols.Status) Is DBNull Then
                        msg += "You must select a status. " & vbCrLf
                    ElseIf r(enumContactCols.Status) < enumStatus.Enquiry Or r(enumContactCols.Status) > enumStatus.Rejected Then
                        msg += "Invalid Status. " & vbCrLf
                    End If
                    ' Check contact type
                    If TypeOf r(enumContactCols.Type) Is DBNull Then
                        msg += "You must select a type for the contact. " & vbCrLf
                    ElseIf r(enumContactCols.Type) < 1 Then
                        msg += "Invalid contact type. " & vbCrLf
                    ElseIf r(enumContactCols.Type) = enumContactTypes.Mentor Then
                        If r(enumContactCols.Status) = enumStatus.Current Then
                            ' A mentor set to Current needs the referee, training and police checks done.
                            If Not (CBool(r(enumContactCols.mRefereesChecked)) And CBool(r(enumContactCols.mTrainingDone)) And CBool(r(enumContactCols.mPoliceCheckDone))) Then
                                msg += "The referee checks etc have not been done. " & vbCrLf
                            End If
                        End If
                    End If
                    ' Combined errors
                    If msg <> "" Then
                        ' Done only ever turns False, so one failing row makes the whole result
                        ' False.
                        Done = False
                        MsgBox("Invalid data for " & ParentDescription & ":" & vbCrLf & msg)
                    End If

                End If
            Next
            Return Done

        Catch ex As Exception
            Done = False
            msg("Error validating " & mTypeName, "ContactsValidate", ex, 0, 0, 0)

        Finally
            Cursor.Current = Curs
            Loading = LoadingBefore
        End Try
    End Function

    ''' <summary>
    ''' Walks the control tree under ParentControl. Named combos and the grid are bound specially,
    ''' and any control whose Tag holds a column name is bound to that column of Contacts; untagged
    ''' controls are searched recursively.
    ''' </summary>
    Private Function ControlsBind(ByRef ParentControl As Control) As Boolean
        ' Bind controls recursively for all controls in AnyForm

        Dim c As Control

        Try

            If ParentControl Is Me Then
                ' Attached only on the top-level call, so recursion adds no duplicate handlers.
                AddHandler mDS.Tables("Contacts").ColumnChanging, AddressOf Column_Changing
            End If

            For Each c In ParentControl.Controls

                If c.Name = "cmbGender" Then
                    ' Binds SelectedItem, so stored Gender values must equal the combo's item
                    ' strings, such as the "M" set for new contacts.
                    cmbGender.DataBindings.Add("SelectedItem", mDS.Tables("Contacts"), "Gender")

                ElseIf c.Name = "cmbStatus" Then
                    cmbStatus.DataSource = mDS.Tables("tblStatus")
                    ' tblStatus supplies the list, and the contact's Status column drives the
                    ' selected value.
                    cmbStatus.DataBindings.Add("SelectedValue", mDS.Tables("Contacts"), "Status")

                ElseIf c.Name = "cmbFStatus" Then
                    ' A list of its own, so the filter's choice does not move the contact's status.
                    cmbFStatus.DataSource = mDS.Tables("tblStatus").Copy()

                ElseIf c.Name = "cmbAddType" Then
                    ' List only; the chosen type is not bound to the contact row.
                    cmbAddType.DataSource = mDS.Tables("tblContactTypes")

                ElseIf c.Name = "grdRels" Then
                    grdRels.SetDataBinding(mDSlistRelsExt, "RelsListExt")

                Else

                    ' ************************
                    ' Bind predefined controls
                    '

                    If c.Tag <> "" Then

                        ' Tag names the Contacts column; a CheckBox binds Checked and every other
                        ' control binds Text.
                        If TypeOf c Is CheckBox Then
                            c.DataBindings.Add("Checked", mDS.Tables("Contacts"), c.Tag)
                        Else
                            c.DataBindings.Add("Text", mDS.Tables("Contacts"), c.Tag)
                            ' Controls whose name contains "Date" get DateFormatter; Item(0) is
                            ' the binding just added, since each control gets exactly one binding
                            ' here.
                            If c.Name Like "*Date*" Then
                                AddHandler c.DataBindings.Item(0).Format, AddressOf DateFormatter
                            End If
                        End If
                        ' Parser runs each time a bound control's text is written back to the row.
                        AddHandler c.DataBindings(0).Parse, AddressOf Parser

                    Else
                        ' ***********************************
                        ' Recurse until some control has done the data binding
                        '
                        ControlsBind(c)
                    End If

                End If
            Next

        Catch ex As Exception
            msg("Error binding contact data:", "ControlBind", ex, 0, 0, 0)

        End Try
    End Function

    ''' <summary>
    ''' Handles the Parse event of every tag-bound control before the text is converted to the
    ''' column's type.
    ''' </summary>
    Private Sub Parser(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        Try
            ' An empty box stays Null (Mono's binding would turn "" into the date 1/1/0001).
            If IsDBNull(cevent.Value) OrElse CStr(cevent.Value) = "" Then cevent.Value = DBNull.Value : Exit Sub
            ' Otherwise only warns the user. The value and the conversion are left unchanged.
            If cevent.DesiredType Is GetType(Integer) Then
                If Not IsNumeric(cevent.Value) Then
                    MsgBox("Should be a number")
                    Exit Sub
                End If
            ElseIf cevent.DesiredType Is GetType(DateTime) Then
                If Not IsDate(cevent.Value) Then
                    MsgBox("Invalid date")
                End If
            End If
        Catch ex As Exception
            msg("Error parsing edited data", "Parser", ex, 0, 0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a number from gLicencee, gCopyright, gVerMajor and gLicencee again by adding each
    ''' character code times its 1-based position. It stores the number in gIDderived and returns
    ''' True only when it equals gID, otherwise the default False. For example, "AB" totals 65*1 +
    ''' 66*2 = 197.
    ''' </summary>
    Private Function Check() As Boolean
        Dim i As Integer
        Dim Source As String = ""
        Source = gLicencee & gCopyright & gVerMajor & gLicencee
        Dim Total As Integer
        For i = 0 To Source.Length - 1
            Total = Total + Asc(Source.Chars(i)) * (i + 1)
        Next
        gIDderived = Total.ToString()
        If gIDderived = gID Then Return True
    End Function

    ''' <summary>
    ''' ControlsBind attaches this to ColumnChanging; the body is empty, so column changes pass
    ''' through unaltered.
    ''' </summary>
    Private Shared Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)

    End Sub
End Class
