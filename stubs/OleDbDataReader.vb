' Stands in for the Jet engine's OLE DB provider (System.Data.OleDb), handing the work to SQLite
' through Mono.Data.Sqlite. This file: the data reader.
' The reader holds the whole SQLite result, typed as Jet would type it: columns declared
' INTEGER/INT/LONG/COUNTER/BIT/YESNO -> Int32, DATETIME/DATE -> DateTime, CURRENCY/MONEY ->
' Decimal, REAL/DOUBLE/FLOAT -> Double, TEXT/VARCHAR/MEMO/CHAR -> String. A column with no
' declared type (an expression) takes the type of its first non-null value (Int32, or Int64 when
' a value does not fit; Double; String), or String when all are null.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Inherits DbDataReader

        Private Shared ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm"}
        Private mNames As String()
        Private mTypes As Type()
        Private mRows As New List(Of Object())
        Private mPos As Integer = -1
        Private mClosed As Boolean
        Private mAffected As Integer

        Friend Sub New(ByVal r As SqliteDataReader)
            Dim n As Integer = r.FieldCount
            ReDim mNames(n - 1), mTypes(n - 1)
            For i As Integer = 0 To n - 1
                mNames(i) = r.GetName(i)
                mTypes(i) = DeclaredType(r.GetDataTypeName(i))
            Next
            Dim undeclared() As Boolean = Array.ConvertAll(mTypes, Function(t) t Is Nothing)
            While r.Read()
                Dim row(n - 1) As Object
                For i As Integer = 0 To n - 1
                    Try
                        row(i) = r.GetValue(i)
                    Catch ex As FormatException
                        row(i) = r.GetString(i)     ' a date column holding text that is not a date
                    End Try
                    If undeclared(i) AndAlso Not TypeOf row(i) Is DBNull Then
                        If TypeOf row(i) Is Long AndAlso (mTypes(i) Is Nothing OrElse mTypes(i) Is GetType(Integer)) Then
                            Dim l As Long = CLng(row(i))
                            mTypes(i) = If(l >= Integer.MinValue AndAlso l <= Integer.MaxValue, GetType(Integer), GetType(Long))
                        ElseIf mTypes(i) Is Nothing Then
                            mTypes(i) = If(TypeOf row(i) Is Double, GetType(Double), GetType(String))
                        End If
                    End If
                Next
                mRows.Add(row)
            End While
            mAffected = r.RecordsAffected
            For i As Integer = 0 To n - 1
                If mTypes(i) Is Nothing Then mTypes(i) = GetType(String)
            Next
            For Each row As Object() In mRows
                For i As Integer = 0 To n - 1
                    row(i) = ConvertTo(row(i), mTypes(i))
                Next
            Next
        End Sub

        Private Shared Function DeclaredType(ByVal decl As String) As Type
            decl = If(decl, "").ToUpperInvariant()
            ' BIT, YESNO and BOOLEAN declarations come out as Int32 in this stub, whereas the real
            ' provider reads a Jet Yes/No column as Boolean.
            If decl.Contains("INT") OrElse decl = "LONG" OrElse decl = "COUNTER" OrElse decl = "BIT" OrElse decl = "YESNO" OrElse decl = "BOOLEAN" Then Return GetType(Integer)
            If decl.StartsWith("DATE") Then Return GetType(DateTime)
            If decl = "CURRENCY" OrElse decl = "MONEY" OrElse decl.StartsWith("DECIMAL") OrElse decl.StartsWith("NUMERIC") Then Return GetType(Decimal)
            If decl = "REAL" OrElse decl.StartsWith("DOUBLE") OrElse decl = "FLOAT" OrElse decl = "SINGLE" Then Return GetType(Double)
            If decl.Contains("CHAR") OrElse decl.Contains("TEXT") OrElse decl = "MEMO" OrElse decl.Contains("CLOB") Then Return GetType(String)
            Return Nothing
        End Function

        Private Shared Function ConvertTo(ByVal v As Object, ByVal t As Type) As Object
            If TypeOf v Is DBNull OrElse v.GetType() Is t Then Return v
            If t Is GetType(DateTime) Then
                Dim s As String = Convert.ToString(v, CultureInfo.InvariantCulture).Trim()
                If s = "" Then Return DBNull.Value
                Dim d As DateTime
                If Not DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                    Throw New OleDbException("'" & s & "' is not a date.", 0, Nothing)
                End If
                Return d
            End If
            Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function Read() As Boolean
            ' Read keeps returning rows after Close, which only sets a flag; the real
            ' OleDbDataReader throws InvalidOperationException once it is closed.
            If mPos < mRows.Count Then mPos += 1
            Return mPos < mRows.Count
        End Function

        Public Overrides Function NextResult() As Boolean
            mPos = mRows.Count
            Return False
        End Function

        Public Overrides Sub Close()
            mClosed = True
        End Sub

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return mClosed
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return mRows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return mAffected
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return mNames.Length
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mNames(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = Array.FindIndex(mNames, Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return mTypes(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            ' This gives the .NET type name, such as Int32, whereas the real reader gives the OLE
            ' DB type name, such as DBTYPE_I4.
            Return mTypes(ordinal).Name
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            If mPos < 0 OrElse mPos >= mRows.Count Then Throw New InvalidOperationException("No data exists for the row.")
            Return mRows(mPos)(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            ' The real reader returns a DataTable that describes the columns; this stub always
            ' throws NotSupportedException.
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>
        ''' The typed getters convert through Convert, so GetInt32 on a Double column rounds the
        ''' value; the real reader performs no conversion and throws InvalidCastException when the
        ''' column is not of the requested type.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return CType(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        ''' <summary>
        ''' CStr turns a number or date into text, whereas the real GetString throws
        ''' InvalidCastException for a column that is not a string.
        ''' </summary>
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            ' The real reader can read byte and character data in chunks; GetBytes and GetChars
            ' always throw NotSupportedException in this stub.
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Throw New NotSupportedException()
        End Function
    End Class

End Namespace
