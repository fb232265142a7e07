' Lists diary entries in a read-only grid, filters them by date range, category, subject type,
' subject, status and entry type, and edits one entry at a time in a modal editor form. DataShow
' fetches rows through gDiary.DSget. Its first call builds mDS, copies it into mDSfilters to feed
' the filter lists, and binds the grid. Later calls clear and merge into that same dataset, so the
' binding stays in place. Edits stay in mDS until DataSave hands the pending changes to
' gDiary.DSsave; it runs before each filter, on Save, and on close or hide. The public Loading
' flag is saved, set and restored around every operation so the grid and combo handlers ignore
' changes the code makes itself.
Imports System.ComponentModel
Public Class frmDiary

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Dim mDiary As Diary

    ''' <summary>
    ''' The single dataset bound to the grid for the form's lifetime. Its "Diary" table holds the
    ''' shown entries and their pending edits, and the row handlers are attached to it once.
    ''' </summary>
    Private WithEvents mDS As DataSet
    ''' <summary>
    ''' A copy of the first dataset, used only to feed the filter combos. The ANY rows that
    ''' FilterFill inserts go into this copy, so they never show up as changes in mDS and never
    ''' reach DataSave.
    ''' </summary>
    Private WithEvents mDSfilters As DataSet
    ''' <summary>
    ''' One editor instance is reused for every grid click. After ShowDialog returns, its public
    ''' fields (mType, mStatus, mDate and so on) are read back into the clicked row.
    ''' </summary>
    Dim mEditorForm As New frmDiaryEditor

    Private mdatStart As Date = #1/1/1990#
    Private mdatEnd As Date = #1/1/1990#
    Private mSubjectID As Integer = 0
    Private mSubjectTypeID As Integer = 0
    Private mStatusID As Integer = 0
    Private mRecordTypeID As Integer = 0
    Private mCategoryID As Integer = 0

    ''' <summary>
    ''' While True, the grid, row and combo handlers return at once. Each method saves the old
    ''' value, sets True and restores the old value in Finally, so a nested call cannot clear it
    ''' early. For example, Filter sets True and calls FilteredShow, which also sets True and
    ''' restores True on exit. The flag only returns to False in Filter's Finally.
    ''' </summary>
    Public Loading As Boolean = False


#Region "Initialization"
    ''' <summary>
    ''' Grid styles must exist before the first DataShow, because that call binds the grid. Loading
    ''' stays True for the whole load so no handler reacts to the controls being filled.
    ''' </summary>
    Private Sub frmDiary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loading = True
        Try
            Me.SuspendLayout()
            Dim ttMain As New ToolTip
            ttMain.SetToolTip(Me.chkRels, "Include entries about the subject's relationships and contacts too.")

            GridInit()

            ' mDS is still Nothing here, so this call takes DataShow's first-time branch: it
            ' builds mDS and mDSfilters, fills the filter lists and binds the grid. The emptyset
            ' option is passed through to DSget.
            DataShow("", #1/1/1990#, #1/1/2090#, , , , , , enumDiaryDSOptions.emptyset)
        Catch
            ' The Catch has no exception variable, so the message is read from the VB Err object.
            MsgBox("Error in DiaryForm.Load:" & vbCrLf & Err.Description & vbCrLf & Err.Source)
        Finally
            Me.ResumeLayout()
            Loading = False
        End Try
    End Sub
    ''' <summary>
    ''' Returns True on success. After an exception it logs through msg and returns the default
    ''' False.
    ''' </summary>
    Private Function GridInit() As Boolean
        Dim bLoadingTmp As Boolean
        bLoadingTmp = Me.Loading
        Loading = True
        Try
            Me.SuspendLayout()

            GridStylesAdd()

            Me.ResumeLayout()
            Return True
        Catch ex As Exception
            msg("Error in DiaryForm.Gridinit:", "GridInit", ex)
        Finally
            Loading = bLoadingTmp
        End Try
    End Function
    ''' <summary>
    ''' Builds a single table style for the grid. Columns appear left to right in the order they are
    ''' added. Every column is read-only, so entries change only through the editor form.
    ''' </summary>
    Private Sub GridStylesAdd()
        Try
            Dim tsMain As New DataGridTableStyle
            ' This must equal the data member given to SetDataBinding ("Diary"). If it does not,
            ' the grid ignores the style and shows every column with default settings.
            tsMain.MappingName = "Diary"

            ' add the gridTextBox to the desired column
            Dim tbID As DataGridTextBoxColumn
            tbID = New DataGridTextBoxColumn
            With tbID
                .MappingName = "ID"
                .HeaderText = "ID"
                ' A width of 2 pixels keeps the ID column bound and present while leaving it
                ' almost invisible.
                .Width = 2
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbID)

            Dim tbDate As DataGridTextBoxColumn
            tbDate = New DataGridTextBoxColumn
            With tbDate
                .MappingName = "Date"
                .HeaderText = "Date"
                .Width = 70
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbDate)

            Dim tbEntryType As DataGridTextBoxColumn
            tbEntryType = New DataGridTextBoxColumn
            With tbEntryType
                .MappingName = "EntryType"
                .HeaderText = "Entry Type"
                .Width = 75
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbEntryType)

            Dim tbStatus As DataGridTextBoxColumn
            tbStatus = New DataGridTextBoxColumn
            With tbStatus
                .MappingName = "Status"
                .HeaderText = "Status"
                .Width = 40
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbStatus)

            Dim tbText As DataGridTextBoxColumn
            tbText = New DataGridTextBoxColumn
            With tbText
                .MappingName = "Text"
                .HeaderText = "Text"
                .Width = 120
                .ReadOnly = True
                .NullText = ""
            End With
            tsMain.GridColumnStyles.Add(tbText)

            Dim tbSubjectName As DataGridTextBoxColumn
            tbSubjectName = New DataGridTextBoxColumn
            With tbSubjectName
                .MappingName = "SubjectName"
                .HeaderText = "Name"
                .Width = 100
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbSubjectName)

            Dim tbSubjectType As DataGridTextBoxColumn
            tbSubjectType = New DataGridTextBoxColumn
            With tbSubjectType
                .MappingName = "SubjectType"
                .HeaderText = "Type"
                .Width = 75
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbSubjectType)

            Dim tbCategory As DataGridTextBoxColumn
            tbCategory = New DataGridTextBoxColumn
            With tbCategory
                .MappingName = "Category"
                .HeaderText = "Category"
                .Width = 40
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbCategory)

            Dim tbUserName As DataGridTextBoxColumn
            tbUserName = New DataGridTextBoxColumn
            With tbUserName
                .MappingName = "UserName"
                .HeaderText = "Editor"
                .Width = 40
                .NullText = ""
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbUserName)

            Dim tbSubjectID As DataGridTextBoxColumn
            tbSubjectID = New DataGridTextBoxColumn
            With tbSubjectID
                .MappingName = "SubjectID"
                .HeaderText = "SubjectID"
                .Width = 50
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbSubjectID)

            Dim tbSubjectTypeID As DataGridTextBoxColumn
            tbSubjectTypeID = New DataGridTextBoxColumn
            With tbSubjectTypeID
                .MappingName = "SubjectTypeID"
                .HeaderText = "SubjectTypeID"
                .Width = 50
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbSubjectTypeID)

            Dim tbStatusID As DataGridTextBoxColumn
            tbStatusID = New DataGridTextBoxColumn
            With tbStatusID
                .MappingName = "StatusID"
                .HeaderText = "StatusID"
                .Width = 50
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbStatusID)

            Dim tbEntryTypeID As DataGridTextBoxColumn
            tbEntryTypeID = New DataGridTextBoxColumn
            With tbEntryTypeID
                ' The table column is named TypeID even though its header reads EntryTypeID. The
                ' mapping has to use the table's name.
                .MappingName = "TypeID"
                .HeaderText = "EntryTypeID"
                .Width = 50
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbEntryTypeID)

            Dim tbCategoryID As DataGridTextBoxColumn
            tbCategoryID = New DataGridTextBoxColumn
            With tbCategoryID
                .MappingName = "CategoryID"
                .HeaderText = "CategoryID"
                .Width = 50
                .ReadOnly = True
            End With
            tsMain.GridColumnStyles.Add(tbCategoryID)

            ' GridStylesAdd is reached only from Load through GridInit, so the style is added
            ' once.
            grdDiary.TableStyles.Add(tsMain)
        Catch ex As Exception
            msg("Error in DiaryForm.GridStylesAdd:", "GridStylesAdd", ex)
        Finally

        End Try
    End Sub
#End Region

#Region "Show data"

    ''' <summary>
    ''' Shows entries that match the given filters. Returns True on success. After any exception it
    ''' logs the error and returns False.
    ''' </summary>
    Private Function DataShow(ByVal How As String, Optional ByVal dStart As Date = #1/1/1990#, Optional ByVal dEnd As Date = #1/1/2090#, Optional ByVal SubjectID As Integer = 0, Optional ByVal SubjectTypeID As Integer = 0, Optional ByVal StatusID As Integer = 0, Optional ByVal TypeID As Integer = 0, Optional ByVal CategoryID As Integer = 0, Optional ByVal Options As enumDiaryDSOptions = enumDiaryDSOptions.DiaryEntries) As Boolean
        Dim bReturn As Boolean = False
        Dim oldCursor As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Dim mDS2 As DataSet

        Dim bLoadingTmp As Boolean
        bLoadingTmp = Me.Loading
        Loading = True

        Try
            Loading = True

            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' First call only. It fetches with True as the first DSget argument. That dataset must
            ' also carry the lookup tables (tblDiaryRecordType, tblDiaryRecordStatus,
            ' tblDiaryRecordCategory), because FilterFill reads them from the copy.
            If mDS Is Nothing Then
                ' The old data member is cleared before the grid is pointed at a new source.
                grdDiary.DataMember = Nothing
                mDS = gDiary.DSget(True, dStart, dEnd, SubjectID, SubjectTypeID, StatusID, TypeID, CategoryID, Options)
                ' The copy is taken before FilterFill inserts its ANY rows, so those rows land
                ' only in mDSfilters.
                mDSfilters = mDS.Copy
                FilterFill()

                ' These handlers are attached only in this branch. Nothing shown sets mDS back to
                ' Nothing, so they are attached once.
                AddHandler mDS.Tables("Diary").ColumnChanged, AddressOf onColumnChanged
                AddHandler mDS.Tables("Diary").RowChanging, AddressOf onRowChanging
                grdDiary.SetDataBinding(mDS, "Diary")
            Else
                ' Later calls keep the same DataSet object, so the grid binding and the handlers
                ' stay valid. Clear drops every row, including unsaved edits, and then Merge pulls
                ' in the fresh rows from DSget called with False.
                mDS.Tables("Diary").Clear()
                mDS2 = gDiary.DSget(False, dStart, dEnd, SubjectID, SubjectTypeID, StatusID, TypeID, CategoryID, Options)
                mDS.Merge(mDS2)
            End If
            Return True
        Catch ex As Exception
            msg("Error showing the diary entries:", "DataShow", ex)
        Finally
            mDS2 = Nothing

            Loading = bLoadingTmp

            Windows.Forms.Cursor.Current = oldCursor
            Me.ResumeLayout()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when there is no dataset, no change, the user answers No, or the save succeeds.
    ''' It returns False only when DSsave fails or an exception is caught, because the Catch falls
    ''' through to the default False. Callers treat False as "do not reload".
    ''' </summary>
    Private Function DataSave() As Boolean
        If mDS Is Nothing Then Return True

        Dim oldCursor As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Dim ds As DataSet
        Dim bLoadingTmp As Boolean = Me.Loading
        Dim answer As MsgBoxResult
        Loading = True
        Try
            ' Commits any edit still open in the bound row, so HasChanges and GetChanges include
            ' it.
            Me.BindingContext(mDS, "Diary").EndCurrentEdit()
            If mDS.HasChanges = True Then
                answer = MsgBox("Do you want to save the edited entries?", MsgBoxStyle.YesNo)
                If answer = MsgBoxResult.Yes Then
                    Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    ' GetChanges holds only the added, modified and deleted rows, so only those
                    ' are sent to DSsave.
                    ds = mDS.GetChanges
                    ' Runs only after DSsave reports success. After a failure (DSsave has shown
                    ' and logged it) the rows stay pending and False tells the caller not to
                    ' reload over them.
                    If Not gDiary.DSsave(ds) Then Return False
                    mDS.AcceptChanges()

                End If
            End If
            Return True
        Catch ex As Exception
            msg("Error saving the diary entries", "DataSave", ex)
        Finally
            ds = Nothing

            Windows.Forms.Cursor.Current = oldCursor
            Loading = bLoadingTmp

        End Try
    End Function


