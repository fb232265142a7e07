' Shows one relationship between a parent contact and a child contact, either loaded by ID for
' viewing or created as a new pending row, and saves it back through gRel. RelsShow is the entry
' point: it first runs RelsSave on whatever is already loaded, stores the parent, then hands off
' to RelShow for an existing relationship or to RelShowNew, which itself calls RelShow("New")
' before adding the row. Controls are bound once, on the first load, to the Rels table in mDSrel
' and the contact list in mDSListChildren, and later loads only refill those tables so the
' bindings stay attached. RelsSave is the one save path, used before loading another relationship
' and by the OK button, and a False result from it means the user chose to keep editing. The
' Loading flag and cursor are saved and restored around each load, save and validation, so nested
' calls hand back the caller's state.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class frmRel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Data Element Declarations "
    ''' <summary>
    ''' Contact list that feeds the child combo and the child type label; filled first with a broad
    ''' list, then refilled for the chosen child type when a new relationship is started.
    ''' </summary>
    Private WithEvents mDSListChildren As DataSet
    Private WithEvents mDSlistRelsExt As DataSet
    ''' <summary>
    ''' Holds the Rels table (one row in use), plus the tblRelTypes and tblStatus tables that the
    ''' combos read their lists from.
    ''' </summary>
    Private WithEvents mDSrel As DataSet 'Single Member
    ''' <summary>
    ''' Set to True while loading or saving and restored to its previous value afterwards rather
    ''' than to False, so an inner call does not clear an outer call's setting.
    ''' </summary>
    Private Loading As Boolean = False
    Private mRelTypeID As Integer
    ''' <summary>
    ''' Current relationship ID, 0 for a new unsaved one; used by the diary button and as the
    ''' default ID when logging errors.
    ''' </summary>
    Private mRelID As Long
    Private mParentTypeID As Integer
    Private mParentID As Long
    ''' <summary>
    ''' Contacts form returned by ContactsFormShow when starting a new relationship; refreshed after
    ''' a successful OK so it shows the new link.
    ''' </summary>
    Private mF As ContactForm
#End Region

