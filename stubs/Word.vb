' Stand-in for Microsoft Word's automation server, the COM class "Word.Application".
' There is no COM and no Word here: Mono's CreateObject("Word.Application") makes the class below
' (by its ProgId) for src/outputWord.vb, which calls it late bound. Only the members outputWord
' calls exist, with Word's parameter names. A document is its header plus a list of parts, text
' and tables, in order; positions count as in Word (a character each, a table its cell text and
' end marks, a final paragraph mark). Formatting is accepted, not applied. Saved documents are
' plain text: the header, a blank line, the text, each table row as its cells between tabs.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Stubs

    <ComVisible(True), ProgId("Word.Application")>
    Public Class WordApplication
        ''' <summary>Public and parameterless: CreateObject needs both.</summary>
        Public Sub New()
        End Sub
        Public ReadOnly Property Documents As New WordDocuments()
        Public ReadOnly Property Options As New WordOptions()
        Public Property WindowState As Integer
        Public Property Visible As Boolean
        Public Sub Activate()
        End Sub
    End Class

    Public Class WordOptions
        ''' <summary>Accepted and ignored: outputWord gives SaveAs full paths.</summary>
        Public WriteOnly Property DefaultFilePath(ByVal Path As Integer) As String
            Set(ByVal value As String)
            End Set
        End Property
    End Class

    Public Class WordDocuments
        Private ReadOnly mList As New List(Of WordDocument)
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        ''' <summary>A new empty document. A Template must exist (its content is not read).</summary>
        Public Function Add(Optional ByVal Template As String = Nothing) As WordDocument
            If Template IsNot Nothing AndAlso Not File.Exists(Template.Replace("\"c, "/"c)) Then
                Throw New FileNotFoundException("This file could not be found. (" & Template & ")", Template)
            End If
            Dim d As New WordDocument()
            mList.Add(d)
            Return d
        End Function

        ''' <summary>Writes every document that has a file name (one never saved has none).</summary>
        Public Sub Save(Optional ByVal NoPrompt As Boolean = False)
            For Each d As WordDocument In mList
                If d.FileName IsNot Nothing Then d.Write()
            Next
        End Sub

        ''' <summary>Closes all; saves first unless SaveChanges is wdDoNotSaveChanges (0).</summary>
        Public Sub Close(Optional ByVal SaveChanges As Integer = -2)
            If SaveChanges <> 0 Then Save()
            mList.Clear()
        End Sub
    End Class

    Public Class WordDocument
        Friend ReadOnly Parts As New List(Of Object)   ' String or WordTable, in document order
        Friend ReadOnly Header As New StringBuilder()
        Friend FileName As String
        Public ReadOnly Property PageSetup As New WordPageSetup()
        Public ReadOnly Property Sections As New WordItems(Of WordSection)(1, Function() New WordSection(Header))
        Public ReadOnly Property Tables As New WordTables(Me)
        Public ReadOnly Property Content As WordRange
            Get
                Return New WordRange(Me, 0, Length())
            End Get
        End Property
        Public Function Range(ByVal Start As Integer, ByVal [End] As Integer) As WordRange
            Return New WordRange(Me, Start, [End])
        End Function
        Public Sub Activate()
        End Sub

        ''' <summary>Saves under FileName (backslashes made "/", ".doc" added when it has no extension).</summary>
        Public Sub SaveAs(ByVal FileName As String)
            Me.FileName = FileName.Replace("\"c, "/"c)
            If Path.GetExtension(Me.FileName) = "" Then Me.FileName &= ".doc"
            Write()
        End Sub

        ''' <summary>The parts plus the final paragraph mark.</summary>
        Friend Function Length() As Integer
            Return Parts.Sum(Function(p) PartLength(p)) + 1
        End Function
        Private Shared Function PartLength(ByVal p As Object) As Integer
            Return If(TypeOf p Is String, CStr(p).Length, DirectCast(p, WordTable).Length())
        End Function

        ''' <summary>Replaces [start, end) of the text with item (a String or a WordTable).</summary>
        Friend Sub Splice(ByVal start As Integer, ByVal [end] As Integer, ByVal item As Object)
            Dim off As Integer = 0
            For i As Integer = 0 To Parts.Count
                If i < Parts.Count AndAlso TypeOf Parts(i) Is String Then
                    Dim s As String = CStr(Parts(i))
                    If start >= off AndAlso [end] <= off + s.Length AndAlso start <= [end] Then
                        Dim before As String = s.Substring(0, start - off), after As String = s.Substring([end] - off)
                        Parts.RemoveAt(i)
                        If TypeOf item Is String Then
                            Parts.Insert(i, before & CStr(item) & after)
                        Else
                            Parts.InsertRange(i, New Object() {before, item, after})
                        End If
                        Return
                    End If
                ElseIf start = off AndAlso [end] = off Then
                    Parts.Insert(i, item)
                    Return
                End If
                If i < Parts.Count Then off += PartLength(Parts(i))
            Next
            Throw New NotSupportedException("Stand-in: only text outside tables can be changed by position (" & start & ", " & [end] & ").")
        End Sub

        ''' <summary>Writes the document as plain text to its file.</summary>
        Friend Sub Write()
            Dim sb As New StringBuilder()
            If Header.Length > 0 Then sb.Append(Lines(Header.ToString())).Append(vbLf).Append(vbLf)
            For Each p As Object In Parts
                If TypeOf p Is String Then
                    sb.Append(Lines(CStr(p)))
                Else
                    If sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then sb.Append(vbLf)
                    sb.Append(DirectCast(p, WordTable).PlainText())
                End If
            Next
            If sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then sb.Append(vbLf)
            File.WriteAllText(FileName, sb.ToString().Replace(vbLf, Environment.NewLine), New UTF8Encoding(False))
        End Sub

        ''' <summary>Paragraph marks and line breaks become line ends; a page break keeps its form feed.</summary>
        Friend Shared Function Lines(ByVal s As String) As String
            Return s.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(ChrW(11), vbLf).Replace(ChrW(12), ChrW(12) & vbLf)
        End Function
    End Class

    ''' <summary>A4 in points; margins are kept, not applied.</summary>
    Public Class WordPageSetup
        Public Property TopMargin As Single = 72
        Public Property BottomMargin As Single = 72
        Public Property LeftMargin As Single = 72
        Public Property RightMargin As Single = 72
        Public ReadOnly Property PageWidth As Single = 595.3
        Public ReadOnly Property PageHeight As Single = 841.9
    End Class

    ''' <summary>Items 1 to count of a Word collection; each is made when asked for.</summary>
    Public Class WordItems(Of T)
        Private ReadOnly mCount As Integer
        Private ReadOnly mMake As Func(Of T)
        Friend Sub New(ByVal count As Integer, ByVal make As Func(Of T))
            mCount = count : mMake = make
        End Sub
        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                If Index < 1 OrElse Index > mCount Then Throw New ArgumentOutOfRangeException("Index", "Stand-in: no item " & Index)
                Return mMake()
            End Get
        End Property
    End Class

    ''' <summary>The one section: its only header is the primary one (wdHeaderFooterPrimary, 1).</summary>
    Public Class WordSection
        Friend Sub New(ByVal header As StringBuilder)
            Headers = New WordItems(Of WordPart)(1, Function() New WordPart(header))
        End Sub
        Public ReadOnly Property Headers As WordItems(Of WordPart)
    End Class

    ''' <summary>A header or cell (its Range is its whole text), or a table row (Range takes formatting only).</summary>
    Public Class WordPart
        Friend ReadOnly Text As StringBuilder
        Friend Sub New(ByVal text As StringBuilder)
            Me.Text = text
        End Sub
        Public ReadOnly Property Range As WordRange
            Get
                Return New WordRange(Text)
            End Get
        End Property
    End Class

    Public Class WordCell
        Inherits WordPart
        Friend Sub New()
            MyBase.New(New StringBuilder())
        End Sub
        Public Property VerticalAlignment As Integer
    End Class

    Public Class WordFont
        Public Property Size As Single
        Public Property Bold As Integer
    End Class

    ''' <summary>
    ''' A [start, end) span of the document's text, or the whole of a header or cell (a
    ''' StringBuilder), or of a table or row (formatting only: both Nothing).
    ''' </summary>
    Public Class WordRange
        Private ReadOnly mDoc As WordDocument
        Private ReadOnly mBuf As StringBuilder
        Friend mStart, mEnd As Integer
        Friend Sub New(ByVal doc As WordDocument, ByVal start As Integer, ByVal [end] As Integer)
            mDoc = doc : mStart = start : mEnd = [end]
        End Sub
        Friend Sub New(Optional ByVal buf As StringBuilder = Nothing)
            mBuf = buf
            If buf IsNot Nothing Then mEnd = buf.Length
        End Sub
        Public ReadOnly Property [End] As Integer
            Get
                Return mEnd
            End Get
        End Property
        Public ReadOnly Property Font As New WordFont()
        Public Property Bold As Integer

        ''' <summary>Replaces the range's text; the range then covers the new text.</summary>
        Public WriteOnly Property Text As String
            Set(ByVal value As String)
                Replace(mStart, mEnd, value)
                mEnd = mStart + value.Length
            End Set
        End Property
        Public Sub InsertAfter(ByVal Text As String)
            Replace(mEnd, mEnd, Text)
            mEnd += Text.Length
        End Sub
        Public Sub InsertBefore(ByVal Text As String)
            Replace(mStart, mStart, Text)
            mEnd += Text.Length
        End Sub

        ''' <summary>The range becomes the break: wdLineBreak (6) or wdPageBreak (7).</summary>
        Public Sub InsertBreak(ByVal Type As Integer)
            Select Case Type
                Case 6 : Text = ChrW(11)
                Case 7 : Text = ChrW(12)
                Case Else : Throw New NotSupportedException("Stand-in: break type " & Type)
            End Select
        End Sub

        ''' <summary>wdCollapseStart (1) or wdCollapseEnd (0).</summary>
        Public Sub Collapse(Optional ByVal Direction As Integer = 1)
            If Direction = 1 Then mEnd = mStart Else mStart = mEnd
        End Sub
        Private Sub Replace(ByVal start As Integer, ByVal [end] As Integer, ByVal value As String)
            If mBuf IsNot Nothing Then
                mBuf.Remove(start, [end] - start).Insert(start, value)
            ElseIf mDoc IsNot Nothing Then
                mDoc.Splice(start, [end], value)
            Else
                Throw New NotSupportedException("Stand-in: set a table's text through Cell(row, column).Range.")
            End If
        End Sub
    End Class

    Public Class WordTables
        Private ReadOnly mDoc As WordDocument
        Friend Sub New(ByVal doc As WordDocument)
            mDoc = doc
        End Sub

        ''' <summary>A NumRows x NumColumns table of empty cells in place of Range.</summary>
        Public Function Add(ByVal Range As WordRange, ByVal NumRows As Integer, ByVal NumColumns As Integer) As WordTable
            Dim t As New WordTable(NumRows, NumColumns)
            mDoc.Splice(Range.mStart, Range.mEnd, t)
            Return t
        End Function
    End Class

    Public Class WordTable
        Private ReadOnly mCells(,) As WordCell
        Friend Sub New(ByVal numRows As Integer, ByVal numColumns As Integer)
            ReDim mCells(numRows - 1, numColumns - 1)
            For r As Integer = 0 To numRows - 1
                For c As Integer = 0 To numColumns - 1
                    mCells(r, c) = New WordCell()
                Next
            Next
            Rows = New WordRows(numRows)
            Columns = New WordColumns(numColumns)
        End Sub
        Public ReadOnly Property Rows As WordRows
        Public ReadOnly Property Columns As WordColumns
        Public ReadOnly Property Range As New WordRange()
        Public Property LeftPadding As Single

        ''' <summary>1-based, as in Word.</summary>
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As WordCell
            Return mCells(Row - 1, Column - 1)
        End Function

        ''' <summary>Cell text, one cell end mark per cell and one row end mark per row.</summary>
        Friend Function Length() As Integer
            Return mCells.GetLength(0) + mCells.Cast(Of WordCell)().Sum(Function(c) c.Text.Length + 1)
        End Function

        ''' <summary>Each row on a line, its cells separated by tabs.</summary>
        Friend Function PlainText() As String
            Dim sb As New StringBuilder()
            For r As Integer = 0 To mCells.GetLength(0) - 1
                For c As Integer = 0 To mCells.GetLength(1) - 1
                    If c > 0 Then sb.Append(vbTab)
                    sb.Append(WordDocument.Lines(mCells(r, c).Text.ToString()))
                Next
                sb.Append(vbLf)
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class WordRows
        Inherits WordItems(Of WordPart)
        Friend Sub New(ByVal count As Integer)
            MyBase.New(count, Function() New WordPart(Nothing))
        End Sub
        Public Property SpaceBetweenColumns As Single
        Public Property Height As Single
    End Class

    Public Class WordColumns
        Inherits WordItems(Of WordColumn)
        Friend Sub New(ByVal count As Integer)
            MyBase.New(count, Function() New WordColumn())
        End Sub
        Public Property Width As Single
    End Class

    Public Class WordColumn
        ''' <summary>Accepted and ignored: widths do not change the text.</summary>
        Public Sub SetWidth(ByVal ColumnWidth As Single, ByVal RulerStyle As Integer)
        End Sub
    End Class

End Namespace
