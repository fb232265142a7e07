' Stands in for the Jet engine's OLE DB provider (System.Data.OleDb), handing the work to SQLite
' through Mono.Data.Sqlite. This file: the connection and the provider's exception.
' The "data source=...;" of the connection string names a SQLite database file; Provider and any
' other keys are ignored.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Private mConnString As String = ""
        Friend Sqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            If connectionString IsNot Nothing Then mConnString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return mConnString
            End Get
            Set(ByVal value As String)
                mConnString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                For Each part As String In mConnString.Split(";"c)
                    Dim eq As Integer = part.IndexOf("="c)
                    If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "data source", StringComparison.OrdinalIgnoreCase) Then
                        Return part.Substring(eq + 1).Trim().Trim(""""c)
                    End If
                Next
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' On a closed connection this stub returns an empty string, whereas the real
                ' OleDbConnection.ServerVersion throws InvalidOperationException.
                Return If(Sqlite Is Nothing, "", Sqlite.ServerVersion)
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' A missing file fails here, as Jet does, rather than creating an empty database.
        Public Overrides Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource
            If file = "" OrElse Not IO.File.Exists(file) Then
                Throw New OleDbException("Could not find file '" & file & "'.", 0, Nothing)
            End If
            Dim c As New SqliteConnection("Data Source=" & IO.Path.GetFullPath(file))
            Try
                c.Open()
            Catch ex As SqliteException
                c.Dispose()
                Throw New OleDbException(ex)
            End Try
            Sqlite = c
        End Sub

        ' Closing a closed connection does nothing.
        Public Overrides Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            ' BeginTransaction always throws NotSupportedException in this stub, whereas the real
            ' OleDbConnection starts and returns an OleDbTransaction.
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Jet gives E_FAIL (ErrorCode -2147467259) to most failures, duplicate keys included, so every
    ' SQLite error carries it.
    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Private Const E_FAIL As Integer = -2147467259
        Private mErrors As OleDbErrorCollection

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer, ByVal inner As Exception)
            MyBase.New(message, inner)
            HResult = E_FAIL
            mErrors = New OleDbErrorCollection(New OleDbError() {New OleDbError(message, nativeError)})
        End Sub

        Friend Sub New(ByVal inner As SqliteException)
            Me.New(inner.Message, CInt(inner.ErrorCode), inner)
        End Sub

        Public ReadOnly Property Errors() As OleDbErrorCollection
            Get
                Return mErrors
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbErrorCollection
        Inherits ReadOnlyCollection(Of OleDbError)

        Friend Sub New(ByVal list As IList(Of OleDbError))
            MyBase.New(list)
        End Sub
    End Class

    Public NotInheritable Class OleDbError
        Private mMessage As String
        Private mNative As Integer

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer)
            mMessage = message
            mNative = nativeError
        End Sub

        Public ReadOnly Property Message() As String
            Get
                Return mMessage
            End Get
        End Property

        ' The SQLite result code (19 for a constraint such as a duplicate key).
        Public ReadOnly Property NativeError() As Integer
            Get
                Return mNative
            End Get
        End Property

        Public ReadOnly Property Source() As String
            Get
                Return "SQLite"
            End Get
        End Property

        Public ReadOnly Property SQLState() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return mMessage
        End Function
    End Class

End Namespace
