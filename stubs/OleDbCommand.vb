' Stands in for the Jet engine's OLE DB provider (System.Data.OleDb), handing the work to SQLite
' through Mono.Data.Sqlite. This file: the command, its parameters and OleDbType.
'   Text            Jet SQL as written: ? bound by position; "A & B" on simple operands becomes
'                   (IFNULL(A,'') || IFNULL(B,'')), Jet's concatenation where Null counts as "";
'                   @@IDENTITY, the ID of the connection's last insert, becomes last_insert_rowid().
'   TableDirect     SELECT * FROM [CommandText].
'   StoredProcedure the saved query MSysQueries(Name, SQL) named by CommandText, in SQLite SQL
'                   whose ?1..?n take the 1st..nth parameter of the command.
' Values: Nothing/DBNull -> NULL; dates -> text "yyyy-MM-dd HH:mm:ss" (DBDate keeps the date
' only, "yyyy-MM-dd 00:00:00"); Boolean -> 1/0.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Currency = 6
        [Date] = 7
        DBDate = 133
        [Integer] = 3
        VarWChar = 202
    End Enum

    Public Class OleDbCommand
        Inherits DbCommand

        Private mConn As OleDbConnection
        Private mParams As New OleDbParameterCollection
        Private mText As String = ""
        Private mType As CommandType = CommandType.Text
        Private mTimeout As Integer = 30

        ' Strings, [names] and "names", identifiers (dotted), ? or ?N, white space, any other char.
        Private Shared ReadOnly Tokens As New Regex("'(?:[^']|'')*'|""(?:[^""]|"""")*""|(?:\[[^\]]*\]|\w+)(?:\.(?:\[[^\]]*\]|\w+))*|\?\d*|\s+|.", RegexOptions.Singleline)

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            mConn = connection
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return mTimeout
            End Get
            Set(ByVal value As Integer)
                ' A negative timeout is stored as given here, whereas the real OleDbCommand throws
                ' ArgumentException for a value below zero.
                mTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType() As CommandType
            Get
                Return mType
            End Get
            Set(ByVal value As CommandType)
                mType = value
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return mConn
            End Get
            Set(ByVal value As OleDbConnection)
                mConn = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return mConn
            End Get
            Set(ByVal value As DbConnection)
                mConn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return mParams
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return mParams
            End Get
        End Property

        ''' <summary>
        ''' The transaction is always Nothing and a set value is dropped, unlike the real
        ''' OleDbCommand, which keeps the transaction it is given and passes it to the provider.
        ''' </summary>
        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return Nothing
            End Get
            Set(ByVal value As DbTransaction)
            End Set
        End Property

        ''' <summary>
        ''' This auto-property starts as False, while the real OleDbCommand reports True by default.
        ''' </summary>
        Public Overrides Property DesignTimeVisible() As Boolean

        ' A data adapter's Update only counts rows changed; nothing is read back into the row.
        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                ' The setter ignores its value, so this stays None, whereas the real class stores
                ' the setting and defaults to Both.
                Return UpdateRowSource.None
            End Get
            Set(ByVal value As UpdateRowSource)
            End Set
        End Property

        ''' <summary>
        ''' Empty here: the real Cancel asks the provider to stop a running command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Empty here: the real Prepare has the provider compile the command before it runs.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ' Returns the number of rows changed.
        Public Overrides Function ExecuteNonQuery() As Integer
            Try
                Using c As SqliteCommand = ToSqlite()
                    Return c.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        ' The whole result is read at once, so the connection is free again when this returns.
        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            ' The behavior argument is never read, so flags such as CloseConnection or SingleRow
            ' have no effect here, unlike the real class, which honours them.
            Try
                Using c As SqliteCommand = ToSqlite(), r As SqliteDataReader = c.ExecuteReader()
                    Return New OleDbDataReader(r)
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim r As OleDbDataReader = ExecuteReader()
            If r.Read() AndAlso r.FieldCount > 0 Then Return r.GetValue(0)
            Return Nothing
        End Function

        ' Builds the SQLite command: every ? or ?N becomes @pN, bound to Parameters(N - 1).
        Private Function ToSqlite() As SqliteCommand
            If mConn Is Nothing OrElse mConn.Sqlite Is Nothing Then
                Throw New InvalidOperationException("The command needs an open connection.")
            End If
            Dim sql As String = mText
            If mType = CommandType.TableDirect Then
                sql = "SELECT * FROM [" & mText & "]"
            ElseIf mType = CommandType.StoredProcedure Then
                Using q As New SqliteCommand("SELECT SQL FROM MSysQueries WHERE Name = @name COLLATE NOCASE", mConn.Sqlite)
                    q.Parameters.Add(New SqliteParameter("@name", mText))
                    sql = TryCast(q.ExecuteScalar(), String)
                End Using
                If sql Is Nothing Then Throw New OleDbException("Cannot find the query '" & mText & "'.", 0, Nothing)
            End If

            Dim used As New List(Of Integer)
            sql = Translate(sql, mType = CommandType.Text, used)
            Dim c As New SqliteCommand(sql, mConn.Sqlite)
            c.CommandTimeout = mTimeout
            For Each i As Integer In used
                If i < 1 OrElse i > mParams.Count Then
                    c.Dispose()
                    Throw New OleDbException("No value given for one or more required parameters.", 0, Nothing)
                End If
                c.Parameters.Add(New SqliteParameter("@p" & i, ToSqliteValue(mParams(i - 1))))
            Next
            Return c
        End Function

        Private Shared Function Translate(ByVal sql As String, ByVal jet As Boolean, ByVal used As List(Of Integer)) As String
            Dim toks As New List(Of String)
            Dim n As Integer = 0
            If jet Then sql = Regex.Replace(sql, "@@IDENTITY\b", "last_insert_rowid()", RegexOptions.IgnoreCase)
            For Each m As Match In Tokens.Matches(sql)
                Dim t As String = m.Value
                If t.StartsWith("?") Then
                    n += 1
                    Dim i As Integer = If(t.Length > 1, Integer.Parse(t.Substring(1), CultureInfo.InvariantCulture), n)
                    If Not used.Contains(i) Then used.Add(i)
                    t = "@p" & i
                End If
                toks.Add(t)
            Next
            If jet Then
                Dim k As Integer = 0
                While k < toks.Count
                    If toks(k) = "&" Then
                        Dim a As Integer = k - 1
                        While a >= 0 AndAlso toks(a).Trim() = "" : a -= 1 : End While
                        Dim b As Integer = k + 1
                        While b < toks.Count AndAlso toks(b).Trim() = "" : b += 1 : End While
                        If a >= 0 AndAlso b < toks.Count AndAlso IsOperand(toks(a)) AndAlso IsOperand(toks(b)) Then
                            toks(a) = "(IFNULL(" & toks(a) & ",'') || IFNULL(" & toks(b) & ",''))"
                            toks.RemoveRange(a + 1, b - a)
                            k = a
                        End If
                    End If
                    k += 1
                End While
            End If
            Return String.Concat(toks)
        End Function

        ' An identifier, [name], literal, parameter, or an earlier concatenation.
        Private Shared Function IsOperand(ByVal t As String) As Boolean
            Return Char.IsLetterOrDigit(t(0)) OrElse "_'[""@".IndexOf(t(0)) >= 0 OrElse t.StartsWith("(IFNULL(")
        End Function

        Private Shared Function ToSqliteValue(ByVal p As OleDbParameter) As Object
            Dim v As Object = p.Value
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If p.OleDbType = OleDbType.DBDate Then
                Return Convert.ToDateTime(v).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & " 00:00:00"
            End If
            If TypeOf v Is DateTime OrElse p.OleDbType = OleDbType.Date Then
                Return Convert.ToDateTime(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            End If
            If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
            If TypeOf v Is Decimal Then Return Convert.ToDouble(v)
            Return v
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Private mType As OleDbType = OleDbType.VarWChar
        Private mDbType As DbType = DbType.String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' OleDbType stays VarWChar whatever the value's type, whereas the real OleDbParameter
        ''' infers OleDbType and DbType from the value it is given.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            ParameterName = name
            mType = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer)
            Me.New(name, dataType)
            Me.Size = size
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String)
            Me.New(name, dataType, size)
            Me.SourceColumn = sourceColumn
        End Sub

        ' Precision and scale are not used.
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, _
                       ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal sourceColumn As String, _
                       ByVal sourceVersion As DataRowVersion, ByVal value As Object)
            Me.New(name, dataType, size, sourceColumn)
            Me.Direction = direction
            Me.IsNullable = isNullable
            Me.SourceVersion = sourceVersion
            Me.Value = value
        End Sub

        ''' <summary>
        ''' OleDbType and DbType are kept apart in this stub, so setting one leaves the other
        ''' unchanged; in the real OleDbParameter, setting either one also sets the other.
        ''' </summary>
        Public Property OleDbType() As OleDbType
            Get
                Return mType
            End Get
            Set(ByVal value As OleDbType)
                mType = value
            End Set
        End Property

        Public Overrides Property DbType() As DbType
            Get
                Return mDbType
            End Get
            Set(ByVal value As DbType)
                mDbType = value
            End Set
        End Property

        ''' <summary>
        ''' This always goes back to String, whereas the real ResetDbType goes back to the type
        ''' inferred from Value.
        ''' </summary>
        Public Overrides Sub ResetDbType()
            mDbType = DbType.String
        End Sub

        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object
    End Class

    ' Parameters bind by position, as in OLE DB; names are kept but not used for binding.
    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private mList As New List(Of OleDbParameter)

        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return mList(index)
            End Get
            Set(ByVal value As OleDbParameter)
                mList(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal name As String) As OleDbParameter
            Get
                Return mList(RequireIndex(name))
            End Get
            Set(ByVal value As OleDbParameter)
                mList(RequireIndex(name)) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            mList.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal dataType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType))
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size, sourceColumn))
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            ' A Nothing value is added to the list without complaint, unlike the real collection,
            ' which throws ArgumentNullException. Unlike the real class, there is also no check
            ' against adding the same parameter object twice.
            mList.Add(CType(value, OleDbParameter))
            Return mList.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            mList.Clear()
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return mList
            End Get
        End Property

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(mList, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mList.GetEnumerator()
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return mList.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return mList.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            mList.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            mList.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            mList.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            mList.RemoveAt(RequireIndex(parameterName))
        End Sub

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return mList(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return mList(RequireIndex(parameterName))
        End Function

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            mList(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            mList(RequireIndex(parameterName)) = CType(value, OleDbParameter)
        End Sub

        Private Function RequireIndex(ByVal name As String) As Integer
            Dim i As Integer = IndexOf(name)
            If i < 0 Then Throw New IndexOutOfRangeException("No parameter named '" & name & "'.")
            Return i
        End Function
    End Class

End Namespace
