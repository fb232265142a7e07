' Lets the user compose an email and send it through one SMTP server, with the recipients, body
' and attachments held in text boxes. One of the two EmailShow overloads fills the form first. One
' takes a single To address. The other puts the contacts from a table's default view into BCC. The
' browse dialog adds the chosen files to a semicolon-separated attachment box, which EmailSend
' splits back into paths. Errors are passed to msg, which prefixes the source with "EmailForm."
' and logs them.
Option Strict On
Option Explicit On 
Imports System

Partial Public Class frmEmail

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' WithEvents keeps the FileOk handler attached even though cmdBrowse_Click assigns a new
    ''' dialog on every click.
    ''' </summary>
    WithEvents openFile As System.Windows.Forms.OpenFileDialog

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim bOK As Boolean
            ' The sender and the server come from the globals gEmailFrom and gEmailServer, not
            ' from the form. On failure EmailSend logs the error and returns False, so no box is
            ' shown.
            bOK = EmailSend(txtTo.Text, txtBCC.Text, gEmailFrom, txtSubject.Text, txtAttachment.Text, txtBody.Text, gEmailServer)

            If bOK Then
                MsgBox("Mail sent.")
            End If
        Catch ex As Exception
            msg("Error sending emails:", "cmdOK_Click", ex)
        End Try

        ' This sits after the Try block, so the wait cursor is restored whether the send succeeded
        ' or threw.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        openFile = New OpenFileDialog
        openFile.CheckFileExists = True
        openFile.Multiselect = True
        ' The dialog result is ignored. Files reach the attachment box only through
        ' openFile_FileOk.
        openFile.ShowDialog(gMainForm)
    End Sub

    Private Sub openFile_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles openFile.FileOk
        Dim file As String

        If openFile.FileNames.Length > 0 Then
            For Each file In openFile.FileNames
                ' A separator is added only when the box already has text. For example, "a.txt"
                ' followed by picks b and c gives "a.txt;b;c".
                If txtAttachment.Text.Trim() <> "" Then txtAttachment.Text += ";"
                txtAttachment.Text += file
            Next
        End If
    End Sub

    Public Function EmailShow(ByVal AddressTo As String) As Boolean
        Try
            If AddressTo Is Nothing Then AddressTo = ""
            txtTo.Text = AddressTo
            txtBCC.Text = ""
            txtBody.Text = vbCrLf & vbCrLf & "Regards, " & vbCrLf & gPreferredName

            Return True
        Catch ex As Exception
            msg("Error showing Email form '" & AddressTo & "':", "EmailShow(AddressTo)", ex)
        End Try
    End Function

    Public Function EmailShow(ByVal dt As DataTable) As Boolean
        Try
            ' The To box only shows a label, because the actual recipients go into BCC below.
            txtTo.Text = "Selected Contacts"
            txtBCC.Text = ""
            txtBody.Text = vbCrLf & vbCrLf & "Regards, " & vbCrLf & gPreferredName

            Dim drv As DataRowView
            Dim s As String

            ' Going through DefaultView means any row filter on the view limits which contacts are
            ' added.
            For Each drv In dt.DefaultView
                s = drv.Item("Email").ToString()
                ' IndexOf must be above 0, so "a@b" is kept while "@b" (index 0) and "" (index -1)
                ' are skipped.
                If s.IndexOf("@") > 0 Then 'verify it, while always we are adding contacts to BCC
                    If txtBCC.Text.Trim() <> "" Then txtBCC.Text += ";"
                    txtBCC.Text += s
                End If
            Next

            Return True
        Catch ex As Exception
            msg("Error showing Email form:", "EmailShow(DataTable)", ex)
        End Try
    End Function

    Public Function EmailSend(ByVal sAddressesTo As String, _
            ByVal sAddressesToBCC As String, _
            ByVal sAddressFrom As String, ByVal sSubject As String, _
            ByVal sAttachments As String, ByVal sBody As String, _
            ByVal sMailServer As String) As Boolean

        Try
            Dim mail As New System.Web.Mail.MailMessage

            mail.From = sAddressFrom
            mail.To = sAddressesTo
            mail.Subject = sSubject
            mail.Body = sBody
            mail.Bcc = sAddressesToBCC
            If sAttachments <> "" Then
                ' The semicolon is the separator openFile_FileOk puts between picked files, so each
                ' segment is taken as one file path.
                Dim semicolon As Char = ";"c, attachment As String
                For Each attachment In sAttachments.Split(semicolon)
                    Dim sendFile As New System.Web.Mail.MailAttachment(attachment)
                    mail.Attachments.Add(sendFile)
                Next
            End If
            ' SmtpServer is a shared property, so it also applies to later sends elsewhere in the
            ' process.
            System.Web.Mail.SmtpMail.SmtpServer = sMailServer
            System.Web.Mail.SmtpMail.Send(mail)

            Return True
        Catch ex As Exception
            ' Falling out of the Catch block returns False.
            msg("Error sending emails to: " & sAddressesTo & ";" & sAddressesToBCC, "EmailSend", ex)
        End Try
    End Function

    Private Function msg(ByVal message As String, _
        Optional ByVal SourceMethod As String = "", Optional ByVal e As System.Exception = Nothing, _
        Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, _
        Optional ByVal Category As Integer = 0) As Boolean
        Try
            ' A blank source becomes "EmailForm.unknown".
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "EmailForm." & SourceMethod
            ' Any exception from logging is swallowed, so msg never throws and returns False in
            ' that case.
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return True
        Catch er As Exception
        End Try
    End Function

End Class
