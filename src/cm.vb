' Main form of an MDI application that starts the program, loads shared data into globals and
' routes the menus to other forms and reports. Load sets the global main-form reference, reads
' configuration, logs the machine and user, then calls LoadData. LoadData rebuilds the global
' Diary, Contact and Relationship objects and the lookup dataset, then creates one Contacts
' submenu item per contact-type row. Options closes the child windows first and reloads the data
' when the dialog returns OK. Handlers send errors to msg, which logs them through LogMsg; Closing
' clears the globals.
Imports zaltefen.helpers

Partial Public Class cm

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New cm())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click

        Dim f As frmOptions

        Try
            Dim mf As Form
            For Each mf In MdiChildren
                mf.Close()
            Next
            ' A child that cancels its own close stays in MdiChildren, so the options dialog is
            ' skipped while any child window is still open.
            If MdiChildren.Length > 0 Then Exit Sub

            f = New frmOptions


            f.ShowDialog(Me)
            If f.DialogResult = System.Windows.Forms.DialogResult.OK Then

                Me.LoadData()

            End If

        Catch ex As Exception
            msg("Error editing options:", "mnuOptions_Click", ex)
        Finally
            ' f is still Nothing when Exit Sub runs inside Try, because Finally runs anyway, hence
            ' the check.
            If Not f Is Nothing Then f.Dispose()
            f = Nothing
        End Try
    End Sub


    Private Sub mnuContactType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim index As Integer
        Dim contactTypeID As Integer
        Dim contactTypeName As String

        Try
            ' sender is late bound. Its Index is the item's position in mnuContacts, which equals
            ' the DefaultView row because LoadData inserts item r at position r. For example, the
            ' third item has Index 2 and reads row 2, with column 0 as the ID.
            index = sender.Index
            contactTypeID = gDSlookups.Tables("tblContactTypes").DefaultView(index).Item(0)
            contactTypeName = gDSlookups.Tables("tblContactTypes").DefaultView(index).Item(1)

            helpers.ContactsFormShow(Me, contactTypeID, 0)

        Catch ex As Exception
            ' The clicked item's index is logged as the ID.
            msg("Error in contacts menu:", "mnuContactType_Click", ex, sender.index)
        Finally

        End Try
    End Sub

    Private Sub mnuRstats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRstats.Click
        Try
            Dim v As MsgBoxResult
            v = MsgBox("This will create a new Word document, with tables of monthly activity.", MsgBoxStyle.OKCancel)
            If v = MsgBoxResult.OK Then

                Dim filename As String
                Dim ow As outputWord

                Cursor.Current = Cursors.WaitCursor

                ow = New outputWord(True)

                ' yyMMdd gives six digits (two-digit year, month, day), so runs on the same day
                ' produce the same name.
                filename = "Stats" & (Now()).ToString("yyMMdd")

                ow.Stats(Now, filename)

            End If

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            msg("Error creating stats report:", "mnuRstats_Click", ex)
        End Try


    End Sub

    Private Sub cm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            gMainForm = Me

            ' Makes Thread.CurrentPrincipal a WindowsPrincipal built from the Windows login.
            System.AppDomain.CurrentDomain.SetPrincipalPolicy(Security.Principal.PrincipalPolicy.WindowsPrincipal)


            ' If configuration fails, the whole menu is removed, so no command can run against
            ' missing settings.
            If Not helpers.ConfigGet() Then
                Me.MainMenu1.MenuItems.Clear()
                Exit Sub
            End If

            helpers.LogMsg( _
            "machineName:" & helpers.gMachineName & _
            ", user:" & helpers.gWinUser, _
            0, 0, 0, "zaltefen.load", Nothing, False)

            Me.Text = gAppName & " version " & gVer

            LoadData()

        Catch ex As Exception
            msg("Error loading main form:", "Load", ex)
        Finally

        End Try


    End Sub

    Public Function LoadData() As Boolean

        Dim dt As DataTable
        Dim r As Integer
        Dim m As MenuItem

        Try
            gDiary = New Diary
            gContact = New Contact
            gRel = New Relationship
            gDSlookups = gContact.DatasetGet(True, #1/1/1990#, #1/1/2090#, -1, 0, 0)

            ' add sorted contact menu
            Me.mnuContacts.MenuItems.Clear()
            With gDSlookups.Tables("tblContactTypes")
                Dim v As Integer
                ' An empty view gives v = -1, so the loop is skipped and the Contacts menu stays
                ' empty.
                v = .DefaultView.Count - 1
                For r = 0 To v
                    m = New MenuItem(.DefaultView(r).Item(1), AddressOf mnuContactType_Click)
                    ' The item is inserted at position r to keep menu positions aligned with view
                    ' rows.
                    mnuContacts.MenuItems.Add(r, m)
                Next
            End With

        Catch ex As Exception
            msg("Error loading data in main form:", "LoadData", ex)
        Finally

        End Try

    End Function

    Private Sub cm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        gContact = Nothing
        gRel = Nothing
        gMainForm = Nothing
    End Sub

    ''' <summary>
    ''' An empty SourceMethod becomes "unknown", and every name gets a "MainForm." prefix. The
    ''' function returns True once logging succeeds. If logging throws, the exception is swallowed
    ''' and the default False is returned.
    ''' </summary>
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As Exception = Nothing, _
                        Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "MainForm." & SourceMethod
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)

            Return True

        Catch elog As Exception

        Finally

        End Try
    End Function

    Private Sub mnuDiary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDiary.Click

        Dim f As frmDiary
        Try
            f = New frmDiary
            ' With MdiParent set, the diary opens inside the main window. Clearing f in Finally
            ' only drops the local reference, and the form stays open.
            f.MdiParent = Me
            f.Show()

        Catch ex As Exception
            msg("Error showing Diary:", "mnuDiary_Click", ex)
        Finally
            f = Nothing
        End Try

    End Sub


    Private Sub cm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' F11 starts the interests import only after OK. e.Handled is set only in that case.
        If e.KeyCode = Keys.F11 Then
            Dim u As MsgBoxResult
            u = MsgBox("Do you want to add the Interests from the old tables to the Contacts? (Has it been done already?)", MsgBoxStyle.OKCancel)
            If u = MsgBoxResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                e.Handled = True

                gContact.updateInterests()

                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuHelpZALTEFEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpZALTEFEN.Click

        Dim ie As Object
        Dim x() As Byte
        Dim s As String

        Try
            'show help from zaltefen website
            Cursor.Current = Cursors.WaitCursor
            ' Internet Explorer is driven late bound through COM. Passing bytes and a header to
            ' Navigate sends gPostData as a form-encoded POST body to gURLhelp.
            ie = CreateObject("InternetExplorer.Application")
            s = "Content-Type: application/x-www-form-urlencoded" & vbCrLf
            x = PackBytes(gPostData)
            ie.Navigate(gURLhelp, , , x, s)


            ie.Visible = True
            ie.Visible = True

        Catch ex As Exception
            msg("Error showing Help in IE:", "mnuHelpZALTEFEN_Click", ex)
        End Try

        ' This sits outside Try, so the cursor is reset even when opening help fails.
        Cursor.Current = Cursors.Default

    End Sub

End Class
