Option Explicit On

Imports System.Data.OleDb
''' <summary>
''' Loads, saves and change-logs tblDiary rows through one connection and one adapter built in the
''' constructor.
''' </summary>
Public Class Diary


#Region "Variables & Types"
    Private DIARY_SELECT As String = "qryDiary"
    ''' <summary>
    ''' The ? markers are bound by position, not by name, so this column list must stay in the same
    ''' order as the insert parameters built in createAdapter.
    ''' </summary>
    Private DIARY_INSERT As String = "INSERT INTO tblDiary([Text], Dollars, [Date], SubjectID, SubjectTypeID, CategoryID, TypeID, StatusID, [UserName], isLog, LogDiaryID, LogDateTime) " & _
                                    "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
    ''' <summary>
    ''' Same positional rule as the insert. The final ? for ID binds to Original_ID, which must stay
    ''' the last update parameter.
    ''' </summary>
    Private DIARY_UPDATE As String = "UPDATE tblDiary SET [Text] = ?, Dollars = ?, [Date] = ?, SubjectID = ?, SubjectTypeID = ?, CategoryID = ?, TypeID = ?, StatusID = ?, [UserName] = ?, isLog=?, LogDiaryID=?, LogDateTime=? WHERE (ID = ?)"
    Private DIARY_DELETE As String = "DELETE FROM tblDiary WHERE (ID = ?)"
    Private DIARY_STANDARDENTRIES As String = "qryDiaryStandardEntriesGet"
    Private DIARY_NOSTANDARDENTRIES As String = "qryContactsWithoutDefaultDiaryEntries"

    Private WithEvents mDA As OleDbDataAdapter
    Private WithEvents mConn As OleDbConnection
    Private WithEvents selectCMD As OleDbCommand
    Private WithEvents updateCMD As OleDbCommand
    Private WithEvents insertCMD As OleDbCommand
    Private WithEvents deleteCMD As OleDbCommand
#End Region

#Region "Constructors"
    Public Sub New()
        Try
            ' The connection is not opened here, because Fill and Update open a closed connection
            ' and close it again. If construction fails, the error is only logged and later calls
            ' fail on the incomplete adapter.
            mConn = New OleDbConnection(gConnString)
            mDA = New OleDbDataAdapter

            AddHandler mDA.FillError, AddressOf FillError
            AddHandler mDA.RowUpdated, AddressOf updateresults
            selectCMD = New OleDbCommand(DIARY_SELECT, mConn)
            updateCMD = New OleDbCommand(DIARY_UPDATE, mConn)
            insertCMD = New OleDbCommand(DIARY_INSERT, mConn)
            deleteCMD = New OleDbCommand(DIARY_DELETE, mConn)
            ' This must follow the command creation above, since createAdapter adds parameters to
            ' those commands.
            Me.createAdapter()

        Catch e As Exception
            msg("Error creating Diary object:", "New", e)
        End Try
    End Sub
#End Region

