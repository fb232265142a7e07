' Loads and saves relationship records through named stored queries over OLE DB, and hands them to
' callers as DataSets. The constructor builds one connection, which three adapters share: mDA
' carries select, insert, update and delete for full records, while mDAlist and mDAlistExt only
' select list views. createAdapters must run before any fetch, because it declares the positional
' parameters that DatasetGet and the list methods later fill by index. DatasetSave writes through
' mDA and then refills using whatever select values DatasetGet last set. Errors caught here go to
' msg for logging, and the public methods then return Nothing.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class Relationship

#Region " Instantiate Objects for Usage "

    ''' <summary>
    ''' mDA, mDAlist and mDAlistExt all run on mConn, and no method here opens it; each adapter
    ''' opens and closes it around every Fill or Update.
    ''' </summary>
    Private WithEvents mDA As OleDbDataAdapter
    Private WithEvents mConn As OleDbConnection
    Private WithEvents selectCMD As OleDbCommand
    Private WithEvents updateCMD As OleDbCommand
    Private WithEvents insertCMD As OleDbCommand
    Private WithEvents deleteCMD As OleDbCommand
    'for lists
    Private WithEvents mDAlist As OleDbDataAdapter
    Private WithEvents selectListCMD As OleDbCommand
    'for lists with extended data
    Private WithEvents mDAlistExt As OleDbDataAdapter
    Private WithEvents selectListExtCMD As OleDbCommand
    'declare the strings for instantiating the stored procedures
    Private SP_SELECT As String = "qryRelsGet"
    Private SP_INSERT As String = "qryRelInsert"
    Private SP_UPDATE As String = "qryRelUpdate"
    Private SP_DELETE As String = "qryRelDelete"
    Private SP_SELECT_LIST As String = "qryRelsList"
    Private SP_SELECT_LIST_EXT As String = "qryRelsListExt"

    ''' <summary>
    ''' Builds the connection, the adapters and their commands, and wires the fill and row-update
    ''' handlers, then calls createAdapters to declare parameters. If anything here throws, the
    ''' error is logged and the object is still returned, but its later commands or adapters may be
    ''' unset.
    ''' </summary>
    Public Sub New()
        'new relationship object
        'note there are three ways that this object might be called
        'from a list of relationships
        'from expanding a particular node
        'from expanding a particular node on a particular date
        Try
            mConn = New OleDbConnection(gConnString)
            mDA = New OleDbDataAdapter
            AddHandler mDA.FillError, AddressOf FillError
            AddHandler mDA.RowUpdated, AddressOf updateresults
            selectCMD = New OleDbCommand(SP_SELECT, mConn)
            updateCMD = New OleDbCommand(SP_UPDATE, mConn)
            insertCMD = New OleDbCommand(SP_INSERT, mConn)
            deleteCMD = New OleDbCommand(SP_DELETE, mConn)

            mDAlist = New OleDbDataAdapter
            AddHandler mDAlist.FillError, AddressOf FillError
            AddHandler mDAlist.RowUpdated, AddressOf updateresults
            selectListCMD = New OleDbCommand(SP_SELECT_LIST, mConn)

            mDAlistExt = New OleDbDataAdapter
            AddHandler mDAlistExt.FillError, AddressOf FillError
            AddHandler mDAlistExt.RowUpdated, AddressOf updateresults
            selectListExtCMD = New OleDbCommand(SP_SELECT_LIST_EXT, mConn)

            'Call the adapter creation method.
            createAdapters()
        Catch e As Exception
            msg("Error in new relationship object:", "New", e)
        End Try
    End Sub

#End Region