#End Region

#Region "Grid changes events"
    Private Sub onColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
        If Loading = True Then Exit Sub

    End Sub

    ''' <summary>
    ''' Attached once in DataShow. It returns while Loading is True, on re-entry through the static
    ''' flag, and for deleted rows, so deletions pass without checks.
    ''' </summary>
    Private Sub onRowChanging(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        Static mbRowChanging As Boolean
        If Loading = True Then Exit Sub
        If mbRowChanging = True Then Exit Sub
        Try
            If e.Row.RowState = DataRowState.Deleted Then Exit Sub
            mbRowChanging = True

        Catch ex As Exception
            msg("Error validating the row", "grdDiary_onRowChanging", ex)
        Finally
            mbRowChanging = False
        End Try
    End Sub

#End Region

#Region "Grid events"
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            If Not DataSave() Then Exit Sub
            FilteredShow("")
        Catch ex As Exception
            msg("Error saving the data", "cmdSave_Click", ex)
        Finally

        End Try
    End Sub

    Private Sub grdDiary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDiary.Click

    End Sub


    Private Sub grdDiary_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDiary.MouseDown
    End Sub
    ''' <summary>
    ''' Opens the editor for the clicked row. The static flag stops a second MouseUp from starting
    ''' another editor while this one is still running.
    ''' </summary>
    Private Sub grdDiary_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDiary.MouseUp
        Static mbGridMouseUp As Boolean
        If Me.Loading = True Then Exit Sub
        If mbGridMouseUp = True Then Exit Sub
        Dim ht As System.Windows.Forms.DataGrid.HitTestInfo
        Dim bm As BindingManagerBase
        Dim dv As DataRowView
        Dim sID As String
        Dim dr As DialogResult
        mbGridMouseUp = True

        Try

            ' Only a data cell or a row header opens the editor. Clicks on column headers,
            ' captions or blank space fall through and do nothing.
            ht = grdDiary.HitTest(e.X, e.Y)

            If ht.Type = DataGrid.HitTestType.Cell Or _
            ht.Type = DataGrid.HitTestType.RowHeader Then
                ' Setting CurrentCell moves the binding position to the clicked row, so bm.Current
                ' below is that row. For example, a click on row 3 makes the row view at position
                ' 3 current.
                grdDiary.CurrentCell = New DataGridCell(ht.Row, ht.Column)
                bm = Me.BindingContext(grdDiary.DataSource, grdDiary.DataMember)
                dv = bm.Current
                sID = ""
                ' This is the grid's append row. The editor gets "New", today's date, empty text
                ' and the current filter selections as defaults for the new entry.
                If dv.IsNew = True Then
                    sID = "New"

                    mEditorForm.DataShow(sID, dv.Item(enumDiaryCols.colID), Date.Today, "", cmbFname.SelectedValue, cmbFtype.SelectedValue, cmbFstatus.SelectedValue, cmbFEntryType.SelectedValue, cmbFcategory.SelectedValue)
                Else
                    sID = ""
                    ' These are columns of the underlying "Diary" table, not the grid's style
                    ' order. Reordering the columns DSget returns breaks this mapping.
                    mEditorForm.DataShow(sID, dv.Item(enumDiaryCols.colID), dv.Item(enumDiaryCols.colDate), dv.Item(enumDiaryCols.colText), dv.Item(enumDiaryCols.colSubjectID), dv.Item(enumDiaryCols.colSubjectTypeID), dv.Item(enumDiaryCols.colStatusID), dv.Item(enumDiaryCols.colTypeID), dv.Item(enumDiaryCols.colCategoryID))
                End If
                With mEditorForm
                    dr = .ShowDialog(gMainForm)
                    ' On OK, both the display columns (names and literals) and the matching ID
                    ' columns are copied back, so the grid and the saved data agree.
                    If dr = DialogResult.OK Then
                        dv.Item(enumDiaryCols.colType) = .mType
                        dv.Item(enumDiaryCols.colStatus) = .mStatus
                        dv.Item(enumDiaryCols.colSubjectName) = .mSubjectName
                        dv.Item(enumDiaryCols.colSubjectType) = .mSubjectType
                        dv.Item(enumDiaryCols.colCategory) = .mCategory
                        dv.Item(enumDiaryCols.colDate) = .mDate
                        dv.Item(enumDiaryCols.colText) = .mText
                        dv.Item(enumDiaryCols.colSubjectID) = .mSubjectID
                        dv.Item(enumDiaryCols.colSubjectTypeID) = .mSubjectTypeID
                        dv.Item(enumDiaryCols.colStatusID) = .mStatusID
                        dv.Item(enumDiaryCols.colTypeID) = .mTypeID
                        dv.Item(enumDiaryCols.colCategoryID) = .mCategoryID

                        ' Ends the edit so the row is marked Added or Modified. HasChanges then
                        ' reports it when DataSave runs.
                        Me.BindingContext(mDS, "Diary").EndCurrentEdit()

                        If dv.IsNew = True Then

                        End If
                    ElseIf dr = DialogResult.Abort Then
                        ' The editor's Delete: Save removes the row through DIARY_DELETE.
                        dv.Delete()
                    Else
                        If dv.IsNew = True Then
                            'nothing

                        End If
                    End If
                    ' Focus moves to Save, the usual next step after an edit.
                    cmdSave.Focus()
                End With

            End If

        Catch ex As Exception
            msg("Error showing the Diary editor", "grdDiary_MouseDown", ex)
        Finally
            ' The flag is cleared in Finally, so an exception cannot leave the grid unable to open
            ' the editor again.
            mbGridMouseUp = False
        End Try
    End Sub

#End Region

#Region "Filter / retrieval events"

    Public Function FilteredShow(ByVal How As String) As Boolean
        ' when filters were altered elsewhere

        Dim ds As DataSet
        Dim bLoadingTmp As Boolean = Me.Loading
        Dim iOptions As enumDiaryDSOptions = enumDiaryDSOptions.DiaryEntries

        Loading = True

        Try
            Loading = True

            ' "Refresh" skips the save, so DataShow's Clear throws away unsaved edits. That is how
            ' Cancel discards changes. Every other call first asks whether to save, and a failed
            ' save leaves the entries on screen as they are.
            If How <> "Refresh" AndAlso Not DataSave() Then Return False
            If How = "ToDo" Then FilterSet(How, #1/1/1990#, #1/1/2090#, 0, 0, 0, 0, 0)

            ' The checkbox chooses between the plain and the relationship-including fetch.
            If Me.chkRels.Checked = True Then iOptions = enumDiaryDSOptions.DiaryEntriesIncRels
            ' Each combo's SelectedValue is passed as an Integer. The ANY rows carry ID 0, so
            ' choosing ANY passes 0, the same value these parameters default to.
            DataShow("", Me.dpFdateFirst.Value, dpFdateLast.Value, Me.cmbFname.SelectedValue, Me.cmbFtype.SelectedValue, Me.cmbFstatus.SelectedValue, Me.cmbFEntryType.SelectedValue, Me.cmbFcategory.SelectedValue, iOptions)
            Return True
        Catch ex As Exception
            msg("Error getting filtered entries:", "FilteredShow", ex)
        Finally
            ds = Nothing

            Loading = bLoadingTmp

            Me.ResumeLayout()
        End Try
    End Function

    Public Function Filter(ByVal How As String, Optional ByVal dStart As Date = #1/1/1990#, Optional ByVal dEnd As Date = #1/1/2090#, Optional ByVal SubjectID As Integer = 0, Optional ByVal SubjectTypeID As Integer = 0, Optional ByVal StatusID As Integer = 0, Optional ByVal TypeID As Integer = 0, Optional ByVal CategoryID As Integer = 0, Optional ByVal Options As enumDiaryDSOptions = enumDiaryDSOptions.DiaryEntries)
        ' When filter and show are passed

        Dim ds As DataSet
        Dim bLoadingTmp As Boolean = Me.Loading
        If Loading = True Then Return True
        Loading = True
        Try
            Loading = True
            Me.Visible = True

            FilterSet(How, dStart, dEnd, SubjectID, SubjectTypeID, StatusID, TypeID, CategoryID, Options)
            FilteredShow(How)
        Catch ex As Exception
            msg("Error getting filtered entries:", "Filter", ex)
        Finally
            ds = Nothing
            Loading = bLoadingTmp
            Me.ResumeLayout()
        End Try
    End Function

#End Region

#Region "Filters"
    ''' <summary>
    ''' Writes filter values into the controls. Loading is held True so the combo handlers do not
    ''' react to each change. Returns True, or False after an exception, which is written only to
    ''' the console.
    ''' </summary>
    Private Function FilterSet(ByVal How As String, Optional ByVal dStart As Date = #1/1/1990#, Optional ByVal dEnd As Date = #1/1/2090#, Optional ByVal SubjectID As Integer = 0, Optional ByVal SubjectTypeID As Integer = 0, Optional ByVal StatusID As Integer = 0, Optional ByVal TypeID As Integer = 0, Optional ByVal CategoryID As Integer = 0, Optional ByVal Options As enumDiaryDSOptions = enumDiaryDSOptions.DiaryEntries) As Boolean
        Dim ds As DataSet
        Dim bLoadingTmp As Boolean = Me.Loading
        Loading = True
        Try

            ' To-Do preset: dates from 2000 to 30 days from now, status index 1 (the first real
            ' status, after FilterFill's ANY at index 0), and ANY for category and entry type. The
            ' relationships box is cleared and hidden.
            If How = "ToDo" Then
                Me.dpFdateFirst.Value = "1/1/2000"
                Me.dpFdateLast.Value = DateAdd(DateInterval.Day, 30, Now)
                Me.cmbFstatus.SelectedIndex = 1
                Me.cmbFcategory.SelectedIndex = 0
                Me.cmbFEntryType.SelectedIndex = 0
                Me.SubjectTypeShow(cmbFcategory.SelectedValue, 0)
                Me.SubjectNameShow(cmbFcategory.SelectedValue, Me.cmbFtype.SelectedValue, 0)
                Me.chkRels.Checked = False
                Me.chkRels.Visible = False
            Else
                Me.dpFdateFirst.Value = dStart
                Me.dpFdateLast.Value = dEnd
                ' Category must be selected before SubjectTypeShow reads it, and the type before
                ' SubjectNameShow reads cmbFtype. That is why these calls run in this order.
                cmbSearch(Me.cmbFstatus, StatusID)
                cmbSearch(Me.cmbFEntryType, TypeID)
                cmbSearch(Me.cmbFcategory, CategoryID)
                Me.SubjectTypeShow(Me.cmbFcategory.SelectedValue, SubjectTypeID)
                Me.SubjectNameShow(Me.cmbFcategory.SelectedValue, Me.cmbFtype.SelectedValue, SubjectID)
                If Options = enumDiaryDSOptions.DiaryEntriesIncRels Then
                    Me.chkRels.Checked = True
                Else
                    chkRels.Checked = False
                End If

                ' The relationships checkbox is offered only when the category is Contacts or
                ' Rels.
                If CategoryID = enumDiaryCategories.Contacts Or CategoryID = enumDiaryCategories.Rels Then
                    Me.chkRels.Visible = True
                Else
                    Me.chkRels.Visible = False
                End If
            End If


            Return True
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        Finally
            ds = Nothing
            Loading = bLoadingTmp
            Me.ResumeLayout()
        End Try

    End Function

    ''' <summary>
    ''' Puts an ANY row with ID 0 at the top of each lookup table and binds the three filter combos
    ''' to those tables. The code assumes column 0 is ID and column 1 is Literal. Returns True, or
    ''' False after a logged exception.
    ''' </summary>
    Private Function FilterFill() As Boolean
        'resources that are required for filters
        Dim lLoadingTmp As Boolean = Loading
        Loading = True
        Try
            Dim r As DataRow

            r = mDSfilters.Tables("tblDiaryRecordType").NewRow
            r(0) = 0
            r(1) = "ANY"
            mDSfilters.Tables("tblDiaryRecordType").Rows.InsertAt(r, 0)

            r = mDSfilters.Tables("tblDiaryRecordStatus").NewRow
            r(0) = 0
            r(1) = "ANY"
            mDSfilters.Tables("tblDiaryRecordStatus").Rows.InsertAt(r, 0)

            r = mDSfilters.Tables("tblDiaryRecordCategory").NewRow
            r(0) = 0
            r(1) = "ANY"
            mDSfilters.Tables("tblDiaryRecordCategory").Rows.InsertAt(r, 0)

            ' Marks the inserted ANY rows as unchanged in the copy.
            mDSfilters.AcceptChanges()
            ' Loading is True here, so the SelectedIndexChanged that follows when cmbFcategory
            ' gets its DataSource does not trigger the subject lists.
            Me.cmbFEntryType.DataSource = mDSfilters.Tables("tblDiaryRecordType")
            cmbFEntryType.DisplayMember = "Literal"
            cmbFEntryType.ValueMember = "ID"

            Me.cmbFstatus.DataSource = mDSfilters.Tables("tblDiaryRecordStatus")
            cmbFstatus.DisplayMember = "Literal"
            cmbFstatus.ValueMember = "ID"

            Me.cmbFcategory.DataSource = mDSfilters.Tables("tblDiaryRecordCategory")
            cmbFcategory.DisplayMember = "Literal"
            cmbFcategory.ValueMember = "ID"

            Return True
        Catch ex As Exception
            msg("Error filling filter lists:", "FilterFill", ex)
        Finally
            Loading = lLoadingTmp
            Me.ResumeLayout()
        End Try
    End Function

    Private Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' "Filter" goes through DataSave first, so unsaved edits are offered for saving before the
        ' grid reloads.
        FilteredShow("Filter")
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub btnToDo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToDo.Click
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        FilteredShow("ToDo")
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Cascades the filter lists: a new category refreshes the subject types, and a new type
    ''' refreshes the subject names. SubjectTypeShow changes cmbFtype's selection, which raises this
    ''' handler again for cmbFtype. The static flag stops that nested run, so the name list stays
    ''' hidden until the user picks a type.
    ''' </summary>
    Private Sub cmbFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFcategory.SelectedIndexChanged, cmbFtype.SelectedIndexChanged
        Static mbFilterChanging As Boolean
        If mbFilterChanging = True Then Exit Sub
        If Loading = True Then Exit Sub
        mbFilterChanging = True
        Dim oControl As System.Windows.Forms.ComboBox
        oControl = CType(sender, System.Windows.Forms.ComboBox)
        Try


            Select Case oControl.Name
                Case "cmbFtype"

                    SubjectNameShow(Me.cmbFcategory.SelectedValue, Me.cmbFtype.SelectedValue, 0)
                Case "cmbFcategory"
                    SubjectTypeShow(Me.cmbFcategory.SelectedValue, 0)
            End Select
        Catch ex As Exception
            msg("Error in filter change", "cmbF_SelectedValueChanged", ex)
        Finally
            mbFilterChanging = False
        End Try
    End Sub

    ''' <summary>
    ''' For Contacts or Rels it fills cmbFtype with the matching type table and selects
    ''' SubjectTypeid. It then hides the name combo and shows lblSubjectMsg. For every other
    ''' category it clears and hides both subject combos. Returns True, or False after a logged
    ''' exception.
    ''' </summary>
    Private Function SubjectTypeShow(ByVal CategoryID As Integer, ByVal SubjectTypeid As Integer) As Boolean
        Dim oDSsubjects As DataSet
        Dim bLoadingTmp As Boolean = False
        Dim oRow As DataRow
        Dim sTableName As String
        Try
            If CategoryID = enumDiaryCategories.Contacts Or CategoryID = enumDiaryCategories.Rels Then
                ' show subject types

                If CategoryID = enumDiaryCategories.Contacts Then
                    sTableName = "tblContactTypes"

                Else
                    sTableName = "tblRelTypes"
                End If

                ' Tag holds the name of the table already loaded, so the types are fetched again
                ' only when there is no list yet or the category switches between Contacts and
                ' Rels. Both tables come from the same gContact.DatasetGet call.
                If cmbFtype.DataSource Is Nothing Or cmbFtype.Tag <> sTableName Then

                    oDSsubjects = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, -1, 0, 0)

                    oRow = oDSsubjects.Tables(sTableName).NewRow
                    oRow(0) = 0
                    oRow(1) = "ANY"
                    ' tblContactTypes has its own ID 0 row (All Contacts), which stands for ANY too.
                    If oDSsubjects.Tables(sTableName).Select("ID = 0").Length = 0 Then oDSsubjects.Tables(sTableName).Rows.InsertAt(oRow, 0)
                    Me.cmbFtype.DataSource = oDSsubjects.Tables(sTableName)
                    cmbFtype.Tag = sTableName
                End If
                Me.cmbFtype.Visible = True
                Me.cmbFtype.DisplayMember = "Literal"
                Me.cmbFtype.ValueMember = "ID"
                Try
                    ' Errors from selecting the value are ignored, leaving the combo with no match
                    ' selected.
                    cmbSearch(cmbFtype, SubjectTypeid)
                Catch

                End Try
                If cmbFtype.SelectedValue Is Nothing Then
                    Me.cmbFname.SelectedIndex = -1
                End If
                Me.cmbFname.SelectedIndex = -1
                Me.cmbFname.Visible = False
                lblSubjectMsg.Visible = True
            ElseIf CategoryID = enumDiaryCategories.Note Then
                ' The selection is cleared first, then set to value 0, the ANY row when the list
                ' has one. Errors from the second step, such as when no list is bound, are
                ' ignored.
                cmbFtype.SelectedIndex = -1
                Try
                    Me.cmbFtype.SelectedValue = 0
                Catch

                End Try
                Me.cmbFtype.Visible = False
                Me.cmbFname.Visible = False
                Me.cmbFname.SelectedIndex = -1
                lblSubjectMsg.Visible = False
            Else
                cmbFtype.SelectedIndex = -1
                Try
                    Me.cmbFtype.SelectedValue = 0
                Catch

                End Try

                Me.cmbFtype.Visible = False
                Me.cmbFname.Visible = False
                Me.cmbFname.SelectedIndex = -1
                lblSubjectMsg.Visible = False
            End If
            Return True
        Catch ex As Exception
            msg("Error showing subject type:", "SubjectTypeShow", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' A SubjectTypeID below 1 (ANY or no selection) hides the name combo. For Contacts or Rels it
    ''' lists the subjects of that type, with an ANY row, and selects SubjectID. For example, with
    ''' Contacts, a change of type from 3 to 5 fetches again. Picking type 5 again reuses the list
    ''' already loaded.
    ''' </summary>
    Private Function SubjectNameShow(ByVal CategoryID As Integer, ByVal SubjectTypeID As Integer, ByVal SubjectID As Integer) As Boolean

        Dim bLoadingTmp As Boolean = False
        Dim oDSsubjects As DataSet
        Dim oRow As DataRow
        Dim sTableName As String = ""
        Static sLastTableName As String = ""
        Dim sDictionaryKey As String = ""
        Static sLastDictionaryKey As String = ""
        Try
            If SubjectTypeID < 1 Then
                Me.cmbFname.SelectedIndex = -1
                Me.cmbFname.Visible = False
                Me.cmbFname.SelectedIndex = -1
                lblSubjectMsg.Visible = False
            ElseIf CategoryID = enumDiaryCategories.Contacts Or CategoryID = enumDiaryCategories.Rels Then
                ' show contacts of type 
                sDictionaryKey = SubjectTypeID.ToString
                If CategoryID = enumDiaryCategories.Contacts Then
                    sTableName = "ContactsList"
                    ' The static sLastTableName and sLastDictionaryKey hold the table and subject
                    ' type last loaded. The list is fetched again only when one of them changes.
                    ' They are updated only after a successful load.
                    If Me.cmbFname.DataSource Is Nothing Or sTableName <> sLastTableName Or sLastDictionaryKey <> sDictionaryKey Then
                        oDSsubjects = gContact.DatasetListGet(False, #1/1/1990#, #1/1/2090#, SubjectTypeID, 0)

                        oRow = oDSsubjects.Tables(sTableName).NewRow
                        oRow(0) = 0
                        oRow(1) = "ANY"
                        oDSsubjects.Tables(sTableName).Rows.InsertAt(oRow, 0)
                        Me.cmbFname.DataSource = oDSsubjects.Tables(sTableName)
                    End If
                ElseIf CategoryID = enumDiaryCategories.Rels Then
                    sTableName = "RelsList"
                    If Me.cmbFname.DataSource Is Nothing Or sTableName <> sLastTableName Or sLastDictionaryKey <> sDictionaryKey Then

                        oDSsubjects = gRel.DatasetListGet(False, #1/1/1990#, #1/1/2090#, SubjectTypeID, 0)

                        oRow = oDSsubjects.Tables(sTableName).NewRow
                        oRow(0) = 0
                        oRow(1) = "ANY"
                        oDSsubjects.Tables(sTableName).Rows.InsertAt(oRow, 0)
                        Me.cmbFname.DataSource = oDSsubjects.Tables(sTableName)
                    End If
                End If
                Me.cmbFname.Visible = True
                ' The subject lists show their Name column, not Literal like the lookup tables.
                Me.cmbFname.DisplayMember = "Name"
                Me.cmbFname.ValueMember = "ID"
                Try
                    ' Errors from selecting SubjectID are ignored. A value that is not in the list
                    ' leaves no selection.
                    cmbSearch(cmbFname, SubjectID)
                Catch

                End Try
                If Me.cmbFname.SelectedValue Is Nothing Then
                    Me.cmbFname.SelectedIndex = -1
                End If
                sLastTableName = sTableName
                sLastDictionaryKey = sDictionaryKey
                lblSubjectMsg.Visible = False

            Else
                Me.cmbFname.SelectedIndex = -1
                Me.cmbFname.Visible = False
                Me.cmbFname.SelectedIndex = -1
                lblSubjectMsg.Visible = False
            End If
            Return True
        Catch ex As Exception
            msg("Error showing subject names:", "SubjectNameShow", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Answering No does nothing. Answering Yes reloads through "Refresh", which skips DataSave, so
    ''' unsaved edits in the Diary table are discarded.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim answer As MsgBoxResult
        answer = MsgBox("Do you want to discard changes since the last Save?", MsgBoxStyle.YesNo)
        If answer = MsgBoxResult.Yes Then
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            FilteredShow("Refresh")
            Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub
#End Region

#Region "Messaging"
    ''' <summary>
    ''' Prefixes the method name with "DiaryForm.", uses "unknown" when none is given, and turns
    ''' category 0 into 1 before calling LogMsg with True as its last argument. Returns True. If
    ''' logging itself throws, the exception is swallowed and the default False is returned, so the
    ''' error handlers that call this never throw from it.
    ''' </summary>
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "DiaryForm." & SourceMethod

            If Category = 0 Then Category = 1

            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return True
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Minors"
    Private Sub cmbFtype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFtype.SelectedIndexChanged

    End Sub


#End Region

#Region "Closing events"
    ''' <summary>
    ''' Offers to save, then hides the form rather than closing it. The dataset, grid binding and
    ''' filter settings are kept for the next time the form is shown.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        DataSave() : Me.Hide()
    End Sub

    ''' <summary>
    ''' Offers to save when the form closes. The close is never cancelled here, so it goes ahead
    ''' whatever DataSave returns.
    ''' </summary>
    Private Sub frmDiary_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        DataSave()
    End Sub
#End Region



End Class