#Region "Methods - Public"

    '  LookupsGet
    '   Purpose:        Adds data from all lookup tables to the passed DataSet
    '   Arguments:      Existing Diary dataset
    '   Returns:        True/False on error
    '   Date Created:   12/09/2004
    '   CR            Date      Init    Desc
    '   001           12/09/2004      Added primary key for tblDiaryRecordCategory, to provide either parent or child levels for relation with tblDiary
    Private Function LookupsGet(ByRef DS As DataSet) As Boolean

        ' TableDirect reads each lookup table whole, by name, into the caller's DataSet.
        Dim da As New OleDbDataAdapter

        Try
            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = mConn
            da.SelectCommand.CommandType = CommandType.TableDirect
            da.SelectCommand.CommandText = "tblDiaryRecordStatus"
            da.Fill(DS, "tblDiaryRecordStatus")
            With DS.Tables("tblDiaryRecordStatus")
                .PrimaryKey = New DataColumn() {DS.Tables("tblDiaryRecordStatus").Columns("ID")}
            End With
            ' Columns(0) is taken as the key, so each lookup table must have ID as its first
            ' column. Child columns are found by position in the Diary table, which must already
            ' be filled.
            Dim parentColumn As DataColumn = DS.Tables("tblDiaryRecordStatus").Columns(0)
            Dim childColumn As DataColumn = _
                DS.Tables("Diary").Columns(enumDiaryCols.colStatusID)
            Dim relation As DataRelation
            ' The integer names become the strings "15", "16" and "17". Names must be unique in
            ' DS.Relations, so calling this twice on one DataSet throws at the first Add. Adding a
            ' relation also adds a foreign key constraint, so every value already in the Diary
            ' column must exist in the lookup table.
            relation = New DataRelation(15, parentColumn, childColumn)
            DS.Relations.Add(relation)

            da.SelectCommand.CommandText = "tblDiaryRecordType"
            da.Fill(DS, "tblDiaryRecordType")
            With DS.Tables("tblDiaryRecordType")
                .PrimaryKey = New DataColumn() {DS.Tables("tblDiaryRecordType").Columns(0)}
            End With
            parentColumn = DS.Tables("tblDiaryRecordType").Columns(0)
            childColumn = DS.Tables("Diary").Columns("TypeID")
            relation = New DataRelation(16, parentColumn, childColumn)
            DS.Relations.Add(relation)

            da.SelectCommand.CommandText = "tblDiaryRecordCategory"
            da.Fill(DS, "tblDiaryRecordCategory")
            With DS.Tables("tblDiaryRecordCategory")
                .PrimaryKey = New DataColumn() {DS.Tables("tblDiaryRecordCategory").Columns("ID")}
            End With
            parentColumn = DS.Tables("tblDiaryRecordCategory").Columns(0)
            childColumn = DS.Tables("Diary").Columns(enumDiaryCols.colCategoryID)
            relation = New DataRelation(17, parentColumn, childColumn)
            DS.Relations.Add(relation)
            Return True
        Catch err As Exception
            msg("Error getting Diary lookup data:", "LookupsGet", err)
        Finally
            da = Nothing
        End Try
    End Function

    '  DSget
    '   Purpose:        Create a populated diary DataSet
    '   Arguments:      
    '   Returns:        populated Diary DataSet
    '   Date Created:   06/30/2004
    Public Function DSget(ByVal getLookupsToo As Boolean, _
                            Optional ByVal datStart As Date = #1/1/1990#, Optional ByVal datEnd As Date = #1/1/2090#, _
                            Optional ByVal SubjectID As Integer = 0, Optional ByVal SubjectTypeID As Integer = 0, Optional ByVal StatusID As Integer = 0, _
                            Optional ByVal TypeID As Integer = 0, Optional ByVal CategoryID As Integer = 0, _
                            Optional ByVal Options As enumDiaryDSOptions = enumDiaryDSOptions.DiaryEntries) As DataSet

        Dim DS As New DataSet("DiaryDS")

        Try
            ' Assign incoming parameters
            mDA.SelectCommand.Parameters(0).Value = datStart
            mDA.SelectCommand.Parameters(1).Value = datEnd
            mDA.SelectCommand.Parameters(2).Value = SubjectID
            mDA.SelectCommand.Parameters(3).Value = SubjectTypeID
            mDA.SelectCommand.Parameters(4).Value = StatusID
            mDA.SelectCommand.Parameters(5).Value = TypeID
            mDA.SelectCommand.Parameters(6).Value = CategoryID
            mDA.SelectCommand.Parameters(7).Value = Options

            mDA.Fill(DS, "Diary")
            With DS.Tables("Diary")
                .PrimaryKey = New DataColumn() {DS.Tables("Diary").Columns("ID")}
            End With
            ' New rows get temporary keys -1, -2, ... which cannot collide with loaded IDs as long
            ' as those are positive. The insert command sends no ID, so the database assigns the
            ' real one.
            DS.Tables("Diary").Columns("ID").AutoIncrement = True
            DS.Tables("Diary").Columns("ID").AutoIncrementSeed = -1
            DS.Tables("Diary").Columns("ID").AutoIncrementStep = -1
            ' Column positions follow the qryDiary column order. ChangesLog and StandardEntriesAdd
            ' use the same positions, so reordering the query breaks all three.
            DS.Tables("Diary").Columns(enumDiaryCols.colSubjectName).DefaultValue = ""
            DS.Tables("Diary").Columns(enumDiaryCols.colSubjectID).DefaultValue = 0
            DS.Tables("Diary").Columns(enumDiaryCols.colSubjectTypeID).DefaultValue = 1
            DS.Tables("Diary").Columns(enumDiaryCols.colStatusID).DefaultValue = 1
            DS.Tables("Diary").Columns(enumDiaryCols.colTypeID).DefaultValue = 1
            DS.Tables("Diary").Columns(enumDiaryCols.colCategoryID).DefaultValue = 1
            DS.Tables("Diary").Columns(enumDiaryCols.colDollars).DefaultValue = 0D
            DS.Tables("Diary").Columns(enumDiaryCols.colText).DefaultValue = ""
            ' Today() and gWinUser are read when DSget runs, not when a row is added. A DataSet
            ' kept past midnight still defaults new rows to the earlier date.
            DS.Tables("Diary").Columns(enumDiaryCols.colDate).DefaultValue = Today()
            DS.Tables("Diary").Columns(enumDiaryCols.colUserName).DefaultValue = gWinUser
            DS.Tables("Diary").Columns(enumDiaryCols.colIsLog).DefaultValue = 0
            DS.Tables("Diary").Columns(enumDiaryCols.colLogDiaryID).DefaultValue = 0
            ' LogDateTime #1/1/1980#, isLog 0 and LogDiaryID 0 are the defaults for ordinary
            ' entries. ChangesLog overwrites all three for log rows.
            DS.Tables("Diary").Columns(enumDiaryCols.colLogDate).DefaultValue = #1/1/1980#
            DS.Tables("Diary").Columns(enumDiaryCols.colSubjectType).DefaultValue = "Mentor"    'SubjectType
            DS.Tables("Diary").Columns(enumDiaryCols.colStatus).DefaultValue = "Not Done"    'RecordStatus
            DS.Tables("Diary").Columns(enumDiaryCols.colType).DefaultValue = "Initial Contact"    'RecordType
            DS.Tables("Diary").Columns(enumDiaryCols.colCategory).DefaultValue = "Contacts"    'RecordCategory
            ' LookupsGet's result is ignored. If it fails, the DataSet is still returned, lacking
            ' some lookup tables or relations.
            If getLookupsToo Then LookupsGet(DS)
            Return DS
        Catch err As Exception
            msg("Error getting Diary data:", "DSget", err)
        Finally
            ' Return DS has already taken its value when this Finally runs, so the caller still
            ' gets the DataSet. After an error the function returns Nothing.
            DS = Nothing
        End Try
    End Function

    '  DSsave
    '   Purpose:        Save changes to Diary DataSet
    '   Arguments:      
    '   Returns:        True / False on error
    '   Date Created:   06/30/2004
    Public Function DSsave(ByVal DS As DataSet) As Boolean

        Dim DScopy As DataSet

        ' Copy before Update, because Update accepts changes: afterwards rows are Unchanged and
        ' deleted rows are gone. ChangesLog needs the copy's row states and Original values to
        ' describe what changed.
        DScopy = DS.Copy()
        Try
            ' The new rows of both, in the same order: Update gives those of DS the IDs the
            ' database assigns (updateresults), and the copy's rows take them for the log.
            Dim added() As DataRow = DS.Tables("Diary").Select("", "", DataViewRowState.Added)
            Dim addedCopy() As DataRow = DScopy.Tables("Diary").Select("", "", DataViewRowState.Added)
            mDA.Update(DS, "Diary")
            For i As Integer = 0 To added.Length - 1 : addedCopy(i)(0) = added(i)(0) : Next
            ' Logging runs only after Update succeeds, and it goes through gDiary rather than this
            ' instance. ChangesLog catches and logs its own errors, so DSsave still returns True
            ' when logging fails.
            gDiary.ChangesLog(DScopy)
            Return True
        Catch err As Exception
            msg("Error saving Diary data:", "DSsave", err)
        Finally
            DScopy = Nothing
            DS = Nothing
        End Try
    End Function

    '  createAdapter
    '   Purpose:        Build the OleDbCommands and DataAdapter; assign to class-level variables
    '   Arguments:      
    '   Returns:        False on error
    '   Date Created:   07/01/2004
    '   Date Changed:   07/08/2004      Modified so mDA.Update generated insert and updates so changes history could recreate inserted records
    '   CR    Date          Init    Desc
    '   001   02/06/2005            Added OptionsAvailable parameter to tell stored procedure what type of data to return
    Private Function createAdapter() As Boolean

        Try
            selectCMD.CommandTimeout = 30
            selectCMD.CommandType = CommandType.StoredProcedure

            ' OLE DB binds these by position, so this order must match the parameters of qryDiary
            ' and the indexes DSget assigns.
            selectCMD.Parameters.Add("pStart", OleDbType.Date)
            selectCMD.Parameters.Add("pEnd", OleDbType.Date)
            selectCMD.Parameters.Add("pSubjectID", OleDbType.Integer)
            selectCMD.Parameters.Add("pSubjectTypeID", OleDbType.Integer)
            selectCMD.Parameters.Add("pStatusID", OleDbType.Integer)
            selectCMD.Parameters.Add("pRecordTypeID", OleDbType.Integer)
            selectCMD.Parameters.Add("pCategoryID", OleDbType.Integer)
            selectCMD.Parameters.Add("pOptions", OleDbType.Integer)

            ' Build INSERT parameters.  Initial value for each parameter 
            ' is only used if using ADO.NET to save dataset to database.
            insertCMD.Parameters.Add(New OleDbParameter("Text", OleDbType.VarWChar, 0, "Text"))
            insertCMD.Parameters.Add(New OleDbParameter("Dollars", OleDbType.Currency, 0, "Dollars"))
            ' DBDate carries only the date, so any time of day in the Date column is not saved.
            ' LogDateTime uses OleDbType.Date and keeps its time.
            insertCMD.Parameters.Add(New OleDbParameter("Date", OleDbType.DBDate, 0, "Date"))
            insertCMD.Parameters.Add(New OleDbParameter("SubjectID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "SubjectID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("SubjectTypeID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "SubjectTypeID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("CategoryID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "CategoryID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("TypeID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "TypeID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("StatusID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "StatusID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("UserName", OleDbType.VarWChar, 0, "UserName"))
            insertCMD.Parameters.Add(New OleDbParameter("IsLog", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "IsLog", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("LogDiaryID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "LogDiaryID", DataRowVersion.Current, Nothing))
            insertCMD.Parameters.Add(New OleDbParameter("LogDateTime", OleDbType.Date, 0, "LogDateTime"))
            ' Build UPDATE parameters
            ' Hook for the DataColumn and Original/Current version so the adapter can get
            ' the correct value from the DataSet when preparing to update.  
            updateCMD.Parameters.Add(New OleDbParameter("Text", OleDbType.VarWChar, 0, "Text"))
            updateCMD.Parameters.Add(New OleDbParameter("Dollars", OleDbType.Currency, 0, "Dollars"))
            updateCMD.Parameters.Add(New OleDbParameter("Date", OleDbType.DBDate, 0, "Date"))
            updateCMD.Parameters.Add(New OleDbParameter("SubjectID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "SubjectID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("SubjectTypeID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "SubjectTypeID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("CategoryID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "CategoryID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("TypeID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "TypeID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("StatusID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "StatusID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("UserName", OleDbType.VarWChar, 0, "UserName"))
            updateCMD.Parameters.Add(New OleDbParameter("IsLog", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "IsLog", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("LogDiaryID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "LogDiaryID", DataRowVersion.Current, Nothing))
            updateCMD.Parameters.Add(New OleDbParameter("LogDateTime", OleDbType.Date, 0, "LogDateTime"))
            ' Apply the original version to ID column for the primary key
            updateCMD.Parameters.Add(New OleDbParameter("Original_ID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            ' Deleted rows have only an Original version, so the key must come from it.
            deleteCMD.Parameters.Add(New OleDbParameter("Original_ID", OleDbType.Integer, 0, ParameterDirection.Input, _
                                                 False, CType(10, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))

            mDA.DeleteCommand = deleteCMD
            mDA.InsertCommand = insertCMD
            mDA.SelectCommand = selectCMD
            mDA.UpdateCommand = updateCMD
            Return True
        Catch err As Exception
            msg("Error creating Diary data adapter:", "createAdapter", err)
        Finally
        End Try

    End Function

    '  FillError
    '   Purpose:        Respond to FillError event of DataAdapter (this does not mean there is an error, but only that the event is raised.
    '                       An actual error will also raise another event.)
    '                   The actual message can be seen by stepping throughthe args and inspcting args.Errors(x).Values(y)
    '   Arguments:      
    '   Returns:        No return - called as an event
    '   Date Created:   07/01/2004
    Private Sub FillError(ByVal sender As Object, ByVal args As FillErrorEventArgs)
        ' Errors inside the handler are ignored so they cannot escape into Fill. args.Continue
        ' stays False, so Fill still throws and DSget's Catch logs it.
        On Error Resume Next
        msg(args.Errors.ToString())
    End Sub

    '  updateResults
    '   Purpose:        When performing an update (insert, update, delete), this DataAdapter event is raised on execution of the update.
    '                       The args parameter can be tested to see how many rows were inserted, updated, or deleted.  If a row had an error,
    '                       the message is written to the Errors log.
    '   Arguments:      
    '   Returns:        No return - called as an event
    '   Date Created:   07/01/2004
    Private Sub updateresults(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
        On Error Resume Next
        ' RowUpdated fires for every row written, including the log rows from ChangesLog and the
        ' rows from StandardEntriesAdd.
        If args.Row.HasErrors Then
            msg(args.Row.RowError.ToString(), "updateResults")
        End If
        ' An inserted row takes the ID the database gave it in place of its temporary negative
        ' one, so the same row can be updated or deleted later.
        If args.Errors Is Nothing And args.StatementType = StatementType.Insert Then args.Row("ID") = New OleDbCommand("SELECT @@IDENTITY", mConn).ExecuteScalar()
    End Sub

    '  ChangesLog
    '   Purpose:        Create messages in the tblDiary table for each change in the contact table.  For example, for a 
    '                       contact "jane smith" change her last name from smith to jones, will produce a record in the Diary
    '                       table which looks like "07/01/2004 10:00:00 am - [cuser]] changed contact record 2456 - 
    '                       Update, LastName= jones, original=smith"
    '   Arguments:      
    '   Returns:        True / False
    '   Date Created:   07/01/2004
    '   CR    Date          Init    Desc
    '   001   12/18/2004            changes insert into diary to use Diary.Datestart as Date property of new row
    Public Function ChangesLog(ByVal DS As DataSet) As Boolean

        Dim DSdiary As DataSet
        Dim row As DataRow
        Dim rowDiary As DataRow
        Dim table As DataTable
        Dim current As String
        Dim f As Integer
        Dim s As String

        Try
            ' Only the schema, defaults and negative keys of this DataSet are needed. Any rows it
            ' loads stay Unchanged, and Update does not write them.
            DSdiary = Me.DSget(False, #1/1/1990#, #1/1/2090#, 999)
            table = DS.Tables(0)
            For Each row In table.Rows
                current = ""
                ' If this contact record is new in the DataSet (not db) or
                ' has changed in the DataSet (from when the DataSet was created), then
                ' traverse the table columns, comparing current value to the original value
                ' and if different, add to the iCurrent string for storing on the Diary record
                If row.RowState = DataRowState.Added Or _
                    row.RowState = DataRowState.Modified Or _
                    row.RowState = DataRowState.Deleted Then
                    current = row.RowState.ToString + Environment.NewLine
                    ' A deleted row has no current values to read. DS is the caller's copy (its
                    ' lookup rows may be missing), so the original values are brought back.
                    If row.RowState = DataRowState.Deleted Then DS.EnforceConstraints = False : row.RejectChanges()
                    ' under this case, all columns are included even if not changed
                    ' originally, does NOT add an entry in contact record
                    For f = 0 To table.Columns.Count - 1
                        If row.HasVersion(DataRowVersion.Original) Then
                            ' Where an Original version exists, columns below 5 are listed even
                            ' when unchanged, so each log text carries the record's first five
                            ' values. Added rows have no Original, so every column is listed.
                            If (Not row.Item(f, DataRowVersion.Original).ToString() = row.Item(f).ToString()) Or f < 5 Then
                                current += table.Columns(f).ColumnName + "=" + _
                                    row.Item(f).ToString() + Environment.NewLine + _
                                    "     original=" + row.Item(f, DataRowVersion.Original).ToString() + Environment.NewLine
                            End If
                        Else
                            current += table.Columns(f).ColumnName + "=" + _
                                row.Item(f).ToString() + Environment.NewLine
                        End If
                    Next
                    System.Console.WriteLine(current)
                    'Now insert a Diary entry for this change, and repeat for each change in table.mdb.
                    rowDiary = DSdiary.Tables(0).NewRow

                    With rowDiary

                    Select Case DS.Tables(0).TableName
                        Case "Diary"
                            ' Rows that are themselves log entries (column 10 set) are skipped, so
                            ' saving log rows never writes logs of logs.
                            If Not CBool(row(enumDiaryCols.colIsLog)) Then
                                .Item(enumDiaryCols.colDate) = row(enumDiaryCols.colDate)
                                .item(enumDiaryCols.colSubjectID) = row(enumDiaryCols.colSubjectID)
                                .Item(enumDiaryCols.colSubjectTypeID) = row(enumDiaryCols.colSubjectTypeID)
                                .Item(enumDiaryCols.colTypeID) = row(enumDiaryCols.colTypeID)
                                .Item(enumDiaryCols.colCategoryID) = row(enumDiaryCols.colCategoryID)
                                .Item(enumDiaryCols.colStatusID) = row(enumDiaryCols.colStatusID)
                                .Item(enumDiaryCols.colText) = current
                                .Item(enumDiaryCols.colDollars) = row(enumDiaryCols.colDollars)
                                .Item(enumDiaryCols.colUserName) = gWinUser
                                .Item(enumDiaryCols.colIsLog) = 1
                                ' LogDiaryID points back to the diary row whose change is being
                                ' logged.
                                .Item(enumDiaryCols.colLogDiaryID) = row(enumDiaryCols.colID)
                                .Item(enumDiaryCols.colLogDate) = Now
                                DSdiary.Tables(0).Rows.Add(rowDiary)
                            End If
                        Case "Rels"
                            .Item(enumDiaryCols.colDate) = Today
                            ' The logged table's first two columns are taken as the subject ID and
                            ' subject type ID.
                            .item(enumDiaryCols.colSubjectID) = row(0)
                            .Item(enumDiaryCols.colSubjectTypeID) = row(1)
                            .Item(enumDiaryCols.colTypeID) = 91
                            .Item(enumDiaryCols.colCategoryID) = enumDiaryCategories.Rels
                            .Item(enumDiaryCols.colStatusID) = 3
                            .Item(enumDiaryCols.colText) = current
                            .Item(enumDiaryCols.colDollars) = 0D
                            .Item(enumDiaryCols.colUserName) = gWinUser
                            .Item(enumDiaryCols.colIsLog) = 1
                            .Item(enumDiaryCols.colLogDiaryID) = 0
                            .Item(enumDiaryCols.colLogDate) = Now
                            DSdiary.Tables(0).Rows.Add(rowDiary)
                        Case Else
                            .Item(enumDiaryCols.colDate) = Today
                            .item(enumDiaryCols.colSubjectID) = row(0)
                            .Item(enumDiaryCols.colSubjectTypeID) = row(1)
                            .Item(enumDiaryCols.colTypeID) = 91
                            .Item(enumDiaryCols.colCategoryID) = enumDiaryCategories.Contacts
                            .Item(enumDiaryCols.colStatusID) = 3
                            .Item(enumDiaryCols.colText) = current
                            .Item(enumDiaryCols.colDollars) = 0D
                            .Item(enumDiaryCols.colUserName) = gWinUser
                            .Item(enumDiaryCols.colIsLog) = 1
                            .Item(enumDiaryCols.colLogDiaryID) = 0
                            .Item(enumDiaryCols.colLogDate) = Now
                            DSdiary.Tables(0).Rows.Add(rowDiary)
                    End Select

                    End With
                    rowDiary = Nothing

                End If
            Next
            DSdiary.GetChanges()
            mDA.Update(DSdiary, "Diary")
            Return True
        Catch err As Exception
            msg("Error logging changes:", "ChangesLog", err)
        Finally
            ' Clearing these ByVal references affects only the locals, not the caller's DataSet.
            DS = Nothing
            DSdiary = Nothing
        End Try
    End Function

    '  StandardEntriesAdd
    '   Purpose:        Creates default diary entries for all contacts missing them
    '   Arguments:      
    '   Returns:        True/False
    '   Date Created:   01/30/2005
    Public Function StandardEntriesAdd(ByVal SubjectCategoryID As Integer, ByVal dStart As Date) As Boolean
        ' SubjectCategory - 2=Mentors, 3=Mentees, 4=Volunteers, 5=Activity and Resources
        Dim ID As Integer
        Dim SubjectTypeID As Integer
        Dim dobValue As DateTime

        ' cmdStandardEntries to get Contact data which typically requires default diary entries
        Dim cmdNoEntriesGet As OleDbCommand
        Dim oconDL As OleDbConnection
        Dim readerDL As OleDbDataReader

        ' cmdStandardInfoGet is a command to get Standard Diary entries to be inserted for every contact of the matching Contact type
        ' Returned row from cmdStandardInfo reader will have multiple groups of Diary information
        Dim cmdStandardInfoGet As OleDbCommand
        Dim oconMDBInsert As OleDbConnection
        Dim readerGET As OleDbDataReader

        ' Add new Diary entries to the empty Diary dataset, based on fields from reader
        Dim DSinsert As DataSet
        Dim row As DataRow
        Try
            ' Two connections are used because readerDL keeps this one busy until the end. An OLE
            ' DB connection cannot run another command while a reader on it is open.
            oconDL = New OleDbConnection(gConnString)
            cmdNoEntriesGet = New OleDbCommand(DIARY_NOSTANDARDENTRIES, oconDL)
            cmdNoEntriesGet.CommandType = CommandType.StoredProcedure
            oconDL.Open()
            readerDL = cmdNoEntriesGet.ExecuteReader

            ' With no contacts to process, GoTo jumps to Return True. Finally still runs, and its
            ' Close calls on objects never created fail silently inside their own Try blocks.
            If readerDL.HasRows = False Then
                GoTo finish
            End If

            ' New rows get the schema, defaults and negative keys set by DSget. The inverted date
            ' range and emptyset are passed through to the query.
            DSinsert = DSget(False, #1/1/1990#, #1/1/1900#, -999, 0, 0, 0, 0, enumDiaryDSOptions.emptyset)
            oconMDBInsert = New OleDbConnection(gConnString)
            oconMDBInsert.Open()
            Do While readerDL.Read()
                ID = CInt(readerDL("ID"))
                SubjectTypeID = CInt(readerDL("Type"))
                ' Column 3 is checked by position and then read by name as DOB, so DOB must be the
                ' fourth column of the query result. #1/1/1900# marks a missing birth date and is
                ' tested below, so a real birth date on that day is treated as missing.
                If readerDL.IsDBNull(3) = True Then
                    dobValue = #1/1/1900#
                Else
                    dobValue = CDate(readerDL("DOB"))
                End If
                ' A new command for each contact runs on the second connection.
                cmdStandardInfoGet = New OleDbCommand(DIARY_STANDARDENTRIES, oconMDBInsert)
                cmdStandardInfoGet.CommandType = CommandType.StoredProcedure
                cmdStandardInfoGet.Parameters.Add("pSubjectTypeID", SubjectTypeID)
                cmdStandardInfoGet.Parameters.Add("pSubjectCategoryID", SubjectCategoryID)
                readerGET = cmdStandardInfoGet.ExecuteReader

                If readerGET.HasRows = True Then
                    Dim d, d1, DOBstandardInt As Integer
                    With readerGET
                        Do While readerGET.Read()
                            'DOBstandardInt is type of entry: 0 means entire year from 1/1 thru 12/31, 1-999 is delta days from Start
                            DOBstandardInt = CInt(.Item(enumDiaryStandardEntriesCols.RecordTypeID))
                            ' Add dummy row to indicate DOB is needed in the Contact Page
                            If DOBstandardInt = 22 Then
                                If dobValue <> #1/1/1900# Then
                                    ' Example: a DOB of 15 Jun 1980 becomes 5 Jun 1980, and the
                                    ' loop's first pass makes it 5 Jun 1981. With dStart 1 Jan
                                    ' 2005, only 5 Jun 2005 through 5 Jun 2016 fall inside the
                                    ' twelve-year window, giving twelve entries. A birth date more
                                    ' than a hundred years before dStart yields none.
                                    dobValue = dobValue.AddDays(-10)
                                    For d = 1 To 100
                                        dobValue = DateAdd("yyyy", 1, dobValue)
                                        If dobValue > dStart And dobValue < DateAdd("yyyy", 12, dStart) Then
                                            row = DSinsert.Tables(0).NewRow
                                            row.Item(enumDiaryCols.colDate) = dobValue
                                            row.Item(enumDiaryCols.colSubjectID) = ID
                                            row.Item(enumDiaryCols.colSubjectTypeID) = SubjectTypeID
                                            row.Item(enumDiaryCols.colTypeID) = .Item(enumDiaryStandardEntriesCols.RecordTypeID)
                                            row.Item(enumDiaryCols.colCategoryID) = SubjectCategoryID
                                            row.Item(enumDiaryCols.colStatusID) = enumDiaryRecType.InitialContact
                                            row.Item(enumDiaryCols.colText) = .Item(enumDiaryStandardEntriesCols.Text)
                                            row.Item(enumDiaryCols.colDollars) = 0
                                            row.Item(enumDiaryCols.colUserName) = gWinUser
                                            row.Item(enumDiaryCols.colIsLog) = 0
                                            row.Item(enumDiaryCols.colLogDiaryID) = 0
                                            row.Item(enumDiaryCols.colLogDate) = Now
                                            DSinsert.Tables(0).Rows.Add(row)
                                        End If
                                    Next
                                Else
                                    row = DSinsert.Tables(0).NewRow
                                    row.Item(enumDiaryCols.colDate) = dStart
                                    row.Item(enumDiaryCols.colSubjectID) = ID
                                    row.Item(enumDiaryCols.colSubjectTypeID) = SubjectTypeID
                                    row.Item(enumDiaryCols.colTypeID) = .Item(enumDiaryStandardEntriesCols.RecordTypeID)
                                    row.Item(enumDiaryCols.colCategoryID) = SubjectCategoryID
                                    row.Item(enumDiaryCols.colStatusID) = enumDiaryRecType.InitialContact
                                    row.Item(enumDiaryCols.colText) = "get birthday - No birth date supplied for inserting " & _
                                        "periodic reminders into Diary - get a birth date and create Diary entries " & _
                                        "for next 10 years"
                                    row.Item(enumDiaryCols.colDollars) = 0
                                    row.Item(enumDiaryCols.colUserName) = gWinUser
                                    row.Item(enumDiaryCols.colIsLog) = 0
                                    row.Item(enumDiaryCols.colLogDiaryID) = 0
                                    row.Item(enumDiaryCols.colLogDate) = Now
                                    DSinsert.Tables(0).Rows.Add(row)
                                End If
                            ElseIf CBool(.Item(enumDiaryStandardEntriesCols.Repeat)) Then
                                ' Always 21 entries spaced the entry's Days apart, starting one
                                ' interval after dStart. Example: 30 gives days 30, 60, ... 630.
                                For d1 = CInt(.Item(enumDiaryStandardEntriesCols.Days)) To CInt(.Item(enumDiaryStandardEntriesCols.Days) * 21) Step CInt(.Item(enumDiaryStandardEntriesCols.Days))
                                    row = DSinsert.Tables(0).NewRow
                                    row.Item(enumDiaryCols.colDate) = dStart.AddDays(d1)
                                    row.Item(enumDiaryCols.colSubjectID) = ID
                                    row.Item(enumDiaryCols.colSubjectTypeID) = SubjectTypeID
                                    row.Item(enumDiaryCols.colTypeID) = .Item(enumDiaryStandardEntriesCols.RecordTypeID)
                                    row.Item(enumDiaryCols.colCategoryID) = SubjectCategoryID
                                    row.Item(enumDiaryCols.colStatusID) = enumDiaryRecType.InitialContact
                                    row.Item(enumDiaryCols.colText) = .Item(enumDiaryStandardEntriesCols.Text)
                                    row.Item(enumDiaryCols.colDollars) = 0
                                    row.Item(enumDiaryCols.colUserName) = gWinUser
                                    row.Item(enumDiaryCols.colIsLog) = 0
                                    row.Item(enumDiaryCols.colLogDiaryID) = 0
                                    row.Item(enumDiaryCols.colLogDate) = Now
                                    DSinsert.Tables(0).Rows.Add(row)
                                Next
                            Else
                                row = DSinsert.Tables(0).NewRow
                                ' A one-off entry the entry's Days after dStart.
                                row.Item(enumDiaryCols.colDate) = dStart.AddDays(CDbl(.Item(enumDiaryStandardEntriesCols.Days)))
                                row.Item(enumDiaryCols.colSubjectID) = ID
                                row.Item(enumDiaryCols.colSubjectTypeID) = SubjectTypeID
                                row.Item(enumDiaryCols.colTypeID) = .Item(enumDiaryStandardEntriesCols.RecordTypeID)
                                row.Item(enumDiaryCols.colCategoryID) = SubjectCategoryID
                                row.Item(enumDiaryCols.colStatusID) = enumDiaryRecType.InitialContact
                                row.Item(enumDiaryCols.colText) = .Item(enumDiaryStandardEntriesCols.Text)
                                row.Item(enumDiaryCols.colDollars) = 0
                                row.Item(enumDiaryCols.colUserName) = gWinUser
                                row.Item(enumDiaryCols.colIsLog) = 0
                                row.Item(enumDiaryCols.colLogDiaryID) = 0
                                row.Item(enumDiaryCols.colLogDate) = Now
                                DSinsert.Tables(0).Rows.Add(row)
                            End If
                        Loop
                    End With
                End If
                Try
                    ' readerGET must be closed before the next contact's ExecuteReader on
                    ' oconMDBInsert, or that call fails because of the open reader.
                    readerGET.Close()
                Catch
                End Try
            Loop
            ' All entries for every contact are saved by one Update at the end, so an error while
            ' reading saves nothing. Each row is its own command with no transaction, so an error
            ' during Update leaves earlier rows written.
            DSinsert.GetChanges()
            mDA.Update(DSinsert, "Diary")
finish:
            Return True
        Catch err As Exception
            ' ID is the last contact read, or 0 if the first query failed.
            msg("Error creating Standard Entries for " + ID.ToString() + ":", _
                "StandardEntriesAdd", err)
        Finally
            ' Each Close has its own Try, so an object that is Nothing or already closed does not
            ' stop the others.
            Try
                readerDL.Close()
            Catch
            End Try
            Try
                readerGET.Close()
            Catch
            End Try
            Try
                oconMDBInsert.Close()
            Catch
            End Try
            Try
                oconDL.Close()
            Catch
            End Try
            DSinsert = Nothing
        End Try
    End Function

    '  msg
    '   Purpose:        Add a message to the Error Log through a call to LogMsg.  The system connection is being passed in parameter list
    '                   in order to match the connection in the gBrCM class.
    '   Arguments:      
    '   Returns:        
    '   Date Created:   07/01/2004
    '   CR    Date          Init    Desc
    '   001   06/30/2005            Added Category parameter, added txtCategory code block
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", _
        Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, _
        Optional ByVal Category As Integer = 0) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "DiaryClass." + SourceMethod
            ' A Category of 0 is replaced by DBupdateError, and every source name is prefixed
            ' "DiaryClass.". Errors while logging are swallowed, and the function then returns
            ' False.
            If Category = 0 Then Category = enumGSCMerrorCategory.DBupdateError
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return True
        Catch ex As Exception
        End Try
    End Function


#End Region

End Class
