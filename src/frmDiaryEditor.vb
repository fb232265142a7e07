' Implements a modal editor for one diary entry: the caller passes the entry's values to DataShow
' and reads back the public m-fields and DialogResult (OK when changed and valid, Cancel, or Abort
' for delete). DataShow fills the lookup combos once, selects the given values and cascades
' category, then subject type, then subject name through SubjectTypeShow and SubjectNameShow. The
' Loading flag is saved, set and restored around programmatic work so the shared combo handler
' ignores the selection events it causes. PropertiesSet copies the controls back into the fields,
' and DataValidate checks those fields, so the OK button must call them in that order.
Partial Public Class frmDiaryEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Introduction"
    ''' <summary>
    ''' True while code is changing controls. Each method that sets it keeps the previous value and
    ''' restores it, so nested calls (LookupsFill inside DataShow) leave it True until the outer
    ''' call ends.
    ''' </summary>
    Public Loading As Boolean = False
    ''' <summary>
    ''' Set by every edit event and by the cascade methods. Without it, btnOK closes with Cancel and
    ''' nothing is returned as changed.
    ''' </summary>
    Public mDirty As Boolean = False
    ''' <summary>
    ''' Cleared by any caught exception in the form's methods. Once False, OK refuses to return the
    ''' data.
    ''' </summary>
    Public mValid As Boolean = False

    ''' <summary>
    ''' ID fields hold 0 for "none". PropertiesSet writes 0 when a combo has no selection, because
    ''' Nothing converts to 0 for an Integer.
    ''' </summary>
    Public mEntryID As Integer = 0
    Public mDate As Date = #1/1/1900#
    Public mText As String = ""
    Public mSubjectID As Integer = 0
    Public mSubjectTypeID As Integer = 0
    Public mStatusID As Integer = 0
    Public mTypeID As Integer = 0
    Public mCategoryID As Integer = 0

    ''' <summary>
    ''' Display texts that PropertiesSet fills from the selected rows. They stay empty when the
    ''' matching ID is 0.
    ''' </summary>
    Public mSubjectName As String = ""
    Public mSubjectType As String = ""
    Public mStatus As String = ""
    Public mType As String = ""
    Public mCategory As String = ""

    Public Function DataShow(ByVal How As String, ByVal EntryID As Integer, ByVal dDate As Date, ByVal Text As String, _
          ByVal SubjectID As Integer, ByVal SubjectTypeID As Integer, ByVal StatusID As Integer, ByVal TypeID As Integer, ByVal CategoryID As Integer) As Boolean
        ' Cursor and Loading are restored in Finally, so they recover even when an exception is
        ' caught and logged.
        Dim SaveCursor As Cursor = Cursor.Current
        Dim SaveLoading As Boolean = Loading
        Cursor.Current = Cursors.WaitCursor
        Loading = True
        Try
            Me.SuspendLayout()
            Dim MyToolTip As New ToolTip() : MyToolTip.SetToolTip(btnOK, "Changes will not actually be saved until you click the 'Save' button on the main Diary form")
            ' The passed values are stored before the controls are filled, so the fields hold the
            ' caller's data even if a later step fails.
            mValid = True : mEntryID = EntryID : mCategoryID = CategoryID : mDate = dDate : mText = Text : mSubjectID = SubjectID : mSubjectTypeID = SubjectTypeID : mStatusID = StatusID : mTypeID = TypeID
            LookupsFill()
            txt.Text = Text
            dpEntryDate.Value = dDate : lblDate.Text = dDate.ToShortDateString
            cmbEntryStatus.SelectedValue = StatusID : cmbEntryType.SelectedValue = TypeID : cmbSubjectCategory.SelectedValue = CategoryID
            ' Passes the combo's SelectedValue rather than the CategoryID argument. An ID missing
            ' from the category list therefore cascades as 0 and takes the "Unknown Category"
            ' path. SubjectNameShow runs after SubjectTypeShow because the latter hides the name
            ' combo, and this call shows it again for contact and relationship categories.
            SubjectTypeShow(cmbSubjectCategory.SelectedValue, SubjectTypeID) : SubjectNameShow(cmbSubjectCategory.SelectedValue, cmbSubjectType.SelectedValue, SubjectID)
            ' Copies the controls back so the fields match what is shown, e.g. names for the IDs.
            PropertiesSet()
            DataShow = True
        Catch Ex As Exception : mValid = False : msg("Error showing diary entry", "DataShow", Ex)
        Finally
            Me.ResumeLayout()
            ' Runs last, after all the programmatic changes that set mDirty through events, so an
            ' existing entry opens clean. A "New" entry starts dirty so OK returns it even
            ' unedited.
            If How = "New" Then
                mDirty = True : lblSubjectName.Text = "NEW ENTRY"
            Else
                mDirty = False
            End If
            Loading = SaveLoading : Cursor.Current = SaveCursor
        End Try
    End Function
    ''' <summary>
    ''' Order matters: invalid data always cancels, and an unchanged entry cancels so the caller
    ''' skips it. Otherwise the fields are refreshed from the controls before validation.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not mValid Then
            MsgBox("This data cannot be saved.") : Me.DialogResult = DialogResult.Cancel : Exit Sub
        End If
        If Not mDirty Then Me.DialogResult = DialogResult.Cancel : Exit Sub
        PropertiesSet() : If DataValidate() Then Me.DialogResult = DialogResult.OK : Exit Sub
        ' Answering Yes sets no DialogResult here, so the user goes back to editing. Any other
        ' answer discards the changes with Cancel.
        If MsgBox("Do you want to re-edit your changes? Click No to cancel your changes and continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Me.DialogResult = DialogResult.Cancel : Exit Sub
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim rply As MsgBoxResult = MsgBox("Do you really want to delete this entry?", MsgBoxStyle.YesNo)
        ' Any reply other than No reports the delete request through DialogResult.Abort. The
        ' delete itself is left to the caller.
        If rply <> MsgBoxResult.No Then Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt.KeyPress
        mDirty = True
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.TextChanged
        mDirty = True
    End Sub

    Private Sub dpEntryDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpEntryDate.ValueChanged
        ' sender is late-bound to the DateTimePicker. mDirty is set in Finally, so even a failed
        ' update marks the entry changed.
        Try : mDate = sender.Value : lblDate.Text = sender.Value
        Catch Ex As Exception : mValid = False : msg("Error in date change", "dpEntryDate_ValueChanged", Ex)
        Finally : mDirty = True
        End Try
    End Sub
#End Region
#Region "Data Handlers"
    ''' <summary>
    ''' Checks the m-fields, not the controls, so PropertiesSet must run first. All problems are
    ''' gathered into one message, e.g. a Note with mSubjectID 5 and mStatusID 0 gets "Invalid
    ''' subject." and "You must select an entry status." and returns False. If an exception is
    ''' caught, nothing is returned explicitly, so the Boolean default False results.
    ''' </summary>
    Private Function DataValidate() As Boolean
        Dim msgText As String = ""
        Dim Valid As Boolean = True
        Dim SaveCursor As Cursor = Cursor.Current
        Dim SaveLoading As Boolean = Loading
        Loading = True
        Try
            Dim msg1 As String = ""
            Dim msg2 As String = ""
            ' Contact and relationship entries need both a subject and a subject type (IDs of 1 or
            ' more). A Note must have neither. Any other category, including 0, fails.
            If mCategoryID = enumDiaryCategories.Contacts Or mCategoryID = enumDiaryCategories.Rels Then 'Relationship/Contact
                If mSubjectID < 1 Then msg1 = msg1 + "You must select a subject." + vbCrLf
                If mSubjectTypeID < 1 Then msg1 = msg1 + "You must select a subject type." + vbCrLf
            ElseIf mCategoryID = enumDiaryCategories.Note Then 'Note
                If mSubjectID > 0 Then msg1 = msg1 + "Invalid subject." + vbCrLf
                If mSubjectTypeID > 0 Then msg1 = msg1 + "Invalid subject type." + vbCrLf
            Else 'Unknown
                msg1 = msg1 + "You must select a Category." + vbCrLf
            End If
            ' Rejects the text if it contains any character of NaughtyChars.
            If mText.IndexOfAny(NaughtyChars) > -1 Then msg1 = msg1 + "Naughty characters (>,<,"",',%,&,;) in the entry text" + vbCrLf
            If mStatusID < 1 Then msg1 = msg1 + "You must select an entry status." + vbCrLf
            If mTypeID < 1 Then msg1 = msg1 + "You must select an entry type." + vbCrLf
            If msg1 <> "" Then Valid = False : MsgBox("Invalid data in the diary entry:" + vbCrLf + msg1)
            Return Valid
        Catch Ex As Exception : Valid = False : msg("Error validating entry", "DataValidate", Ex)
        Finally : Cursor.Current = SaveCursor : Loading = SaveLoading
        End Try
    End Function

    Private Sub cmbLookup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmbSubjectName.SelectedValueChanged, cmbSubjectCategory.SelectedValueChanged, cmbSubjectType.SelectedValueChanged, _
            cmbEntryStatus.SelectedValueChanged, cmbEntryType.SelectedValueChanged
        ' Static makes the guard last across calls on this form instance.
        Static LookupChanging As Boolean
        ' LookupChanging blocks re-entry, because SubjectTypeShow and SubjectNameShow change combo
        ' selections, which raise this event again.
        If LookupChanging Or Loading Then Exit Sub
        LookupChanging = True
        Dim cmb As ComboBox = sender
        Try
            Select Case cmb.Name
                Case "cmbSubjectType"
                    ' A new subject type reloads the name list and clears the subject (ID 0). A
                    ' new category resets the subject type the same way. Status, type and name
                    ' changes only reach the Finally that marks the entry dirty.
                    SubjectNameShow(cmbSubjectCategory.SelectedValue, cmbSubjectType.SelectedValue, 0)
                Case "cmbSubjectName"
                Case "cmbSubjectCategory"
                    SubjectTypeShow(cmb.SelectedValue, 0)
                Case "cmbEntryStatus"
                Case "cmbEntryType"
            End Select
        Catch Ex As Exception : mValid = False : msg("Error in combo box value change", "cmbLookup_SelectedValueChanged", Ex)
        Finally : mDirty = True : LookupChanging = False
        End Try
    End Sub

    Public Function PropertiesSet() As Boolean
        Try
            mDate = dpEntryDate.Value : mText = txt.Text
            ' SelectedItem(1) reads column index 1 of the selected row. It is read only when the
            ' ID is above 0, so no selection yields ID 0 and an empty name.
            mSubjectTypeID = cmbSubjectType.SelectedValue : mSubjectType = "" : If mSubjectTypeID > 0 Then mSubjectType = cmbSubjectType.SelectedItem(1)
            mSubjectID = cmbSubjectName.SelectedValue : mSubjectName = "" : If mSubjectID > 0 Then mSubjectName = cmbSubjectName.SelectedItem(1)
            mCategoryID = cmbSubjectCategory.SelectedValue : mCategory = "" : If mCategoryID > 0 Then mCategory = cmbSubjectCategory.SelectedItem(1)
            mStatusID = cmbEntryStatus.SelectedValue : mStatus = "" : If mStatusID > 0 Then mStatus = cmbEntryStatus.SelectedItem(1)
            mTypeID = cmbEntryType.SelectedValue : mType = "" : If mTypeID > 0 Then mType = cmbEntryType.SelectedItem(1)
        Catch Ex As Exception : mValid = False : msg("Error setting properties", "PropertiesSet", Ex)
        Finally
        End Try
    End Function
#End Region
#Region "Subs & Functions"
    Public Function LookupsFill() As Boolean
        ' Static is per form instance, so the lookup tables load once per editor and later
        ' DataShow calls reuse them.
        Static LookupsFilled As Boolean
        If LookupsFilled Then Return True
        Dim SaveLoading As Boolean = Loading
        Loading = True
        Try
            Me.SuspendLayout()
            Dim swDate As Date = #1/1/1990# : Dim ewDate As Date = #1/1/2090#
            ' One DataSet serves all three lookup lists.
            Dim ds As DataSet : ds = gDiary.DSget(True, swDate, ewDate, 0, 0, 0, 0, 0, enumDiaryDSOptions.emptyset)
            ' One DataSet serves all three lists. Each combo is bound to its own table (Mono's
            ' lists do not follow "table.column" members).
            cmbEntryType.DataSource = ds.Tables("tblDiaryRecordType") : cmbEntryType.DisplayMember = "Literal" : cmbEntryType.ValueMember = "ID"
            cmbEntryStatus.DataSource = ds.Tables("tblDiaryRecordStatus") : cmbEntryStatus.DisplayMember = "Literal" : cmbEntryStatus.ValueMember = "ID"
            cmbSubjectCategory.DataSource = ds.Tables("tblDiaryRecordCategory") : cmbSubjectCategory.DisplayMember = "Literal" : cmbSubjectCategory.ValueMember = "ID"
            ' Placed inside Try, so after an exception the layout is not resumed here. DataShow's
            ' own ResumeLayout still runs.
            Me.ResumeLayout()
            LookupsFilled = True
            Return True
        Catch Ex As Exception : mValid = False : msg("Error in LookupsFill:", "LookupsFill", Ex)
        Finally : Loading = SaveLoading
        End Try
    End Function
    ''' <summary>
    ''' Configures the subject-type combo for a category: for contacts and relationships it shows
    ''' the matching type list, and for Note or unknown categories it hides the subject controls and
    ''' sets the label.
    ''' </summary>
    Private Function SubjectTypeShow(ByVal CategoryID As Integer, ByVal SubjectTypeid As Integer) As Boolean
        Dim Str As String : Dim Str2 As String : Dim ds As DataSet : Dim Found As Boolean = False
        Try
            If CategoryID = enumDiaryCategories.Contacts Or CategoryID = enumDiaryCategories.Rels Then
                If CategoryID = enumDiaryCategories.Contacts Then
                    Str = "tblContactTypes.Literal" : Str2 = "tblContactTypes.ID"
                    ' Tag still names the previous category's table here, so the list
                    ' reloads only when the category changes.
                    If cmbSubjectType.DataSource Is Nothing Or cmbSubjectType.Tag <> Str Then
                        ' Reloads only when the combo is empty or the Tag shows the other
                        ' category's list, so switching between contact and relationship types
                        ' refetches while reselecting the same category does not.
                        ds = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, -1, 0, 0)
                        cmbSubjectType.DataSource = ds.Tables("tblContactTypes")
                    End If
                ElseIf CategoryID = enumDiaryCategories.Rels Then
                    Str = "tblRelTypes.Literal" : Str2 = "tblRelTypes.ID"
                    If cmbSubjectType.DataSource Is Nothing Or cmbSubjectType.Tag <> Str Then
                        ds = gRel.DatasetGet(True, #1/1/1990#, #1/1/2090#, -1, 0, 0)
                        cmbSubjectType.DataSource = ds.Tables("tblRelTypes")
                    End If
                End If
                cmbSubjectType.Visible = True
                cmbSubjectType.Tag = Str : cmbSubjectType.DisplayMember = "Literal" : cmbSubjectType.ValueMember = "ID" : cmbSubjectType.SelectedValue = SubjectTypeid
                If cmbSubjectType.SelectedValue Is Nothing Then cmbSubjectName.SelectedIndex = -1
                cmbSubjectName.SelectedIndex = -1
                ' Hides the name combo and shows the hint label until a subject type is chosen.
                ' SubjectNameShow shows the combo again once a type is selected.
                cmbSubjectName.Visible = False : lblSubjectName.Text = "" : lblSubjectNote.Visible = False : lblSubjectMsg.Visible = True
            ElseIf CategoryID = enumDiaryCategories.Note Then
                ' Setting SelectedValue to 0 clears the type so PropertiesSet reads 0, which
                ' DataValidate requires for a Note.
                cmbSubjectType.SelectedValue = 0 : cmbSubjectType.Visible = False : cmbSubjectName.Visible = False : cmbSubjectName.SelectedIndex = -1
                lblSubjectName.Text = "Note" : lblSubjectNote.Visible = True : lblSubjectMsg.Visible = False
            Else
                cmbSubjectType.SelectedValue = 0 : cmbSubjectType.Visible = False : cmbSubjectName.Visible = False : cmbSubjectName.SelectedIndex = -1
                lblSubjectName.Text = "Unknown Category" : lblSubjectNote.Visible = False : lblSubjectMsg.Visible = False
            End If
            Return True
        Catch Ex As Exception : mValid = False : msg("Error showing subject type:", "SubjectTypeShow", Ex)
        Finally : mDirty = True
        End Try
    End Function

    ''' <summary>
    ''' Shows the subject-name list for a category and subject type, filtered by type, and selects
    ''' SubjectID. It returns without changes for a Note, and hides the list when the type is below
    ''' 1.
    ''' </summary>
    Private Function SubjectNameShow(ByVal CategoryID As Integer, ByVal SubjectTypeID As Integer, ByVal SubjectID As Integer) As Boolean
        Dim Str As String : Dim Str2 As String : Dim Str3 As String : Dim ds As DataSet : Dim Found As Boolean = False
        Try
            If CategoryID = enumDiaryCategories.Note Then
                ' A note has no subject: SubjectTypeShow has shown its label and hint.
            ElseIf SubjectTypeID < 1 Then
                cmbSubjectName.SelectedIndex = -1 : cmbSubjectName.Visible = False : cmbSubjectName.SelectedIndex = -1
                lblSubjectName.Text = "Unknown Subject Type" : lblSubjectNote.Visible = False : lblSubjectMsg.Visible = False
            ElseIf CategoryID = enumDiaryCategories.Contacts Or CategoryID = enumDiaryCategories.Rels Then
                If CategoryID = enumDiaryCategories.Contacts Then
                    ' The Tag key joins the list name and the type ID, e.g. "ContactsList.Name"
                    ' and "3" give "ContactsList.Name3". Changing the type to 4 makes the keys
                    ' differ and forces a reload.
                    Str = "ContactsList.Name" : Str3 = "ContactsList.ID" : Str2 = SubjectTypeID.ToString
                    ' Tag holds the list and subject type ID the list was loaded for. A different
                    ' type forces a reload filtered by the new type.
                    If cmbSubjectName.DataSource Is Nothing Or cmbSubjectName.Tag <> Str & Str2 Then
                        ds = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, SubjectTypeID, 0)
                        cmbSubjectName.DataSource = ds.Tables("ContactsList")
                    End If
                ElseIf CategoryID = enumDiaryCategories.Rels Then
                    Str = "RelsList.Name" : Str3 = "RelsList.ID" : Str2 = SubjectTypeID.ToString
                    If cmbSubjectName.DataSource Is Nothing Or cmbSubjectName.Tag <> Str & Str2 Then
                        ds = gRel.DatasetListGet(False, #1/1/1990#, #1/1/2090#, SubjectTypeID, 0)
                        cmbSubjectName.DataSource = ds.Tables("RelsList")
                    End If
                End If
                cmbSubjectName.Visible = True
                cmbSubjectName.DisplayMember = "Name" : cmbSubjectName.ValueMember = "ID" : cmbSubjectName.SelectedValue = SubjectID
                ' An ID not in the list leaves SelectedValue Nothing, so the selection is cleared
                ' rather than left on a previous row.
                If cmbSubjectName.SelectedValue Is Nothing Then cmbSubjectName.SelectedIndex = -1
                ' The Tag is written after the load so the next call can tell whether the list
                ' already matches.
                cmbSubjectName.Tag = Str & Str2 : lblSubjectName.Text = ""
                If Not cmbSubjectName.SelectedItem Is Nothing Then lblSubjectName.Text = cmbSubjectName.SelectedItem(1)
                lblSubjectNote.Visible = False : lblSubjectMsg.Visible = False
            Else
                cmbSubjectName.SelectedIndex = -1 : cmbSubjectName.Visible = False : cmbSubjectName.SelectedIndex = -1
                lblSubjectName.Text = "Unknown Category" : lblSubjectNote.Visible = False : lblSubjectMsg.Visible = False
            End If
            Return True
        Catch Ex As Exception : mValid = False : msg("Error showing subject names:", "SubjectNameShow", Ex)
        Finally : mDirty = True
        End Try
    End Function

    ''' <summary>
    ''' Logs through LogMsg, filling gaps from the form's state: a blank SourceMethod becomes
    ''' "unknown", every source is prefixed with "DiaryEditorForm.", ID defaults to mEntryID, Type
    ''' to mCategoryID and Category to 1. For example, msg("x", "DataShow", ex) logs from
    ''' "DiaryEditorForm.DataShow" with the current entry ID.
    ''' </summary>
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "DiaryEditorForm." + SourceMethod
            If ID = 0 Then ID = mEntryID
            If Type = 0 Then Type = mCategoryID
            If Category = 0 Then Category = 1
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return True
        Catch Ex1 As Exception
        End Try
    End Function
#End Region
End Class
