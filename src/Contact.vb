''' <summary>
''' Loads, filters and saves contact records through stored queries on one shared OLE DB connection
''' built from gConnString. The constructor wires two adapters: mDA selects, inserts, updates and
''' deletes the full "Contacts" table, while mDAlist only selects a searchable "ContactsList".
''' createAdapters must run before any Dataset method, because those methods set select parameters
''' by position and depend on the commands it configures. DatasetGet can also call LookupsGet to add
''' type, status and relationship-type tables, and relations tying the first two to Contacts. Errors
''' are caught in each method and passed to msg, which logs them through LogMsg instead of
''' rethrowing.
''' </summary>
Public Class Contact
    Private WithEvents selectListCMD As OleDb.OleDbCommand
    ''' <summary>
    ''' Full-table adapter, shared by DatasetGet (select) and DatasetSave (insert, update and
    ''' delete).
    ''' </summary>
    Private WithEvents mDA As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Select-only adapter for the filtered list; DatasetListGet fills it and it is never used to
    ''' save.
    ''' </summary>
    Private WithEvents mDAlist As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Opened and closed by the adapters themselves on each Fill or Update, so nothing here holds
    ''' it open.
    ''' </summary>
    Private WithEvents mConn As OleDb.OleDbConnection
    Private WithEvents selectCMD As OleDb.OleDbCommand
    Private WithEvents deleteCMD As OleDb.OleDbCommand
    Private WithEvents insertCMD As OleDb.OleDbCommand
    Private WithEvents updateCMD As OleDb.OleDbCommand
    ''' <summary>
    ''' Stored query names; each is passed as command text and run as CommandType.StoredProcedure
    ''' once createAdapters has run.
    ''' </summary>
    Private SP_SELECT As String = "qryContactsGet"
    Private SP_INSERT As String = "qryContactInsert"
    Private SP_UPDATE As String = "qryContactUpdate"
    Private SP_DELETE As String = "qryContactDelete"
    Private SP_SELECT_LIST As String = "qryContactsListSearchable"

    Public Sub New()
        Try
            mConn = New OleDb.OleDbConnection(gConnString)
            mDA = New OleDb.OleDbDataAdapter
            ' FillError and RowUpdated are routed to handlers that log row-level problems through
            ' msg.
            AddHandler mDA.FillError, AddressOf Me.FillError
            AddHandler mDA.RowUpdated, AddressOf Me.updateresults
            selectCMD = New OleDb.OleDbCommand(SP_SELECT, mConn)
            updateCMD = New OleDb.OleDbCommand(SP_UPDATE, mConn)
            insertCMD = New OleDb.OleDbCommand(SP_INSERT, mConn)
            deleteCMD = New OleDb.OleDbCommand(SP_DELETE, mConn)
            mDAlist = New OleDb.OleDbDataAdapter
            AddHandler mDAlist.FillError, AddressOf Me.FillError
            AddHandler mDAlist.RowUpdated, AddressOf Me.updateresults
            selectListCMD = New OleDb.OleDbCommand(SP_SELECT_LIST, mConn)
            ' Must come last, because it adds parameters to the commands created above and
            ' attaches them to both adapters.
            createAdapters()
        Catch ex As Exception
            ' On failure the object still exists, but later Dataset calls will hit missing
            ' commands or parameters and log their own errors.
            msg("Error creating Contact object:", "New", ex)
        Finally
        End Try
    End Sub


    ' GETS lookup values - tables which can change (are edited) or which we want to
    ' show on the interface, and which we do not want to hard code within the front end.
    ' We want to get these from the database in case they change - if they do, we need to
    ' change them at one point only (the database) rather than in the code or on the interface)
    Private Function LookupsGet(ByRef DS As DataSet) As Boolean
        ' A local adapter that shadows the field mDA, so the lookup fills never change the select
        ' command of the shared Contacts adapter.
        Dim mDA As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Dim ChildCol As DataColumn
        Try
            mDA.SelectCommand = New OleDb.OleDbCommand
            mDA.SelectCommand.Connection = Me.mConn
            ' TableDirect makes each CommandText below a table name, so each lookup table is read
            ' whole without SQL.
            mDA.SelectCommand.CommandType = CommandType.TableDirect

            ' Get contact types and sort DS
            mDA.SelectCommand.CommandText = "tblContactTypes"
            mDA.Fill(DS, "tblContactTypes")
            ' Only the default view is sorted; the row order in the table itself is unchanged.
            DS.Tables("tblContactTypes").DefaultView.Sort = "ID ASC"
            ' Get contact types and create relationship between tblContactTypes and Contacts
            Dim ParentCol As DataColumn = DS.Tables("tblContactTypes").Columns("ID") 'Parent table
            ' Needs a "Contacts" table with Type and Status columns already in DS, so this only
            ' works after DatasetGet's fill.
            ChildCol = DS.Tables("Contacts").Columns("Type") 'Child table
            Dim rel1 As New DataRelation("ContactType", ParentCol, ChildCol)
            ' Adding the relation also adds a constraint, so a Contacts Type with no matching ID
            ' in tblContactTypes makes this throw, and the catch below logs it.
            DS.Relations.Add(rel1)

            ' get contact status values and create relationship between tblStatus and Contacts
            mDA.SelectCommand.CommandText = "tblStatus"
            mDA.Fill(DS, "tblStatus")
            ParentCol = DS.Tables("tblStatus").Columns("ID") 'Parent table
            ChildCol = DS.Tables("Contacts").Columns("Status") 'Child table
            Dim rel2 As New DataRelation("ContactStatus", ParentCol, ChildCol)
            DS.Relations.Add(rel2)

            mDA.SelectCommand.CommandText = "tblRelationshipTypes"
            ' Filled under the name tblRelTypes rather than its database name; callers must use
            ' that name, and no relation is created for it.
            mDA.Fill(DS, "tblRelTypes")
            ' On any exception the function falls through and returns the Boolean default, False.
            Return True

        Catch ex As Exception
            msg("Error getting Contact lookup data:", "LookupsGet", ex)
        Finally
            ' Clears only the local reference; the shared mDA field is untouched.
            mDA = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The defaults give a wide date window and zero for the three IDs; the stored query decides
    ''' what a zero ID means.
    ''' </summary>
    Public Function DatasetGet(ByVal getLookupsToo As Boolean, Optional ByVal datStart As Date = #1/1/1990#, _
             Optional ByVal datEnd As Date = #1/1/2090#, Optional ByVal ObjectID As Integer = 0, _
                                    Optional ByVal ObjectTypeID As Integer = 0, Optional ByVal StatusID As Integer = 0) As DataSet
        Dim ds As New DataSet("Contacts")
        Try
            ' Parameters are positional OLE DB parameters in the order createAdapters added them:
            ' start, end, object ID, object type ID, status ID.
            mDA.SelectCommand.Parameters(0).Value = datStart
            mDA.SelectCommand.Parameters(1).Value = datEnd
            mDA.SelectCommand.Parameters(2).Value = ObjectID
            mDA.SelectCommand.Parameters(3).Value = ObjectTypeID
            mDA.SelectCommand.Parameters(4).Value = StatusID
            ' Fill opens and closes the closed connection itself and creates the Contacts table
            ' from the query's columns.
            mDA.Fill(ds, "Contacts")
            ' Tell the parent dataset what its primary key is
            Dim dtParent As DataTable = ds.Tables("Contacts")
            Dim myPrimaryKey(0) As DataColumn
            myPrimaryKey(0) = ds.Tables("Contacts").Columns("ID")
            ' A primary key on ID lets callers use Rows.Find and lets Update match rows after
            ' changes.
            dtParent.PrimaryKey = myPrimaryKey

            ' LookupsGet's result is ignored, so a lookup failure is only logged and the Contacts
            ' data is still returned.
            If getLookupsToo = True Then LookupsGet(ds)
            Return ds
        Catch ex As Exception
            msg("Error getting Contact data:", "DatasetGet", ex, ObjectID, ObjectTypeID)
        Finally
            ' Return ds has already taken its value before Finally runs, so this does not null the
            ' result; after an exception, Nothing is returned.
            ds = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Has no object ID parameter, unlike DatasetGet; filtering is by dates, type and status only.
    ''' </summary>
    Public Function DatasetListGet(ByVal getLookupsToo As Boolean, Optional ByVal datStart As Date = #1/1/1990#, _
             Optional ByVal datEnd As Date = #1/1/2090#, Optional ByVal ObjectTypeID As Integer = 0, _
                                    Optional ByVal StatusID As Integer = 0) As DataSet
        Dim ds As New DataSet("ContactsList")
        Try
            mDAlist.SelectCommand.Parameters(0).Value = datStart
            mDAlist.SelectCommand.Parameters(1).Value = datEnd
            mDAlist.SelectCommand.Parameters(2).Value = ObjectTypeID
            mDAlist.SelectCommand.Parameters(3).Value = StatusID
            ' Goes through mDAlist and the list query, so this dataset has no insert, update or
            ' delete wiring.
            mDAlist.Fill(ds, "ContactsList")
            ' Tell the parent dataset what its primary key is
            Dim dtParent As DataTable = ds.Tables("ContactsList")
            Dim myPrimaryKey(0) As DataColumn
            myPrimaryKey(0) = ds.Tables("ContactsList").Columns("ID")
            dtParent.PrimaryKey = myPrimaryKey
            ' Filters only the DefaultView: rows with Status of 80 or more stay in the table, but
            ' bound controls using the default view hide them.
            If gNoOldContacts > 0 Then ds.Tables("ContactsList").DefaultView.RowFilter = "Status<80"
            Return ds
        Catch ex As Exception
            msg("Error getting Contact list data:", "DatasetListGet", ex, 0, ObjectTypeID)
        Finally
            ' As in DatasetGet, this does not affect the returned value; an exception leads to a
            ' Nothing return.
            ds = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Expects DS in the shape DatasetGet makes, with a Contacts table whose first table is the one
    ''' checked for new rows.
    ''' </summary>
    Public Function DatasetSave(ByVal DS As DataSet) As Boolean
        ' The copy keeps each row's RowState; Update accepts changes on DS, so after it every row
        ' in DS would look Unchanged.
        Dim dsChanged As DataSet = DS.Copy
        Dim bSaved As Boolean = False
        Try
            ' Runs insertCMD, updateCMD or deleteCMD for each Added, Modified or Deleted row,
            ' matching parameters to columns by SourceColumn.
            mDA.Update(DS, "Contacts")
            DatasetSave = True

            ' Rev 1.1.8
            ' Check if any records are new. If so, update the diary:
            Dim dr As DataRow
            ' Uses the pre-save copy; one added row is enough to write the standard diary entries
            ' once, then the loop stops.
            For Each dr In dsChanged.Tables(0).Rows
                If dr.RowState = DataRowState.Added Then
                    gDiary.StandardEntriesAdd(enumDiaryCategories.Contacts, Today)
                    Exit For
                End If
            Next

            ' Gets the pre-save copy, so row states and original values still show what was
            ' changed.
            gDiary.ChangesLog(dsChanged)

        Catch ex As Exception
            msg("Error saving Contact data:", "DatasetSave", ex)
        Finally
            dsChanged = Nothing
            DS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds every parameter list and assigns commands to both adapters; it returns True only if
    ''' all steps finish without an exception.
    ''' </summary>
    Private Function createAdapters() As Boolean
        Try

            With selectCMD
                .CommandTimeout = 30
                .CommandType = CommandType.StoredProcedure
                ' The select parameters have no source column; DatasetGet sets their values by
                ' index before each fill.
                .Parameters.Add("pStart", OleDb.OleDbType.Date)
                .Parameters.Add("pEnd", OleDb.OleDbType.Date)
                .Parameters.Add("pObjectID", OleDb.OleDbType.Integer)
                .Parameters.Add("pObjectTypeID", OleDb.OleDbType.Integer)
                .Parameters.Add("pStatusID", OleDb.OleDbType.Integer)
            End With

            With insertCMD
                .CommandTimeout = 30
                .CommandType = CommandType.StoredProcedure
                ' OLE DB binds by position, not name, so this order must match the parameter order
                ' of the insert query. Each SourceColumn names the DataRow column whose current
                ' value is sent.
                .Parameters.Add("pType", OleDb.OleDbType.Integer, 0, "Type")
                .Parameters.Add("pFirstName", OleDb.OleDbType.VarWChar, 0, "FirstName")
                .Parameters.Add("pOtherNames", OleDb.OleDbType.VarWChar, 0, "OtherNames")
                .Parameters.Add("pLastName", OleDb.OleDbType.VarWChar, 0, "LastName")
                .Parameters.Add("pStreet1", OleDb.OleDbType.VarWChar, 0, "Street1")
                .Parameters.Add("pStreet2", OleDb.OleDbType.VarWChar, 0, "Street2")
                .Parameters.Add("pTown", OleDb.OleDbType.VarWChar, 0, "Town")
                .Parameters.Add("pState", OleDb.OleDbType.VarWChar, 0, "State")
                .Parameters.Add("pPostcode", OleDb.OleDbType.VarWChar, 0, "Postcode")
                .Parameters.Add("ppostStreet1", OleDb.OleDbType.VarWChar, 0, "postStreet1")
                .Parameters.Add("ppostStreet2", OleDb.OleDbType.VarWChar, 0, "postStreet2")
                .Parameters.Add("ppostTown", OleDb.OleDbType.VarWChar, 0, "postTown")
                .Parameters.Add("ppostState", OleDb.OleDbType.VarWChar, 0, "postState")
                .Parameters.Add("ppostPostcode", OleDb.OleDbType.VarWChar, 0, "postPostcode")
                .Parameters.Add("pHomePhone", OleDb.OleDbType.VarWChar, 0, "HomePhone")
                .Parameters.Add("pWorkPhone", OleDb.OleDbType.VarWChar, 0, "WorkPhone")
                .Parameters.Add("pMobile", OleDb.OleDbType.VarWChar, 0, "Mobile")
                .Parameters.Add("pFax", OleDb.OleDbType.VarWChar, 0, "Fax")
                .Parameters.Add("pEmail", OleDb.OleDbType.VarWChar, 0, "Email")
                .Parameters.Add("pDOB", OleDb.OleDbType.DBDate, 0, "DOB")
                .Parameters.Add("pGender", OleDb.OleDbType.VarWChar, 0, "Gender")
                .Parameters.Add("pAppliedDate", OleDb.OleDbType.DBDate, 0, "AppliedDate")
                .Parameters.Add("pSkills", OleDb.OleDbType.VarWChar, 0, "Skills")
                .Parameters.Add("pEnquiryDate", OleDb.OleDbType.DBDate, 0, "EnquiryDate")
                .Parameters.Add("pAcceptedDate", OleDb.OleDbType.DBDate, 0, "AcceptedDate")
                .Parameters.Add("pComment", OleDb.OleDbType.VarWChar, 0, "Comment")
                .Parameters.Add("pDeregisteredDate", OleDb.OleDbType.DBDate, 0, "DeregisteredDate")
                .Parameters.Add("pStatus", OleDb.OleDbType.Integer, 0, "Status")
                .Parameters.Add("pReferedFrom", OleDb.OleDbType.VarWChar, 0, "ReferedFrom")
                .Parameters.Add("pySchoolYear", OleDb.OleDbType.Integer, 0, "ySchoolYear")
                .Parameters.Add("pyCommentPre", OleDb.OleDbType.VarWChar, 0, "yCommentPre")
                .Parameters.Add("pyCommentPost", OleDb.OleDbType.VarWChar, 0, "yCommentPost")
                .Parameters.Add("pmEmployment", OleDb.OleDbType.VarWChar, 0, "mEmployment")
                .Parameters.Add("pmEducation", OleDb.OleDbType.VarWChar, 0, "mEducation")
                .Parameters.Add("pmReferee1", OleDb.OleDbType.VarWChar, 0, "mReferee1")
                .Parameters.Add("pmReferee2", OleDb.OleDbType.VarWChar, 0, "mReferee2")
                .Parameters.Add("pmRefereesChecked", OleDb.OleDbType.Integer, 0, "mRefereesChecked")
                .Parameters.Add("pmTrainingDone", OleDb.OleDbType.Integer, 0, "mTrainingDone")
                .Parameters.Add("pmPoliceCheckDone", OleDb.OleDbType.Integer, 0, "mPoliceCheckDone")
                .Parameters.Add("pPrivacy", OleDb.OleDbType.Integer, 0, "Privacy")
            End With

            With updateCMD
                .CommandTimeout = 30
                .CommandType = CommandType.StoredProcedure
                ' The update list is the insert list with ID added first; the update query must
                ' expect its parameters in this same order.
                .Parameters.Add("pID", OleDb.OleDbType.Integer, 0, "ID")
                .Parameters.Add("pType", OleDb.OleDbType.Integer, 0, "Type")
                .Parameters.Add("pFirstName", OleDb.OleDbType.VarWChar, 0, "FirstName")
                .Parameters.Add("pOtherNames", OleDb.OleDbType.VarWChar, 0, "OtherNames")
                .Parameters.Add("pLastName", OleDb.OleDbType.VarWChar, 0, "LastName")
                .Parameters.Add("pStreet1", OleDb.OleDbType.VarWChar, 0, "Street1")
                .Parameters.Add("pStreet2", OleDb.OleDbType.VarWChar, 0, "Street2")
                .Parameters.Add("pTown", OleDb.OleDbType.VarWChar, 0, "Town")
                .Parameters.Add("pState", OleDb.OleDbType.VarWChar, 0, "State")
                .Parameters.Add("pPostcode", OleDb.OleDbType.VarWChar, 0, "Postcode")
                .Parameters.Add("ppostStreet1", OleDb.OleDbType.VarWChar, 0, "postStreet1")
                .Parameters.Add("ppostStreet2", OleDb.OleDbType.VarWChar, 0, "postStreet2")
                .Parameters.Add("ppostTown", OleDb.OleDbType.VarWChar, 0, "postTown")
                .Parameters.Add("ppostState", OleDb.OleDbType.VarWChar, 0, "postState")
                .Parameters.Add("ppostPostcode", OleDb.OleDbType.VarWChar, 0, "postPostcode")
                .Parameters.Add("pHomePhone", OleDb.OleDbType.VarWChar, 0, "HomePhone")
                .Parameters.Add("pWorkPhone", OleDb.OleDbType.VarWChar, 0, "WorkPhone")
                .Parameters.Add("pMobile", OleDb.OleDbType.VarWChar, 0, "Mobile")
                .Parameters.Add("pFax", OleDb.OleDbType.VarWChar, 0, "Fax")
                .Parameters.Add("pEmail", OleDb.OleDbType.VarWChar, 0, "Email")
                .Parameters.Add("pDOB", OleDb.OleDbType.DBDate, 0, "DOB")
                .Parameters.Add("pGender", OleDb.OleDbType.VarWChar, 0, "Gender")
                .Parameters.Add("pAppliedDate", OleDb.OleDbType.DBDate, 0, "AppliedDate")
                .Parameters.Add("pSkills", OleDb.OleDbType.VarWChar, 0, "Skills")
                .Parameters.Add("pEnquiryDate", OleDb.OleDbType.DBDate, 0, "EnquiryDate")
                .Parameters.Add("pAcceptedDate", OleDb.OleDbType.DBDate, 0, "AcceptedDate")
                .Parameters.Add("pComment", OleDb.OleDbType.VarWChar, 0, "Comment")
                .Parameters.Add("pDeregisteredDate", OleDb.OleDbType.DBDate, 0, "DeregisteredDate")
                .Parameters.Add("pStatus", OleDb.OleDbType.Integer, 0, "Status")
                .Parameters.Add("pReferedFrom", OleDb.OleDbType.VarWChar, 0, "ReferedFrom")
                .Parameters.Add("pySchoolYear", OleDb.OleDbType.Integer, 0, "ySchoolYear")
                .Parameters.Add("pyCommentPre", OleDb.OleDbType.VarWChar, 0, "yCommentPre")
                .Parameters.Add("pyCommentPost", OleDb.OleDbType.VarWChar, 0, "yCommentPost")
                .Parameters.Add("pmEmployment", OleDb.OleDbType.VarWChar, 0, "mEmployment")
                .Parameters.Add("pmEducation", OleDb.OleDbType.VarWChar, 0, "mEducation")
                .Parameters.Add("pmReferee1", OleDb.OleDbType.VarWChar, 0, "mReferee1")
                .Parameters.Add("pmReferee2", OleDb.OleDbType.VarWChar, 0, "mReferee2")
                .Parameters.Add("pmRefereesChecked", OleDb.OleDbType.Integer, 0, "mRefereesChecked")
                .Parameters.Add("pmTrainingDone", OleDb.OleDbType.Integer, 0, "mTrainingDone")
                .Parameters.Add("pmPoliceCheckDone", OleDb.OleDbType.Integer, 0, "mPoliceCheckDone")
                .Parameters.Add("pPrivacy", OleDb.OleDbType.Integer, 0, "Privacy")
            End With

            With deleteCMD
                .CommandTimeout = 30
                .CommandType = CommandType.StoredProcedure
                ' Binds to the Original version of ID, so a deleted row, whose current values can
                ' no longer be read, still gives its key.
                .Parameters.Add(New OleDb.OleDbParameter("pID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, System.Convert.ToByte(10), System.Convert.ToByte(0), "ID", DataRowVersion.Original, Nothing))
            End With

            With selectListCMD
                .CommandTimeout = 30
                .CommandType = CommandType.StoredProcedure
                ' Four positional values, set by index 0 to 3 in DatasetListGet.
                .Parameters.Add("pStart", OleDb.OleDbType.Date)
                .Parameters.Add("pEnd", OleDb.OleDbType.Date)
                .Parameters.Add("pTypeID", OleDb.OleDbType.Integer)
                .Parameters.Add("pStatusID", OleDb.OleDbType.Integer)
            End With

            ' Only mDA gets write commands, so only DatasetSave can push changes.
            mDA.DeleteCommand = deleteCMD
            mDA.InsertCommand = insertCMD
            mDA.SelectCommand = selectCMD
            mDA.UpdateCommand = updateCMD
            mDAlist.SelectCommand = selectListCMD
            createAdapters = True
        Catch ex As Exception
            msg("Error creating Contact data adapters:", "createAdapters", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Logs the text of the exception for the row that failed to load; Resume Next keeps a logging
    ''' failure from raising inside the fill.
    ''' </summary>
    Private Sub FillError(ByVal sender As System.Object, ByVal args As System.Data.FillErrorEventArgs)
        On Error Resume Next
        msg(args.Errors.ToString(), "Fillerror")
    End Sub

    ''' <summary>
    ''' Runs after each row is sent during Update; only rows that the adapter marked with an error
    ''' are logged.
    ''' </summary>
    Private Sub updateresults(ByVal sender As System.Object, ByVal args As System.Data.OleDb.OleDbRowUpdatedEventArgs)
        On Error Resume Next
        If args.Row.HasErrors = True Then msg(args.Row.RowError.ToString(), "UpdateResults")
    End Sub

    'Creates an event log entry and displays a message to the user
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", _
       Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, _
            Optional ByVal Category As Integer = 0) As Boolean
        Try
            ' Every log entry gets a source of the form ContactClass.<method>, with "unknown" when
            ' no method is given.
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "ContactClass." & SourceMethod
            If Category = 0 Then
                Category = 1
            End If
            ' ID and Type go through from the caller so the log can name the record; a zero
            ' Category is turned into 1 first.
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return (True)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Appends interest text from two tables to the Skills field of matching contacts. Running it
    ''' twice appends the text twice.
    ''' </summary>
    Public Function updateInterests() As Boolean
        Dim myConn As OleDb.OleDbConnection
        Dim upDate As Boolean = False
        Try
            myConn = New OleDb.OleDbConnection(gConnString)
            Dim myDS As New DataSet("Interests")
            Dim sql As String
            Dim myCB As OleDb.OleDbCommand
            Dim myDA As OleDb.OleDbDataAdapter
            ' TableDirect reads the whole table; columns are then read by position, index 1 as the
            ' old ID and index 2 as the interest.
            myCB = New OleDb.OleDbCommand("Tbl_MentorInterests", myConn)
            myCB.CommandType = CommandType.TableDirect
            myDA = New OleDb.OleDbDataAdapter(myCB)
            ' Opened by hand, unlike the adapter fills elsewhere, because ExecuteNonQuery in the
            ' loops below needs an open connection.
            myConn.Open()
            myDA.Fill(myDS, "Tbl_MentorInterests")

            Dim myCMD As New OleDb.OleDbCommand
            myCMD.Connection = myConn
            Dim dr As DataRow

            For Each dr In myDS.Tables(0).Rows
                ' Only contacts of Type 1 are updated, matched on OldID; the two ? markers take
                ' the parameters in the order they are added.
                sql = "UPDATE tblContacts SET Skills = Skills & ? WHERE [Type]=1 AND OldID=?"
                myCMD.CommandText = sql
                myCMD.Parameters.Clear()
                ' For a mentor interest of Reading, " Reading, " is appended, so repeated rows
                ' build a comma-separated list.
                myCMD.Parameters.AddWithValue("pSkill", " " & dr(2).ToString & ", ")
                myCMD.Parameters.AddWithValue("pOldID", dr(1))
                myCMD.ExecuteNonQuery()
            Next

            myCB = New OleDb.OleDbCommand("Tbl_ChildInterests", myConn)
            myCB.CommandType = CommandType.TableDirect
            myDA = New OleDb.OleDbDataAdapter(myCB)
            myDA.Fill(myDS, "Tbl_ChildInterests")

            ' Read by name because this second fill is the dataset's second table.
            For Each dr In myDS.Tables("Tbl_ChildInterests").Rows
                sql = "UPDATE tblContacts SET Skills = Skills & ? WHERE [Type]=2 AND OldID=?"
                myCMD.CommandText = sql
                myCMD.Parameters.Clear()
                ' Child interests use a leading separator instead: Music is appended as ", Music"
                ' to Type 2 contacts.
                myCMD.Parameters.AddWithValue("pSkill", ", " & dr(2).ToString)
                myCMD.Parameters.AddWithValue("pOldID", dr(1))
                myCMD.ExecuteNonQuery()
            Next


            myConn.Close()
            updateInterests = True
        Catch ex As Exception
            msg("Error updating interests", "updateInterests", ex)
        Finally
            ' Closes the connection on the error path too; closing an already-closed connection
            ' does nothing.
            If Not myConn Is Nothing Then myConn.Close()
        End Try
    End Function

End Class