#Region " For Many "

    ''' <summary>
    ''' Fills a Rels table for the date range and filters, keyed on ID, and adds the lookup tables
    ''' and their relations when asked. With only getLookupsToo given, it sends the default date
    ''' range and zero for all three IDs; the stored query decides what zero means.
    ''' </summary>
    Public Function DatasetGet( _
        ByVal getLookupsToo As Boolean, _
        Optional ByVal datStart As Date = #1/1/1990#, _
        Optional ByVal datEnd As Date = #1/1/2090#, _
        Optional ByVal ObjectID As Integer = 0, _
        Optional ByVal ObjectTypeID As Integer = 0, _
        Optional ByVal StatusID As Integer = 0 _
        ) As DataSet
        'get list of all relationships within the dates specified
        Dim DS As DataSet = New DataSet("Rels")
        Try
            ' OLE DB passes stored-procedure parameters by position, so indexes 0 to 4 must follow
            ' the order in which createAdapters added pStart, pEnd, pObjectID, pObjectTypeID and
            ' pStatusID. These values stay on the command and are reused by the refill in
            ' DatasetSave.
            mDA.SelectCommand.Parameters(0).Value = datStart
            mDA.SelectCommand.Parameters(1).Value = datEnd

            mDA.SelectCommand.Parameters(2).Value = ObjectID
            mDA.SelectCommand.Parameters(3).Value = ObjectTypeID
            mDA.SelectCommand.Parameters(4).Value = StatusID

            ' A row the adapter cannot load raises FillError, whose handler logs it but leaves
            ' Continue false, so Fill still throws into the catch below.
            mDA.Fill(DS, "Rels")
            'set primary key
            Dim dtParent As DataTable = DS.Tables("Rels")
            Dim pkColumnsParent(0) As DataColumn
            pkColumnsParent(0) = DS.Tables("Rels").Columns("ID")
            ' A key on ID lets callers use Rows.Find by ID; duplicate IDs in the result make this
            ' assignment throw, and that error is logged by the catch.
            dtParent.PrimaryKey = pkColumnsParent

            If getLookupsToo Then
                'go get lookups added to the dataset
                LookupsGet(DS)
            End If

            Return DS
        Catch e As Exception
            msg("Error getting relationship records:", "DatasetGet", e)
        Finally
            ' Clearing DS here only clears the local variable, so the DataSet already chosen for
            ' return still reaches the caller. After a caught error the function ends without a
            ' Return and yields Nothing.
            DS = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Follows the DatasetGet pattern against qryRelsList, with four positional parameters (dates,
    ''' type, status) and no object ID.
    ''' </summary>
    Public Function DatasetListGet( _
        ByVal getLookupsToo As Boolean, _
        Optional ByVal datStart As Date = #1/1/1990#, _
        Optional ByVal datEnd As Date = #1/1/2090#, _
         Optional ByVal ObjectTypeID As Integer = 0, _
        Optional ByVal StatusID As Integer = 0 _
        ) As DataSet
        'get list of all relationships within the dates specified
        Dim DS As DataSet = New DataSet("RelsList")
        Try
            ' Indexes 0 to 3 match pStart, pEnd, pTypeID and pStatusID in the order createAdapters
            ' added them.
            mDAlist.SelectCommand.Parameters(0).Value = datStart
            mDAlist.SelectCommand.Parameters(1).Value = datEnd

            mDAlist.SelectCommand.Parameters(2).Value = ObjectTypeID
            mDAlist.SelectCommand.Parameters(3).Value = StatusID

            mDAlist.Fill(DS, "RelsList")
            'set primary key
            Dim dtParent As DataTable = DS.Tables("RelsList")
            Dim pkColumnsParent(0) As DataColumn
            pkColumnsParent(0) = DS.Tables("RelsList").Columns("ID")
            dtParent.PrimaryKey = pkColumnsParent

            Return DS
        Catch e As Exception
            msg("Error getting relationships list:", "DatasetListGet", e)
        Finally
            DS = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Like DatasetListGet, but runs qryRelsListExt with a contact ID as the third positional
    ''' parameter and fills a RelsListExt table keyed on ID.
    ''' </summary>
    Public Function DatasetListExtGet( _
        ByVal getLookupsToo As Boolean, _
        Optional ByVal datStart As Date = #1/1/1990#, _
        Optional ByVal datEnd As Date = #1/1/2090#, _
        Optional ByVal ContactID As Integer = 0, _
        Optional ByVal ObjectTypeID As Integer = 0, _
        Optional ByVal StatusID As Integer = 0 _
        ) As DataSet
        'get list of all relationships within the dates specified
        Dim DS As DataSet = New DataSet("RelsListExt")
        Try
            ' Indexes 0 to 4 match pStart, pEnd, pContactID, pTypeID and pStatusID as declared in
            ' createAdapters.
            mDAlistExt.SelectCommand.Parameters(0).Value = datStart
            mDAlistExt.SelectCommand.Parameters(1).Value = datEnd

            mDAlistExt.SelectCommand.Parameters(2).Value = ContactID
            mDAlistExt.SelectCommand.Parameters(3).Value = ObjectTypeID
            mDAlistExt.SelectCommand.Parameters(4).Value = StatusID

            mDAlistExt.Fill(DS, "RelsListExt")
            'set primary key
            Dim dtParent As DataTable = DS.Tables("RelsListExt")
            Dim pkColumnsParent(0) As DataColumn
            pkColumnsParent(0) = DS.Tables("RelsListExt").Columns("ID")
            dtParent.PrimaryKey = pkColumnsParent

            Return DS
        Catch e As Exception
            msg("Error getting relationship extended list:", "DatasetListExtGet", e)
        Finally
            DS = Nothing
        End Try
    End Function

#End Region

#Region " For One "

    ''' <summary>
    ''' Writes the pending changes in the Rels table of DS through mDA, choosing insert, update or
    ''' delete from each row's state, then returns a fresh Rels table reloaded from the database.
    ''' The reload uses the select parameters that the last DatasetGet left on mDA, so DatasetGet
    ''' must be called before saving.
    ''' </summary>
    Public Function DatasetSave(ByVal DS As DataSet) As DataSet
        'save items passed as parameters
        'remember to create a copy of the parent before updating to the database
        Dim DSOUT As DataSet = New DataSet("Rels")
        ' The copy has to be taken before Update. Update accepts the changes on DS: Added and
        ' Modified rows become Unchanged and Deleted rows are removed. Only the copy still shows
        ' what changed.
        Dim DScopy As DataSet = DS.Copy

        Try
            'update the database
            mDA.Update(DS, "Rels")
            ' This line runs only after Update returns, so a write that throws is never recorded
            ' in the diary.
            gDiary.ChangesLog(DScopy)
            'refill dataset
            mDA.Fill(DSOUT, "Rels")
            'set primary key
            Dim dtParent As DataTable = DSOUT.Tables("Rels")
            Dim pkColumnsParent(0) As DataColumn
            pkColumnsParent(0) = DSOUT.Tables("Rels").Columns("ID")
            dtParent.PrimaryKey = pkColumnsParent

            Return DSOUT

        Catch e As OleDbException
            ' An OleDbException with this error code gets the duplicate parent, child and type
            ' message. Other OleDb errors get the general update message, and any other exception
            ' gets the save message below.
            If e.ErrorCode = -2147467259 Then
                msg("This has the same parent, child and type as an existing relationship:", "DatasetSave", e)
            Else
                msg("Error updating relationship:", "DatasetSave", e)
            End If
        Catch e As Exception
            msg("Error saving relationship:", "DatasetSave", e)
        Finally
            DSOUT = Nothing
            DScopy = Nothing
            DS = Nothing
        End Try
    End Function

#End Region

#Region " Lookups "
    ''' <summary>
    ''' Reads the tblRelationshipTypes and tblStatus tables whole with TableDirect into DS, and
    ''' links each to Rels with a DataRelation. DS must already hold a Rels table with Type and
    ''' Status columns, which is why DatasetGet calls this only after its Fill. The relations are
    ''' built with constraints, so a Rels row whose Type or Status has no matching ID makes Add
    ''' throw; that error is logged and the result stays False.
    ''' </summary>
    Private Function LookupsGet(ByRef DS As DataSet) As Boolean
        'get relationship type codes - insert to dataset
        'noting that our custom adapters are not available here
        Dim da As New OleDbDataAdapter
        Try
            'get relationship types
            da.SelectCommand = New OleDbCommand
            da.SelectCommand.Connection = mConn
            da.SelectCommand.CommandType = CommandType.TableDirect
            da.SelectCommand.CommandText = "tblRelationshipTypes"
            da.Fill(DS, "tblRelTypes")
            Dim Parent As DataColumn = DS.Tables("tblRelTypes").Columns("ID")
            Dim Child As DataColumn = DS.Tables("Rels").Columns("Type")
            Dim rel As DataRelation = New DataRelation("RelType", Parent, Child)
            DS.Relations.Add(rel)
            'get statuses
            da.SelectCommand.CommandText = "tblStatus"
            da.Fill(DS, "tblStatus")
            Parent = DS.Tables("tblStatus").Columns("ID")
            Child = DS.Tables("Rels").Columns("Status")
            rel = New DataRelation("RelStatus", Parent, Child)
            DS.Relations.Add(rel)

            Return True
        Catch e As Exception
            msg("Error getting relationship lookup tables:", "LookupsGet", e)
        Finally
            da = Nothing
        End Try
    End Function