#Region " Data Operations "
#Region " Input "
    ''' <summary>
    ''' Returns True only when the load got through; it returns False when RelsSave reports the user
    ''' wants to keep editing (nothing new is loaded and the previous relationship stays on screen)
    ''' or when an exception is logged.
    ''' </summary>
    Public Function RelsShow(ByVal ContactTypeName As String, _
                            ByVal ContactTypeID As Integer, _
                            ByVal ContactName As String, _
                            ByVal ContactID As Long, _
                            ByVal How As String, _
                            ByVal ChildID As Long, _
                            ByVal ChildTypeID As Integer, _
                            ByVal RelID As Long, _
                    Optional ByVal FilterString As String = "") As Boolean
        Dim oldCursor As Cursor = Cursor.Current
        Dim oldLoading As Boolean = Loading
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Loading = True
        Try
            ' Pending edits to the currently shown relationship must be settled before the tables
            ' are cleared and refilled, or they would be lost.
            If RelsSave() = False Then Exit Function
            Me.SuspendLayout()

            ' Set the parent details
            Me.lblParentName.Text = ContactName
            Me.lblParentType.Text = ContactTypeName
            mParentID = ContactID
            mParentTypeID = ContactTypeID

            ' Any value other than "New" is passed through to RelShow as an existing relationship,
            ' which needs a RelID of at least 1.
            If How = "New" Then
                ' New relationship - supply child ID if it is known
                RelShowNew(ChildID, ChildTypeID)
            Else
                RelShow(How, RelID)
            End If
            RelsShow = True

        Catch ex As Exception
            msg("Error showing relationship:", "RelsShow", ex)
        Finally
            Me.ResumeLayout()
            Loading = oldLoading
            System.Windows.Forms.Cursor.Current = oldCursor
        End Try
    End Function
#End Region

#Region " Output "
    ''' <summary>
    ''' If RelsSave returns False the user chose to re-edit, so the form stays open and DialogResult
    ''' is left unset.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            If RelsSave() = False Then Exit Sub
            ' mF is only set by RelShowNew, so only a form started as a new relationship refreshes
            ' the contacts form.
            If mF Is Nothing = False Then
                mF.relsRefresh()
            End If
            Me.DialogResult = DialogResult.Yes

        Catch ex As Exception
            msg("Error saving relationship:", "cmdOK_Click", ex)
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Edits are not rejected here; if RelsShow is later called on this instance, RelsSave will
        ' still find them and ask whether to save.
        DialogResult = DialogResult.No
    End Sub
    Private Sub cmdDiary_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles cmdDiary.Click
        Dim f As New frmDiary()
        f.MdiParent = gMainForm
        f.Show()
        ' Filters diary entries on this relationship's ID and type; for a new unsaved relationship
        ' both are 0.
        f.Filter("", #1/1/1990#, Today.AddDays(30), mRelID, mRelTypeID, 1, 0, enumDiaryCategories.Rels, enumDiaryDSOptions.DiaryEntries)
        f = Nothing
    End Sub
#End Region

#Region " Local "
    ''' <summary>
    ''' Loads the single relationship row for ID into mDSrel and sets the title and
    ''' mRelID/mRelTypeID; with How = "New" it loads with ID 0 and leaves adding the row to
    ''' RelShowNew.
    ''' </summary>
    Private Function RelShow(ByVal How As String, _
                    Optional ByVal ID As Long = 0) As Boolean
        Dim Success As Boolean = False
        Dim oldCursor As Cursor = Cursor.Current
        Dim oldLoading As Boolean = Loading
        Dim dsTemp As DataSet
        Try
            Loading = True
            Me.SuspendLayout()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If How = "New" Then
                ' New relationship
                ID = 0
                ' The editable group and the static group swap between the top positions 48 and
                ' 148, so whichever one is visible sits at the top.
                grpRel.Top = 48
                grpRel.Visible = True
                grpRelStatic.Top = 148
                grpRelStatic.Visible = False
            Else
                ' Must exist - get fields from database
                grpRel.Top = 148
                grpRel.Visible = False
                grpRelStatic.Top = 48
                grpRelStatic.Visible = True
                ' Thrown inside the Try, so a missing ID is logged through msg and the function
                ' returns False.
                If ID < 1 Then Throw New Exception("No relationship ID supplied")
            End If

            ' Cleared before loading so that, if the load fails, msg logs against ID 0 rather than
            ' the previous relationship.
            mRelID = 0
            mRelTypeID = Nothing

            ' Only the first load passes True and calls ControlsBind; that result must contain
            ' tblRelTypes and tblStatus because the combos take their lists from them.
            If mDSrel Is Nothing Then
                mDSrel = gRel.DatasetGet(True, #1/1/1990#, #1/1/2090#, ID, 0, 0)
                mDSListChildren = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, 0, 99)
                ' Bindings are added only once: binding the same control property a second time
                ' would add a duplicate binding, which WinForms rejects.
                ControlsBind(Me)
            Else
                ' Later loads clear and merge into the same tables instead of replacing the
                ' DataSet, so the existing bindings keep pointing at live tables.
                mDSrel.Tables("Rels").Clear()
                dsTemp = gRel.DatasetGet(False, #1/1/1990#, #1/1/2090#, ID, 0, 0)
                mDSrel.Merge(dsTemp)
            End If
            If How <> "New" Then
                If mDSrel.Tables("Rels").Rows.Count > 0 Then
                    Me.Text = mDSrel.Tables("Rels").Rows(0).Item("TypeLiteral") & " - " & mDSrel.Tables("Rels").Rows(0).Item("ChildName")
                    ' The relationship type is kept for the diary filter and for error logging.
                    mRelTypeID = mDSrel.Tables("Rels").Rows(0).Item(enumRelCols.Type)
                Else
                    Me.Text = "No Relationship found"
                End If
            End If
            ' Set after the load so mRelID only changes once the relationship has been read; for
            ' "New" it becomes 0.
            mRelID = ID
            RelShow = True

        Catch ex As Exception
            msg("Error showing the relationship:", "relShow", ex)
        Finally
            dsTemp = Nothing
            Loading = oldLoading
            System.Windows.Forms.Cursor.Current = oldCursor
            Me.ResumeLayout()
        End Try

    End Function
    ''' <summary>
    ''' Builds a new relationship: resets the form through RelShow("New"), lets the user pick a
    ''' child contact when ChildID is 0, reloads current contacts of ChildTypeID into the child
    ''' list, then adds an unsaved row linked to mParentID.
    ''' </summary>
    Private Function RelShowNew(ByVal ChildID As Long, _
                                ByVal ChildTypeID As Integer) As Boolean
        Dim dsTemp As DataSet, oldLoading As Boolean = Loading, oldCursor As Cursor = Cursor.Current
        Try
            ' RelShow also restores Loading and the cursor on exit, which is why they are set
            ' again below.
            If RelShow("New") = False Then Exit Function
            ' Set the New Relationship fields
            Loading = True
            Me.SuspendLayout()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Me.Text = "New Relationship"

            ' If we don't know the contact then Show the contacts Form
            mF = ContactsFormShow(gMainForm, ChildTypeID, ChildID)
            ' Example: called with ChildID 0, if the contacts form comes back with mID 57, the new
            ' row is linked to contact 57, provided 57 is in the reloaded list.
            If ChildID = 0 And mF Is Nothing = False Then
                ChildID = mF.mID
            End If

            ' Pick up the list of possible children
            mDSListChildren.Tables("ContactsList").Clear()
            ' Only contacts of the child's type with status Current are offered, replacing the
            ' broad list loaded on first show.
            dsTemp = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, ChildTypeID, enumStatus.Current)
            mDSListChildren.Merge(dsTemp)

            ' Check that the ChildID is in the list - if not then leave the child empty.
            If mDSListChildren.Tables("ContactsList").Rows.Find(ChildID) Is Nothing Then ChildID = Nothing
            ' New row will always get ID -1, type 1 and status Pending
            Dim NewRow(11) As Object
            ' The -1 ID marks a row not yet saved. Slots left unset take the column default.
            NewRow(enumRelCols.ID) = -1
            NewRow(enumRelCols.Type) = 1
            NewRow(enumRelCols.IDparent) = mParentID
            ' A child that is not in the list was reset to 0 above, so IDchild stays empty and
            ' RelsValidate will ask the user to select a child.
            If ChildID > 0 Then
                NewRow(enumRelCols.IDchild) = ChildID
            End If
            NewRow(enumRelCols.Status) = enumStatus.Pending
            ' The added row counts as a change, so any later RelsSave, even with no edits, asks
            ' whether to save it.
            mDSrel.Tables("Rels").Rows.Add(NewRow)
            RelShowNew = True

        Catch ex As Exception
            msg("Error showing the new relationship:", "RelShowNew", ex)
        Finally
            dsTemp = Nothing
            Loading = oldLoading
            System.Windows.Forms.Cursor.Current = oldCursor
            Me.ResumeLayout()
        End Try
    End Function
    ''' <summary>
    ''' Returns True when it is fine to move on (saved, nothing to save, changes discarded, or
    ''' already running) and False only when the user asks to re-edit after a failed validation or
    ''' save.
    ''' </summary>
    Private Function RelsSave() As Boolean
        ' A Static local in an instance method is kept per form instance; while set, a re-entrant
        ' call returns True at once instead of prompting again.
        Static Busy As Boolean
        Dim oldCursor As Cursor = Cursor.Current
        Dim Success As Boolean = False
        Dim oldLoading As Boolean = Loading
        Dim dsTemp As DataSet, mResponse As Integer
        Dim ReEditOK As Boolean 'False if the user wants to start over again

        ' Avoid save loop
        If Busy = True Then RelsSave = True : Exit Function
        ' Nothing has been loaded yet, so there is nothing to save.
        If mDSrel Is Nothing = True Then RelsSave = True : Exit Function

        Loading = True
        Busy = True
        ReEditOK = True
        Try
            'Force the end edit on the BindingManager
            Me.cmdOK.Focus()
            ' Moving focus to the OK button makes the edited control push its value, and
            ' EndCurrentEdit then commits the row's pending edit so HasChanges can see it.
            BindingContext.Item(mDSrel.Tables("Rels")).EndCurrentEdit()

            'set up the actions based on changes in the dataset    
            If mDSrel.HasChanges() Then
                'The dataset has something new so either Add, Update or Delete
                mResponse = MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNo)
                ' Answering No discards every pending change, including an unsaved new row, and
                ' the function still returns True.
                If mResponse = MsgBoxResult.Yes Then
                    If RelsValidate() Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        dsTemp = mDSrel.GetChanges
                        ' A save counts as failed only when DatasetSave returns Nothing. That
                        ' sends the user to the re-edit prompt below. A good save is accepted
                        ' here, so it is neither asked nor sent again.
                        If gRel.DatasetSave(dsTemp) Is Nothing Then
                            ReEditOK = False
                        Else
                            mDSrel.AcceptChanges()
                        End If
                    Else
                        ReEditOK = False
                    End If
                Else
                    ' Returns the DataSet to its last accepted state, which removes an added row
                    ' that was never saved.
                    mDSrel.RejectChanges()
                End If
            End If

        Catch ex As Exception
            ReEditOK = False
            msg("Error saving relationship " & mRelID, "RelsSave", ex)
        Finally
            dsTemp = Nothing
            System.Windows.Forms.Cursor.Current = oldCursor
            Loading = oldLoading
            ' Reached after a failed validation, a failed save or an exception; the answer decides
            ' both the return value and whether edits are kept.
            If ReEditOK = False Then
                mResponse = MsgBox("Do you want to re-edit your changes? Click No to cancel your changes and continue?", MsgBoxStyle.YesNo)
                If mResponse = MsgBoxResult.Yes Then
                    ' They want to try again
                    RelsSave = False
                Else
                    ' They don't want to try again - reject the changes to save fiddling with them later
                    Try
                        mDSrel.RejectChanges()
                    Catch
                    End Try
                    ' RejectChanges is wrapped so a failure there cannot stop the True result from
                    ' being returned.
                    RelsSave = True
                End If
            Else
                ' We didn't want to reedit or no problem with the edit process
                RelsSave = True
            End If
            ' Cleared in Finally so an exception does not leave later saves short-circuited.
            Busy = False
        End Try
    End Function
    ''' <summary>
    ''' Checks every added or modified row of the first table in mDSrel, shows the collected
    ''' messages in a message box and returns False if any were found; an exception is logged and
    ''' also yields False, since the return value is never set on that path.
    ''' </summary>
    Private Function RelsValidate() As Boolean
        Dim fieldName As String = ""
        Dim oldCursor As Cursor = Cursor.Current
        Dim oldLoading As Boolean = Loading
        Dim Valid As Boolean = True
        Dim drow As DataRow
        Dim message1 As String
        Dim messages As String
        ' No data loaded means nothing to check.
        If mDSrel Is Nothing = True Then Return True
        Try
            Loading = True
            message1 = ""
            messages = ""
            ' Deleted and unchanged rows are skipped, so only rows that would be sent to the
            ' database are checked.
            For Each drow In mDSrel.Tables(0).Rows
                If drow.RowState = DataRowState.Added Or _
                    (drow.RowState = DataRowState.Modified) Then
                    fieldName = "Relationship"
                    If TypeOf (drow.Item(enumRelCols.Status)) Is DBNull Then
                        message1 &= "You must select a status. " & vbNewLine
                    ElseIf drow.Item(enumRelCols.Status) < enumStatus.Enquiry Or drow.Item(enumRelCols.Status) > enumStatus.Rejected Then
                        message1 &= "Invalid Status. " & vbNewLine
                    End If
                    If TypeOf (drow.Item(enumRelCols.Type)) Is DBNull Then
                        message1 &= "You must select a type." & vbNewLine
                    ElseIf drow.Item(enumRelCols.Type) < 1 Then
                        message1 &= "Invalid type." & vbNewLine
                    End If
                    If TypeOf (drow.Item(enumRelCols.IDparent)) Is DBNull Then
                        message1 &= "You must select a parent." & vbNewLine
                    ElseIf drow.Item(enumRelCols.IDparent) < 1 Then
                        message1 &= "You must select a parent." & vbNewLine
                    End If
                    If TypeOf (drow.Item(enumRelCols.IDchild)) Is DBNull Then
                        message1 &= "You must select a child." & vbNewLine
                    ElseIf drow.Item(enumRelCols.IDchild) < 1 Then
                        message1 &= "You must select a child." & vbNewLine
                    End If

                    ' Check the dates if the status is Closed or Current or Cancelled
                    If drow.Item(enumRelCols.Status) >= enumStatus.Current Then
                        ' Statuses at or above enumStatus.Current need a start date between 1990
                        ' and 2100; statuses at or above enumStatus.Finished also need an end date
                        ' in the same range.
                        If TypeOf (drow.Item(enumRelCols.dateStart)) Is DBNull Then
                            message1 &= "You must enter a start date. " & vbNewLine
                        ElseIf drow.Item(enumRelCols.dateStart) < #1/1/1990# Or drow.Item(enumRelCols.dateStart) > #1/1/2100# Then
                            message1 &= "The start date is less than 1990 or greater than 2100. " & vbNewLine
                        End If
                    End If
                    If drow.Item(enumRelCols.Status) >= enumStatus.Finished Then
                        If TypeOf (drow.Item(enumRelCols.dateEnd)) Is DBNull Then
                            message1 &= "You must enter an end date. " & vbNewLine
                        ElseIf drow.Item(enumRelCols.dateEnd) < #1/1/1990# Or drow.Item(enumRelCols.dateEnd) > #1/1/2100# Then
                            message1 &= "The end date is less than 1990 or greater than 2100. " & vbNewLine
                        End If
                    End If
                    ' All problems for a row are shown in one message box rather than one box per
                    ' field.
                    If message1 <> "" Then
                        MsgBox("Invalid data for " & fieldName & ":" & vbNewLine & message1)
                        Valid = False
                    End If
                End If
            Next
            Return Valid

        Catch ex As System.Exception
            Valid = False
            msg("Error validating relationship ", "RelsValidate", ex)
        Finally
            Cursor.Current = oldCursor
            Loading = oldLoading
        End Try
    End Function
#End Region

#End Region

#Region " Helper functions "
    ''' <summary>
    ''' Walks the control tree recursively: the three named combos and the child type label get
    ''' fixed bindings, and any other control whose Tag holds a column name is bound to that column
    ''' of the Rels table.
    ''' </summary>
    Private Function ControlsBind(ByRef ParentControl As System.Windows.Forms.Control) As Boolean
        Dim thisControl As System.Windows.Forms.Control
        Try
            For Each thisControl In ParentControl.Controls
                If thisControl.Name = "cmbRelType" Then
                    cmbRelType.DataSource = mDSrel.Tables("tblRelTypes")
                    cmbRelType.DataBindings.Add("SelectedValue", mDSrel.Tables("Rels"), "Type")
                ElseIf thisControl.Name = "cmbStatus" Then
                    cmbStatus.DataSource = mDSrel.Tables("tblStatus")
                    cmbStatus.DataBindings.Add("SelectedValue", mDSrel.Tables("Rels"), "Status")
                ElseIf thisControl.Name = "cmbChild" Then
                    cmbChild.DataSource = mDSListChildren.Tables("ContactsList")
                    cmbChild.DataBindings.Add("SelectedValue", mDSrel.Tables("Rels"), "IDchild")
                ElseIf thisControl.Name = "lblChildTypeNew" Then
                    ' This label and cmbChild use the same ContactsList table as their data
                    ' source, so the label shows the type of the contact selected in the combo.
                    lblChildTypeNew.DataBindings.Add("Text", mDSListChildren.Tables("ContactsList"), "TypeLiteral")
                Else
                    ' A Tag of Nothing compares equal to "" in VB, so untagged controls, group
                    ' boxes included, are searched for child controls instead of being bound.
                    If thisControl.Tag = "" Then
                        ControlsBind(thisControl)
                    Else
                        If TypeOf (thisControl) Is CheckBox Then
                            ' Check boxes bind Checked rather than Text; they get neither the date
                            ' formatter nor the parser.
                            thisControl.DataBindings.Add("Checked", mDSrel.Tables("Rels"), thisControl.Tag)
                        Else
                            thisControl.DataBindings.Add("Text", mDSrel.Tables("Rels"), thisControl.Tag)
                            ' Only controls whose name contains "Date" get short-date display
                            ' formatting.
                            If thisControl.Name Like "*Date*" Then
                                AddHandler thisControl.DataBindings.Item(0).Format, _
                                    New ConvertEventHandler(AddressOf DateFormatter)
                            End If
                            ' Item(0) is the binding just added, since each control gets at most
                            ' one binding here.
                            AddHandler thisControl.DataBindings.Item(0).Parse, AddressOf Parser
                        End If
                    End If
                End If

            Next
        Catch ex As System.Exception
            msg("Error binding relationship data:", "ControlsBind", ex)
        End Try
    End Function
    ''' <summary>
    ''' Runs when a bound control's text is written back to the row; an empty box becomes DBNull,
    ''' and a non-numeric or non-date entry only gets a message box, leaving the value for the
    ''' binding to convert.
    ''' </summary>
    Private Sub Parser(ByVal sender As Object, _
                       ByVal cevent As ConvertEventArgs)
        Try
            ' An empty box stays Null (Mono's binding would turn "" into the date 1/1/0001).
            If IsDBNull(cevent.Value) OrElse CStr(cevent.Value) = "" Then cevent.Value = DBNull.Value : Exit Sub
            ' Each check applies only to the column type the binding is converting to, so text
            ' columns pass through unchanged.
            If cevent.DesiredType Is GetType(System.Int32) Then
                ' See if a numeric input has been made
                If Not IsNumeric(cevent.Value) Then
                    MsgBox("Should be a number")
                    Exit Sub
                End If
            ElseIf cevent.DesiredType Is GetType(System.DateTime) Then
                ' See if the data is in a proper date format
                If Not IsDate(cevent.Value) Then
                    'If it is not in proper date format then tell the user they are wrong.
                    MsgBox("Invalid date")
                End If
            End If
        Catch ex As System.Exception
            msg("Error parsing relationship data:", "Parser", ex)
        End Try
    End Sub
    Private Shared Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
    End Sub
    ''' <summary>
    ''' Runs when a row value is shown in a control; dates are shown in the current culture's short
    ''' date pattern, which drops the time part.
    ''' </summary>
    Private Sub DateFormatter(ByVal sender As Object, _
                              ByVal cevent As ConvertEventArgs)
        ' Leaves conversions to any type other than String untouched.
        If Not cevent.DesiredType Is GetType(System.String) Then
            Return
        End If
        If IsDate(cevent.Value) Then
            Dim thedate As DateTime = CDate(cevent.Value)
            cevent.Value = thedate.ToString("d")
        End If
    End Sub
    ''' <summary>
    ''' Logs through LogMsg, filling unset arguments from this form's state; returns True if logging
    ''' went through, and False if LogMsg threw, since that exception is swallowed.
    ''' </summary>
    Private Function msg(ByVal message As String, _
                Optional ByVal SourceMethod As String = "", _
                Optional ByVal e As System.Exception = Nothing, _
                Optional ByVal ID As Integer = Nothing, _
                Optional ByVal Type As Integer = Nothing, _
                Optional ByVal Category As Integer = Nothing) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "RelationshipForm." & SourceMethod
            ' Integer Nothing is 0, so an ID, Type or Category of 0 cannot be passed explicitly:
            ' ID 0 becomes mRelID, Type 0 becomes mRelTypeID and Category 0 becomes 2.
            If ID = Nothing Then ID = mRelID
            If Type = Nothing Then Type = mRelTypeID
            If Category = Nothing Then Category = 2
            ' The source is prefixed with "RelationshipForm.", so a call from RelsSave is logged
            ' as "RelationshipForm.RelsSave".
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            msg = True
        Catch ex As Exception
            ' Do nothing - just suppress errors from here.
        End Try
    End Function
#End Region

End Class
