''' <summary>
''' Builds Word documents through late-bound automation from contact and relationship data, writing
''' each report as a sequence of headings and tables appended at the document's end. The constructor
''' attaches to a running Word instance or starts one, and sets the output folder; each report
''' method then calls DocNew for a saved, headed document before appending its content. All methods
''' share the single msWord instance and the integer option fields, so the constructor must succeed
''' before any report method is used. Every public method catches its own exceptions and reports
''' them through msg, so failures show up as a False or Nothing result rather than an exception.
''' </summary>
Public Class outputWord

    ''' <summary>
    ''' Late-bound Word application object, set by the constructor; it stays Nothing if both
    ''' attaching and creating fail, and every report method then fails inside its own Try block.
    ''' </summary>
    Public msWord As Object

    ''' <summary>
    ''' Integer copies of Word enumeration members. Because msWord is typed as Object, these values
    ''' are passed wherever Word expects the matching enumeration.
    ''' </summary>
    Private WdBreakType_wdPageBreak As Integer = 7
    Private WdBreakType_wdLineBreak As Integer = 6
    Private WdCellVerticalAlignment_wdCellAlignVerticalCenter As Integer = 1
    Private WdCollapseDirection_wdCollapseEnd As Integer = 0
    Private WdDefaultFilePath_wdDocumentsPath As Integer = 0
    Private WdOrientation_wdOrientPortrait As Integer = 0
    Private WdRulerStyle_wdAdjustNone As Integer = 0
    Private WdSaveFormat_wdFormatDocument As Integer = 0
    Private WdSaveOptions_wdSaveChanges As Integer = -1
    Private WdWindowState_wdWindowStateMaximize As Integer = 1
    Private WdWindowState_wdWindowStateMinimize As Integer = 2
    Private WdOpenFormat_wdOpenFormatDocument As Integer = 1
    Private WdHeaderFooterIndex_wdHeaderFooterPrimary As Integer = 1

    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '   CONSTRUCTOR
    '       - Closes and saves all existing documents
    '       - Opens existing instance of Word
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Sub New(Optional ByVal closeAll As Boolean = True)

        ' Both inner attempts sit inside an outer Try, so an error from creating Word, closing
        ' documents or making the folder is logged and the constructor still returns normally.
        Try
            Try
                ' GetActiveObject throws when no Word instance is running; the Catch then falls
                ' back to starting a new instance.
                msWord = System.Runtime.InteropServices.Marshal.GetActiveObject( _
                      "Word.Application")
            Catch
                If msWord Is Nothing Then
                    ' The Nothing test keeps an instance that was already assigned before the
                    ' throw.
                    msWord = CreateObject("Word.Application")
                End If
            End Try

            'Close all open Word documents if requested to do so (ie first new method call )
            If closeAll And msWord.Documents.Count > 0 Then msWord.Documents.Close(SaveChanges:=WdSaveOptions_wdSaveChanges)

            'Create directory
            Dim DirInf As New System.IO.DirectoryInfo(gDefaultFilePath)
            ' The folder is created before Word is pointed at it, so the later SaveAs calls have a
            ' target that exists.
            If Not DirInf.Exists Then
                DirInf.Create()
            End If

            ' Word's default documents path is set to the same folder that DocNew prefixes to
            ' every saved file name.
            msWord.Options.DefaultFilePath(WdDefaultFilePath_wdDocumentsPath) = gDefaultFilePath

        Catch ex As Exception
            msg("Error opening Word:", "New", ex)

        End Try

    End Sub


    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '       Creates new Document in Word
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Function DocNew(ByVal ReportType As enumReportTypes, ByVal NewFileName As String, ByVal orientation As Integer) As Object

        ' Returns the new document object, or Nothing when any step throws; every caller tests for
        ' Nothing and skips its report body in that case.
        Dim NewDoc As Object
        Dim DocPath As String

        Try
            ' Saves every document already open in Word without prompting, before a new one is
            ' added.
            msWord.Documents.Save(noprompt:=True)

            Select Case ReportType
                ' Label documents start from Word's blank default with zero margins, so the label
                ' grid of half-page columns can span the full sheet.
                Case enumReportTypes.Labels, enumReportTypes.LabelsAll
                    'NO TEMPLATE REQUIRED
                    NewDoc = msWord.Documents.Add

                    ' All four margins are zeroed so that the cell sizes Labels computes from
                    ' PageWidth and PageHeight fill the page edge to edge.
                    NewDoc.PageSetup.BottomMargin = 0
                    NewDoc.PageSetup.TopMargin = 0
                    NewDoc.PageSetup.LeftMargin = 0
                    NewDoc.PageSetup.RightMargin = 0


                Case Else
                    'TEMPLATE REQUIRED
                    If orientation = WdOrientation_wdOrientPortrait Then
                        DocPath = "portrait.dot"
                    Else
                        DocPath = "landscape.dot"
                    End If
                    ' The template name is joined to gTemplateFilePath by plain concatenation, so
                    ' that path must end with a folder separator. An orientation of 0 picks
                    ' portrait.dot and any other value picks landscape.dot.
                    DocPath = gTemplateFilePath & DocPath
                    NewDoc = msWord.Documents.Add(Template:=DocPath)
                    NewDoc.Activate()


            End Select

            ' The document is saved under its final name before any content is added, so the later
            ' Documents.Save calls write to this file. For example, NewFileName "Report1" becomes
            ' gDefaultFilePath followed by "Report1.doc".
            NewDoc.SaveAs(FileName:=gDefaultFilePath & NewFileName & ".doc")

            'Add header with the preferred name
            NewDoc.Sections.Item(1).Headers.Item(WdHeaderFooterIndex_wdHeaderFooterPrimary).Range.InsertBefore(gPreferredName)

            'Minimize Word application so text can be added at back
            msWord.WindowState = WdWindowState_wdWindowStateMinimize

            ' Word is minimized just before this return, so each report body runs with the window
            ' out of view until the caller restores it.
            Return NewDoc

        Catch ex As Exception
            ' After the error is logged, the function ends without a Return, so the caller
            ' receives Nothing.
            msg("Error creating new document '" & NewFileName & "'", "DocNew", ex)

        End Try

    End Function


    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '   Creates the Details report and saves to _DefaultFilePath
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Function Detail(ByVal dt As DataTable, ByVal dtRel As DataTable, ByVal Heading As String, ByVal NewFileName As String) As Boolean

        ' Builds one page per row of dt, each holding the heading and a two-column table of field
        ' name and value. A single Relationships table built from dtRel follows the last page.
        ' Returns True on success, or False when DocNew fails or an exception is logged.
        Dim oDoc As Object
        Dim i, j As Integer
        Dim rlen, clen As Integer
        Dim dr As DataRow
        Dim oRangeA As Object
        Dim intHold As Integer
        Dim oRangeB As Object
        Dim oTable As Object

        Try

            oDoc = Me.DocNew(ReportType:=enumReportTypes.Details, NewFileName:=NewFileName, orientation:=WdOrientation_wdOrientPortrait)
            ' Jumping to the label at the end skips the report body, so the function returns its
            ' default value of False.
            If oDoc Is Nothing Then GoTo body

            ' Each record table is transposed: two columns, with one table row for each column of
            ' dt.
            rlen = 2
            clen = dt.Columns.Count

            For i = 0 To dt.Rows.Count - 1
                ' For example, a dt of 3 rows and 4 columns yields three 4x2 tables separated by
                ' two page breaks.
                dr = dt.Rows(i)

                'Get the end of the last report text else every loop overwrites last!
                intHold = oDoc.Content.End - 1
                ' Content.End - 1 is the position just before the document's final paragraph mark.
                ' intHold records where the heading starts, so the next range can cover exactly
                ' the inserted text.
                oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeA.InsertAfter(Heading)


                '---------------------------------------------------
                ' FORMAT TEXT HEADING
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                ' The range runs from the recorded start to the new end, so only this heading gets
                ' the 20-point bold font.
                oRangeB.Font.Size = 20
                oRangeB.Font.Bold = True

                '---------------------------------------------------
                ' FORMAT TABLE
                '---------------------------------------------------
                oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=clen, NumColumns:=rlen)
                ' The table is added at a collapsed range at the very end of the content, which
                ' places it after the heading.
                oTable.Rows.SpaceBetweenColumns = 0.1
                ' The widths are 20% and 60% of the page width, measured from the full page rather
                ' than from the area inside the template's margins.
                oTable.Columns.Item(1).SetWidth(oDoc.PageSetup.PageWidth * 0.2, WdRulerStyle_wdAdjustNone)
                oTable.Columns.Item(2).SetWidth(oDoc.PageSetup.PageWidth * 0.6, WdRulerStyle_wdAdjustNone)

                '---------------------------------------------------
                ' ADD TEXT TO TABLE
                '---------------------------------------------------
                For j = 0 To dt.Columns.Count - 1
                    ' Row j+1 of the table holds column j of dt: its name in bold on the left and
                    ' this record's value as text on the right.
                    oTable.Cell(j + 1, 1).Range.Text = dt.Columns(j).ColumnName
                    oTable.Cell(j + 1, 1).Range.Bold = True
                    oTable.Cell(j + 1, 2).Range.Text = dr(j).ToString
                Next

                '---------------------------------------------------
                ' CLOSE UP AND FORMAT DOC
                '---------------------------------------------------
                If i < dt.Rows.Count - 1 Then

                    ' A page break follows every record except the last, so the Relationships
                    ' table continues directly after the final record.
                    oRangeA = oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1)
                    oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)

                    oRangeA.InsertBreak(WdBreakType_wdPageBreak)
                End If


            Next

            '---------------------------------------------------
            ' FORMAT A NEW TABLE OF RELATIONSHIPS
            '---------------------------------------------------

            msWord.Documents.Save(noprompt:=True)
            ' One header row is added to the dtRel row count, and there are three fixed columns.
            rlen = dtRel.Rows.Count + 1
            clen = 3
            'Get the end of the last report text else every loop overwrites last!
            intHold = oDoc.Content.End - 1

            oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
            oRangeA.InsertAfter("Relationships")

            oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
            oRangeB.Font.Size = 20
            oRangeB.Font.Bold = True

            ' This table is appended after the last record table, using the same end-of-content
            ' insertion point.
            oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
            oTable.Rows.SpaceBetweenColumns = 0.1
            oTable.Columns.Item(1).SetWidth(oDoc.PageSetup.PageWidth * 0.5, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(2).SetWidth(oDoc.PageSetup.PageWidth * 0.15, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(3).SetWidth(oDoc.PageSetup.PageWidth * 0.15, WdRulerStyle_wdAdjustNone)

            ' Row 1 holds fixed labels for the first two columns, while the third label comes from
            ' the name of dtRel column 5.
            oTable.Cell(1, 1).Range.Text = "Related Contact"
            oTable.Cell(1, 1).Range.Bold = True
            oTable.Cell(1, 2).Range.Text = "Type"
            oTable.Cell(1, 2).Range.Bold = True
            oTable.Cell(1, 3).Range.Text = dtRel.Columns(5).ColumnName
            oTable.Cell(1, 3).Range.Bold = True

            For i = 0 To dtRel.Rows.Count - 1
                dr = dtRel.Rows(i)
                ' Only dtRel columns 3, 4 and 5 are printed, into table rows 2 onward; dtRel must
                ' therefore have at least six columns.
                oTable.Cell(i + 2, 1).Range.Text = dr(3).ToString
                oTable.Cell(i + 2, 2).Range.Text = dr(4).ToString
                oTable.Cell(i + 2, 3).Range.Text = dr(5).ToString

            Next

            ' After the final save, Word is shown, maximized and activated, undoing the minimize
            ' done in DocNew.
            msWord.Documents.Save(noprompt:=True)

            msWord.Visible = True
            msWord.WindowState = WdWindowState_wdWindowStateMaximize
            msWord.Activate()

            Return True

        Catch ex As Exception
            msg("Error creating detail document '" & NewFileName & "':", "Detail", ex)

        End Try
' Shared exit for the early jump and for the error path; neither sets a return value, so both give
' False.
body:
    End Function


    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '   Creates the Relations report and saves to _DefaultFilePath
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Function Relations(ByVal dt As DataTable, ByVal Heading As String, ByVal NewFileName As String) As Boolean

        ' Writes dt as a single grid: a heading, a bold header row of column names, and one table
        ' row per data row, with cells in the same order as the DataTable. Returns True once the
        ' document is saved.
        Dim oDoc As Object
        Dim i, j As Integer
        Dim rlen, clen As Integer
        Dim dr As DataRow
        Dim oRangeA As Object
        Dim intHold As Integer
        Dim oRangeB As Object
        Dim oTable As Object

        Try

            oDoc = Me.DocNew(ReportType:=enumReportTypes.Relations, NewFileName:=NewFileName, orientation:=WdOrientation_wdOrientPortrait)
            If oDoc Is Nothing Then GoTo body

            ' One extra row holds the column names, so a dt with 5 rows and 3 columns produces a
            ' 6x3 table.
            rlen = dt.Rows.Count + 1
            clen = dt.Columns.Count

            'Get the end of the last report text else every loop overwrites last!
            intHold = oDoc.Content.End - 1

            ' The heading goes just before the final paragraph mark, as in Detail.
            oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
            oRangeA.InsertAfter(Heading)

            ' Collapsing to the end moves the insertion point after the heading, so the line break
            ' falls between the heading and the table.
            oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
            oRangeA.InsertBreak(WdBreakType_wdLineBreak)

            '---------------------------------------------------
            ' FORMAT TEXT HEADING
            '---------------------------------------------------
            oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
            ' The formatted range covers the heading and its line break, both of which lie between
            ' intHold and the new end.
            oRangeB.Font.Size = 20
            oRangeB.Font.Bold = True

            '---------------------------------------------------
            ' FORMAT TABLE
            '---------------------------------------------------
            oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)

            '---------------------------------------------------
            ' ADD TEXT TO TABLE
            '---------------------------------------------------
            oTable.Rows.SpaceBetweenColumns = 0.1

            '---------------------------------------------------
            ' FORMAT ROW 1 (HEADINGS)
            '---------------------------------------------------
            For j = 0 To dt.Columns.Count - 1
                ' Header cells use row 1, and data rows start at row 2.
                oTable.Cell(1, j + 1).Range.Text = dt.Columns(j).ColumnName
                oTable.Cell(1, j + 1).Range.Bold = True
            Next

            '---------------------------------------------------
            ' FORMAT REMAINDER OF TABLE
            '---------------------------------------------------
            For i = 0 To dt.Rows.Count - 1
                dr = dt.Rows(i)
                For j = 0 To dt.Columns.Count - 1
                    ' Each value is written with ToString, so a DBNull shows as an empty cell.
                    oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                Next
            Next

            ' Unlike the other reports, Word is not made visible or maximized here, so it stays
            ' minimized as DocNew left it.
            msWord.Documents.Save(noprompt:=True)

            Return True

        Catch ex As Exception
            msg("Error creating relations document '" & NewFileName & "':", "Relations", ex)

        End Try

body:
    End Function

    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '   Creates the List report and saves to _DefaultFilePath
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Function List(ByVal dt As DataTable, ByVal Heading As String, ByVal NewFileName As String) As Boolean

        ' Prints the rows of dt's DefaultView, so the caller's current filter and sort order
        ' decide which contacts appear and in what order. The table has six fixed columns, and
        ' notes are appended at the end. Returns True once Word is shown.
        Dim oDoc As Object
        Dim i As Integer
        Dim rlen, clen As Integer
        Dim dr As DataRowView
        Dim oRangeA As Object
        Dim intHold As Integer
        Dim oRangeB As Object
        Dim oTable As Object

        Try

            oDoc = Me.DocNew(ReportType:=enumReportTypes.List, NewFileName:=NewFileName, orientation:=WdOrientation_wdOrientPortrait)
            If oDoc Is Nothing Then GoTo body

            ' The row count comes from the filtered view, not from dt.Rows, so only visible
            ' contacts get table rows.
            rlen = dt.DefaultView.Count + 1
            ' The column count is fixed at six to match the hard-coded headings below, whatever
            ' the width of dt.
            clen = 6

            'Get the end of the last report text else every loop overwrites last!
            intHold = oDoc.Content.End - 1

            oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
            oRangeA.InsertAfter(Heading)

            ' A non-empty RowFilter adds " (Filtered)" to the heading, and the filter text itself
            ' is printed in a note after the table.
            If dt.DefaultView.RowFilter <> "" Then
                oRangeA.InsertAfter(" (Filtered)")
            End If

            '---------------------------------------------------
            ' FORMAT TEXT HEADING
            '---------------------------------------------------
            oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
            oRangeB.Font.Size = 20
            oRangeB.Font.Bold = True

            '---------------------------------------------------
            ' FORMAT TABLE
            '---------------------------------------------------
            oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
            ' The column widths add up to 80% of the page width, with Name given the widest share.
            oTable.Rows.SpaceBetweenColumns = 0.1

            '---------------------------------------------------
            ' FORMAT COLUMNS
            '---------------------------------------------------
            oTable.Columns.Item(1).SetWidth(oDoc.PageSetup.PageWidth * 0.25, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(2).SetWidth(oDoc.PageSetup.PageWidth * 0.1, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(3).SetWidth(oDoc.PageSetup.PageWidth * 0.1, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(4).SetWidth(oDoc.PageSetup.PageWidth * 0.15, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(5).SetWidth(oDoc.PageSetup.PageWidth * 0.1, WdRulerStyle_wdAdjustNone)
            oTable.Columns.Item(6).SetWidth(oDoc.PageSetup.PageWidth * 0.1, WdRulerStyle_wdAdjustNone)

            '---------------------------------------------------
            ' ADD TEXT TO ROW 1 (HEADINGS)
            '---------------------------------------------------
            oTable.Cell(1, 1).Range.Text = "Name"
            oTable.Cell(1, 2).Range.Text = "Type"
            oTable.Cell(1, 3).Range.Text = "Status"
            oTable.Cell(1, 4).Range.Text = "Town"
            oTable.Cell(1, 5).Range.Text = "Mentees"
            oTable.Cell(1, 6).Range.Text = "Mentors"

            ' Bolding the whole first row covers all six headings at once.
            oTable.Rows.Item(1).Range.Bold = True

            '---------------------------------------------------
            ' ADD TEXT TO REST OF TABLE
            '---------------------------------------------------

            For i = 0 To dt.DefaultView.Count - 1
                ' Cells are read through enumContactsListCols indexes, so the DataTable's columns
                ' must match that enumeration's positions.
                dr = dt.DefaultView.Item(i)

                oTable.Cell(i + 2, 1).Range.Text = dr(enumContactsListCols.Name).ToString
                oTable.Cell(i + 2, 2).Range.Text = dr(enumContactsListCols.TypeLiteral).ToString
                oTable.Cell(i + 2, 3).Range.Text = dr(enumContactsListCols.StatusLiteral).ToString
                oTable.Cell(i + 2, 4).Range.Text = dr(enumContactsListCols.Town).ToString

                ' The mentee and mentor counts are written only when Val gives a value above zero,
                ' so zero, empty or non-numeric values leave the cell blank.
                If Val(dr(enumContactsListCols.Mentees).ToString) > 0 Then oTable.Cell(i + 2, 5).Range.Text = dr(enumContactsListCols.Mentees).ToString
                If Val(dr(enumContactsListCols.Mentors).ToString) > 0 Then oTable.Cell(i + 2, 6).Range.Text = dr(enumContactsListCols.Mentors).ToString

            Next

            intHold = oDoc.Content.End - 1
            oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
            ' This note is added after the table, at the same end-of-content position.
            oRangeA.InsertAfter("NOTE: The numbers of mentees, etc include relationships with any status.")

            If dt.DefaultView.RowFilter <> "" Then
                ' InsertAfter extends oRangeA to cover the text just inserted, so the filter note
                ' lands directly after the first note, with no separator between them.
                oRangeA.InsertAfter("NOTE: Filter=" & dt.DefaultView.RowFilter)
            End If


            ' Save and reveal Word only after all content is written, so the user sees the
            ' finished document.
            msWord.Documents.Save(noprompt:=True)

            msWord.Visible = True
            msWord.WindowState = WdWindowState_wdWindowStateMaximize
            msWord.Activate()

            Return True

        Catch ex As Exception
            msg("Error creating List document '" & NewFileName & "':", "List", ex)

        End Try

body:


    End Function

    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    '   Creates the Stats report and saves to _DefaultFilePath
    '»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»
    Public Function Stats(ByVal DateEnd As DateTime, ByVal NewFileName As String) As Boolean

        ' Runs three parameterized Access queries up to DateEnd, then writes three sections
        ' (current contacts, enquiries, relationships), each a heading, an explanation in small
        ' print and a table. If the data load fails, no document is created and the function
        ' returns False.
        Dim oDoc As Object
        Dim i, j As Integer
        Dim rlen, clen As Integer
        Dim dr As DataRow
        Dim oRangeA As Object
        Dim intHold As Integer
        Dim oRangeB As Object
        Dim oTable As Object

        ' oCon starts as Nothing so the Finally block can test it even when the connection
        ' constructor throws.
        Dim oCon As OleDb.OleDbConnection = Nothing
        Dim ds As DataSet = Nothing
        Dim cmd As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter

        Dim dataOK As Boolean

        Try
            ' dataOK becomes True only after all three queries have filled the DataSet; otherwise
            ' the report is not built.
            dataOK = False

            '------------------------------------------
            ' SQL WRITTEN AS STORED PROCEDURES IN ACCESS
            '------------------------------------------

            Try
                ' A single connection is shared by the three commands and is opened and closed
                ' around each Fill.
                oCon = New OleDb.OleDbConnection(gConnString)
                ds = New DataSet("Stats")

                ' Each query is called as a stored procedure with one date parameter, pEnd, set to
                ' DateEnd.
                cmd = New OleDb.OleDbCommand("qryStatsContactsCurrent", oCon)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New OleDb.OleDbParameter("pEnd", OleDb.OleDbType.DBDate))
                cmd.Parameters(0).Value = DateEnd

                da = New OleDb.OleDbDataAdapter(cmd)
                oCon.Open()
                ' Each result is stored under its query name, so ds.Tables 0, 1 and 2 follow the
                ' fill order: current contacts, enquiries, relationships.
                da.Fill(ds, "qryStatsContactsCurrent")
                oCon.Close()

                cmd = New OleDb.OleDbCommand("qryStatsContactsEnq", oCon)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New OleDb.OleDbParameter("pEnd", OleDb.OleDbType.DBDate))
                cmd.Parameters(0).Value = DateEnd

                da = New OleDb.OleDbDataAdapter(cmd)
                oCon.Open()
                da.Fill(ds, "qryStatsContactsEnq")
                oCon.Close()


                cmd = New OleDb.OleDbCommand("qryStatsRelsCurrent", oCon)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New OleDb.OleDbParameter("pEnd", OleDb.OleDbType.DBDate))
                cmd.Parameters(0).Value = DateEnd

                da = New OleDb.OleDbDataAdapter(cmd)
                oCon.Open()
                da.Fill(ds, "qryStatsRelsCurrent")
                oCon.Close()

                dataOK = True

            Catch ex As Exception
                msg("Error getting stats data  '" & NewFileName & "'", "Stats", ex)

            Finally
                ' Close runs on success and on failure; a connection left open by a failed Fill is
                ' closed here.
                If Not oCon Is Nothing Then oCon.Close()
            End Try

            ' When the data load failed, the error has already been logged and the function falls
            ' through to return False.
            If dataOK Then


                ' The List type only selects the portrait-template branch of DocNew.
                oDoc = Me.DocNew(ReportType:=enumReportTypes.List, NewFileName:=NewFileName, orientation:=WdOrientation_wdOrientPortrait)
                If oDoc Is Nothing Then GoTo body

                'First add contacts TOTAL CURRENTLY
                intHold = oDoc.Content.End - 1

                oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
                ' The report date is formatted with day and month without leading zeros, separated
                ' by hyphens.
                oRangeA.InsertAfter("Status Report to " & DateEnd.ToString("d-M-yyyy"))

                oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeA.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 1
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                ' Heading sizes step down from 16 points for the title to 12 points for section
                ' headings and 9 points for the explanations.
                oRangeB.Font.Size = 16

                oRangeB.Font.Bold = True

                'Now add headings for table of CONTACTS
                intHold = oDoc.Content.End - 1
                oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeA.InsertAfter("Current Contacts")

                oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeA.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 2
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 12
                oRangeB.Font.Bold = True


                intHold = oDoc.Content.End - 1
                oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
                ' The explanation text is inserted at a new intHold, so only this paragraph is
                ' reset to 9 points and not bold.
                oRangeA.InsertAfter("This is based on the 'Accepted' date of the contacts. The numbers represent the number of contacts whose 'Accepted' date is in the 6 months up to the specified report date. The 'Total Current' column contains the total contacts with 'Current' status at present.")
                oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeA.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 3
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 9
                oRangeB.Font.Bold = False

                '---------------------------------------------------
                ' ADD CONTACTS TABLE OF DATA
                '---------------------------------------------------

                Dim tab As DataTable

                ' The first table is the current-contacts result, the first one filled above.
                tab = ds.Tables(0)

                ' One extra row is added for the column-name headers; the columns follow whatever
                ' the query returns.
                rlen = tab.DefaultView.Count + 1
                clen = tab.Columns.Count

                oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
                oTable.Rows.SpaceBetweenColumns = 0.1
                ' Only the first column gets a fixed width of 12% of the page width; the others
                ' keep Word's default widths.
                oTable.Columns.Item(1).SetWidth(oDoc.PageSetup.PageWidth * 0.12, WdRulerStyle_wdAdjustNone)

                'Add headings
                For j = 0 To tab.Columns.Count - 1
                    oTable.Cell(1, j + 1).Range.Text = tab.Columns(j).ColumnName
                    oTable.Cell(1, j + 1).Range.Bold = True
                Next

                For i = 0 To tab.Rows.Count - 1
                    dr = tab.Rows(i)
                    For j = 0 To tab.Columns.Count - 1
                        ' The first column is always written. Other cells are written only when
                        ' Val of their text is above zero, so zero counts show as blank.
                        If j = 0 Then
                            oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                        Else
                            If Val(dr(j).ToString) > 0 Then
                                oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                            End If
                        End If
                    Next
                Next


                intHold = oDoc.Content.End - 1

                ' The range is collapsed at the end of the content, so the line break and the
                ' "Enquiries" heading are added after the contacts table.
                oRangeA = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeA.InsertBreak(WdBreakType_wdLineBreak)
                ' The line break is inserted first so the heading starts on a new line after the
                ' table. The 12-point bold range below starts at intHold and so covers the break,
                ' the heading and the second break.
                oRangeA.InsertAfter("Enquiries")
                oRangeA.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeA.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 2
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 12
                oRangeB.Font.Bold = True

                ' A new intHold is taken so the 9-point format applies only to the enquiries
                ' explanation.
                intHold = oDoc.Content.End - 1
                oRangeB = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeB.InsertAfter("This is based on the 'Initial Contact' date of the contacts. The numbers represent the number of contacts whose 'Initial Contact' date is in the 6 months up to the specified report date. The 'Total Recorded Enquiries' column contains the total of all contacts to the specified date.")
                oRangeB.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeB.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 3
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 9
                oRangeB.Font.Bold = False

                '---------------------------------------------------
                ' ADD ENQ TABLE OF DATA - SAME FORMAT AS CONTACTS
                '---------------------------------------------------

                tab = ds.Tables(1)

                ' The enquiries table is sized and filled the same way as the contacts table, from
                ' the second result.
                rlen = tab.DefaultView.Count + 1
                clen = tab.Columns.Count

                oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
                ' The first-column width is set before the column spacing here; the two settings
                ' are independent, so the order has no effect.
                oTable.Columns.Item(1).SetWidth(oDoc.PageSetup.PageWidth * 0.12, WdRulerStyle_wdAdjustNone)
                oTable.Rows.SpaceBetweenColumns = 0.1

                For j = 0 To tab.Columns.Count - 1
                    oTable.Cell(1, j + 1).Range.Text = tab.Columns(j).ColumnName
                    oTable.Cell(1, j + 1).Range.Bold = True
                Next

                For i = 0 To tab.Rows.Count - 1
                    dr = tab.Rows(i)
                    For j = 0 To tab.Columns.Count - 1
                        If j = 0 Then
                            oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                        Else
                            If Val(dr(j).ToString) > 0 Then
                                oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                            End If
                        End If
                    Next
                Next

                '---------------------------------------------------
                ' ADD REL TABLE OF DATA - SAME FORMAT AS CONTACTS
                '---------------------------------------------------

                intHold = oDoc.Content.End - 1
                ' The relationships section repeats the same pattern: break, heading, break,
                ' explanation, then the table from the third result.
                oRangeB = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeB.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeB.InsertBreak(WdBreakType_wdLineBreak)
                oRangeB.InsertAfter("Relationships")
                oRangeB.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeB.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 3
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 12
                oRangeB.Font.Bold = True

                intHold = oDoc.Content.End - 1
                oRangeB = oDoc.Range(Start:=intHold, End:=intHold)
                oRangeB.InsertAfter("This is based purely on the 'Start Date' of the relationships. The numbers represent the number of relationships whose 'Start Date' is in the 6 months up to the specified report date. The 'Total' column contains the total of all relationships with 'Start Date' up to the specified date.")
                oRangeB.Collapse(Direction:=WdCollapseDirection_wdCollapseEnd)
                oRangeB.InsertBreak(WdBreakType_wdLineBreak)

                '---------------------------------------------------
                ' FORMAT TEXT HEADING 3
                '---------------------------------------------------
                oRangeB = oDoc.Range(Start:=intHold, End:=oDoc.Content.End - 1)
                oRangeB.Font.Size = 9
                oRangeB.Font.Bold = False
                ' The third table is the relationships result.
                tab = ds.Tables(2)

                rlen = tab.DefaultView.Count + 1
                clen = tab.Columns.Count

                oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
                oTable.Rows.SpaceBetweenColumns = 0.1

                For j = 0 To tab.Columns.Count - 1
                    oTable.Cell(1, j + 1).Range.Text = tab.Columns(j).ColumnName
                    oTable.Cell(1, j + 1).Range.Bold = True
                Next

                For i = 0 To tab.Rows.Count - 1
                    dr = tab.Rows(i)
                    For j = 0 To tab.Columns.Count - 1
                        If j = 0 Then
                            oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                        Else
                            If Val(dr(j).ToString) > 0 Then
                                oTable.Cell(i + 2, j + 1).Range.Text = dr(j).ToString
                            End If
                        End If
                    Next
                Next


                ' A single save at the end writes all three sections to the file named in DocNew.
                msWord.Documents.Save(noprompt:=True)

                msWord.Visible = True
                msWord.WindowState = WdWindowState_wdWindowStateMaximize
                msWord.Activate()

                ' The Return sits inside the dataOK branch, so every other path gives the default
                ' False.
                Return True

            End If


        Catch ex As Exception
            ' An error while building the document is logged under the same source name as a data
            ' error, but with its own message.
            msg("Error creating Stats document '" & NewFileName & "':", "Stats", ex)

        End Try

' Shared exit for the early jump and for the failure paths; all of them return False.
body:

    End Function

    ''' <summary>
    ''' Lays out address labels two per row in a zero-margin document, filling left then right, then
    ''' moving down a row. With type Labels, only contacts with no email are printed; other types
    ''' print the whole current view. Returns True once Word is shown.
    ''' </summary>
    Public Function Labels(ByVal type As enumReportTypes, ByVal dt As DataTable, ByVal NewFileName As String) As Boolean

        Dim oDoc As Object
        Dim i As Integer
        Dim rlen, clen As Integer
        Dim dr As DataRowView
        Dim oTable As Object

        Try

            oDoc = Me.DocNew(ReportType:=enumReportTypes.Labels, NewFileName:=NewFileName, orientation:=WdOrientation_wdOrientPortrait)
            If oDoc Is Nothing Then GoTo body

            '---------------------------------------------------
            ' IF JUST INIDVS WITH NO EMAIL ADD THAT TO THE FILTER
            '---------------------------------------------------

            If type = enumReportTypes.Labels Then
                ' The email condition is ANDed onto an existing filter. The change is made on the
                ' caller's DataTable view, so it remains in place after this method returns.
                If dt.DefaultView.RowFilter <> "" Then
                    dt.DefaultView.RowFilter = dt.DefaultView.RowFilter & " AND ISNULL(Email,'')=''"
                Else
                    ' In this branch RowFilter is empty, so the result is just the email
                    ' condition.
                    dt.DefaultView.RowFilter = dt.DefaultView.RowFilter & "ISNULL(Email,'')=''"
                End If
            End If


            ' Count / 2 is a floating-point division, and its result is rounded when stored in an
            ' Integer. With 5 contacts, 2.5 rounds to 2, giving 3 rows, which holds the fifth
            ' label at row 3. With 4 contacts, 2 + 1 gives 3 rows, one of them left empty.
            rlen = (dt.DefaultView.Count / 2) + 1
            clen = 2

            '---------------------------------------------------
            ' FORMAT TABLE
            '---------------------------------------------------
            oTable = oDoc.Tables.Add(Range:=oDoc.Range(Start:=oDoc.Content.End - 1, End:=oDoc.Content.End - 1), NumRows:=rlen, NumColumns:=clen)
            ' Each row is one-eighth of the page height and each column half the page width, which
            ' gives a 2-by-8 grid per page with the zero margins.
            oTable.Range.Font.Size = 14
            oTable.Rows.Height = oDoc.PageSetup.PageHeight / 8
            oTable.Columns.Width = oDoc.PageSetup.PageWidth / 2
            oTable.LeftPadding = 0

            Dim cellText As String
            For i = 0 To dt.DefaultView.Count - 1
                ' Labels follow the view's order. Item i goes to row (i + 2) \ 2 and column (i Mod
                ' 2) + 1, so items 0, 1, 2 land at (1,1), (1,2), (2,1).
                dr = dt.DefaultView(i)

                'Assemble text
                cellText = "   " + dr(enumContactsListCols.Name) + vbCrLf + "   " + dr(enumContactsListCols.postStreet1)
                ' The second street line is included only when it has text, so the other lines do
                ' not leave a blank line.
                If dr(enumContactsListCols.postStreet2).ToString <> "" Then
                    cellText = cellText + vbCrLf + "   " + dr(enumContactsListCols.postStreet2)
                End If

                ' The name and the other address columns are joined with + on their raw values,
                ' so they must hold text for the join to succeed.
                cellText = cellText + vbCrLf + "   " + dr(enumContactsListCols.postTown) + "    " + dr(enumContactsListCols.postState) + vbCrLf + "   " + dr(enumContactsListCols.postPostCode)

                'Add cell text
                oTable.Cell((i + 2) \ 2, ((i Mod 2) + 1)).Range.Text = cellText

                'Format cell
                oTable.Cell((i + 2) \ 2, ((i Mod 2) + 1)).VerticalAlignment = WdCellVerticalAlignment_wdCellAlignVerticalCenter

            Next
            ' Word is revealed only after the save, so the user sees the saved label sheet.
            msWord.Documents.Save(noprompt:=True)

            msWord.Visible = True
            msWord.WindowState = WdWindowState_wdWindowStateMaximize
            msWord.Activate()

            Return True

        Catch ex As Exception
            msg("Error creating labels:", "Labels", ex)

        End Try

body:


    End Function

    'Used to provide some convenience to error handling 
    'while ensuring consistency of source labelling
    Private Function msg(ByVal message As String, _
                         Optional ByVal SourceMethod As String = "unknown", _
                         Optional ByVal e As Exception = Nothing, _
                         Optional ByVal ID As Integer = 0, _
                         Optional ByVal Type As Integer = 0, _
                         Optional ByVal Category As Integer = 0) As Boolean

        ' Prefixes the calling method's name with "WordClass." and passes all details to LogMsg.
        ' Returns True when logging succeeds and False if LogMsg throws, because that exception is
        ' caught and dropped.
        Try
            ' The prefix gives every entry from this class a common source label, for example
            ' "WordClass.Detail".
            SourceMethod = "WordClass." & SourceMethod
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)

            ' Assigning to the function name sets the return value; if LogMsg throws, this line is
            ' skipped and the result stays False.
            msg = True

        Catch ex As Exception
            'Do not propogate
        End Try

    End Function


End Class