#End Region

#Region " Create Custom Adapters "
    ''' <summary>
    ''' Declares each command's parameters, with 30-second timeouts, and attaches the commands to
    ''' their adapters. It runs once, from the constructor; calling it again would add a second set
    ''' of parameters to each command.
    ''' </summary>
    Private Function createAdapters() As Boolean
        'create the custom select, insert, update and delete adapters.

        Try
            'Create the select command
            selectCMD.CommandTimeout = 30
            selectCMD.CommandType = CommandType.StoredProcedure
            selectCMD.Parameters.Add("pStart", OleDbType.Date)
            selectCMD.Parameters.Add("pEnd", OleDbType.Date)

            selectCMD.Parameters.Add("pObjectID", OleDbType.Integer)
            selectCMD.Parameters.Add("pObjectTypeID", OleDbType.Integer)
            selectCMD.Parameters.Add("pStatusID", OleDbType.Integer)

            'Create the insert command
            insertCMD.CommandTimeout = 30
            insertCMD.CommandType = CommandType.StoredProcedure
            ' Insert and update parameters take their values from the named column of each changed
            ' DataRow. A size of 0 lets each value's size be inferred. DBDate sends date-only
            ' values, while the select commands use OleDbType.Date.
            insertCMD.Parameters.Add("pType", OleDbType.Integer, 0, "Type")
            insertCMD.Parameters.Add("pIDparent", OleDbType.Integer, 0, "IDparent")
            insertCMD.Parameters.Add("pIDchild", OleDbType.Integer, 0, "IDchild")
            insertCMD.Parameters.Add("pStartDate", OleDbType.DBDate, 0, "StartDate")
            insertCMD.Parameters.Add("pEndDate", OleDbType.DBDate, 0, "EndDate")
            insertCMD.Parameters.Add("pStatus", OleDbType.Integer, 0, "Status")
            insertCMD.Parameters.Add("pComment", OleDbType.VarWChar, 0, "Comment")
            'Create the update command
            updateCMD.CommandTimeout = 30
            updateCMD.CommandType = CommandType.StoredProcedure
            ' pID comes first here, so qryRelUpdate receives the key ahead of the other fields.
            ' The insert command sends no ID.
            updateCMD.Parameters.Add("pID", OleDbType.Integer, 0, "ID")
            updateCMD.Parameters.Add("pType", OleDbType.Integer, 0, "Type")
            updateCMD.Parameters.Add("pIDparent", OleDbType.Integer, 0, "IDparent")
            updateCMD.Parameters.Add("pIDchild", OleDbType.Integer, 0, "IDchild")
            updateCMD.Parameters.Add("pStartDate", OleDbType.DBDate, 0, "StartDate")
            updateCMD.Parameters.Add("pEndDate", OleDbType.DBDate, 0, "EndDate")
            updateCMD.Parameters.Add("pStatus", OleDbType.Integer, 0, "Status")
            updateCMD.Parameters.Add("pComment", OleDbType.VarWChar, 0, "Comment")

            'Create the delete command
            deleteCMD.CommandTimeout = 30
            deleteCMD.CommandType = CommandType.StoredProcedure
            ' ID is read from the row's Original version because a Deleted row has no Current
            ' version to read from. A precision of 10 and a scale of 0 describe an integer key.
            deleteCMD.Parameters.Add(New OleDbParameter("pID", OleDbType.Integer, 0, ParameterDirection.Input, False, CType(10, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))

            'for the relationship list
            selectListCMD.CommandTimeout = 30
            selectListCMD.CommandType = CommandType.StoredProcedure
            selectListCMD.Parameters.Add("pStart", OleDbType.Date)
            selectListCMD.Parameters.Add("pEnd", OleDbType.Date)
            selectListCMD.Parameters.Add("pTypeID", OleDbType.Integer)
            selectListCMD.Parameters.Add("pStatusID", OleDbType.Integer)

            'for the extended relationship list
            selectListExtCMD.CommandTimeout = 30
            selectListExtCMD.CommandType = CommandType.StoredProcedure
            selectListExtCMD.Parameters.Add("pStart", OleDbType.Date)
            selectListExtCMD.Parameters.Add("pEnd", OleDbType.Date)
            selectListExtCMD.Parameters.Add("pContactID", OleDbType.Integer)
            selectListExtCMD.Parameters.Add("pTypeID", OleDbType.Integer)
            selectListExtCMD.Parameters.Add("pStatusID", OleDbType.Integer)


            'Assign All Commands to the DataAdapter.
            mDA.DeleteCommand = deleteCMD
            mDA.InsertCommand = insertCMD
            mDA.SelectCommand = selectCMD
            mDA.UpdateCommand = updateCMD

            ' The list adapters get only a select command, so they read but never write.
            mDAlist.SelectCommand = selectListCMD
            mDAlistExt.SelectCommand = selectListExtCMD

            Return True
        Catch e As Exception
            msg("Error creating data adapters:", "createAdapters", e)
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Logs the fill error through msg. On Error Resume Next keeps a failure in logging inside this
    ''' event handler, and Continue stays false, so Fill still throws.
    ''' </summary>
    Private Sub FillError(ByVal sender As Object, ByVal args As FillErrorEventArgs)
        On Error Resume Next
        msg(args.Errors.ToString)
    End Sub
    ''' <summary>
    ''' Runs after mDA writes each row; a row that comes back with errors has its RowError logged,
    ''' and other rows pass silently.
    ''' </summary>
    Private Sub updateresults(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
        On Error Resume Next
        If args.Row.HasErrors = True Then
            msg(args.Row.RowError.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Prefixes the source with the class name, so "DatasetSave" is logged as
    ''' RelationshipClass.DatasetSave and an empty source as RelationshipClass.unknown. A zero
    ''' category becomes SystemClasses before everything goes to LogMsg. Any exception from logging
    ''' is swallowed, and the function then returns False.
    ''' </summary>
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean
        'add to the log and display
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "RelationshipClass." & SourceMethod
            If Category = 0 Then Category = enumCategory.SystemClasses
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)

            Return True
        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
