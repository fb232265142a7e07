Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkNoOldContacts = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEServer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPreferredName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtEFrom = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDBoptions = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkNoOldContacts
        '
        Me.chkNoOldContacts.Location = New System.Drawing.Point(10, 245)
        Me.chkNoOldContacts.Name = "chkNoOldContacts"
        Me.chkNoOldContacts.Size = New System.Drawing.Size(256, 18)
        Me.chkNoOldContacts.TabIndex = 0
        Me.chkNoOldContacts.Text = "Don't show finished contacts"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(284, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(50, 22)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(338, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(50, 22)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(108, 54)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(278, 20)
        Me.txtSource.TabIndex = 3
        Me.txtSource.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Database location"
        '
        'txtEServer
        '
        Me.txtEServer.Location = New System.Drawing.Point(108, 211)
        Me.txtEServer.Name = "txtEServer"
        Me.txtEServer.Size = New System.Drawing.Size(278, 20)
        Me.txtEServer.TabIndex = 5
        Me.txtEServer.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Organisation Name"
        '
        'txtPreferredName
        '
        Me.txtPreferredName.Location = New System.Drawing.Point(108, 30)
        Me.txtPreferredName.Name = "txtPreferredName"
        Me.txtPreferredName.Size = New System.Drawing.Size(278, 20)
        Me.txtPreferredName.TabIndex = 7
        Me.txtPreferredName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 167)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Help location"
        Me.Label3.Visible = False
        '
        'txtHelp
        '
        Me.txtHelp.Location = New System.Drawing.Point(108, 163)
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.Size = New System.Drawing.Size(278, 20)
        Me.txtHelp.TabIndex = 9
        Me.txtHelp.Text = ""
        Me.txtHelp.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 215)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Email Server"
        '
        'txtEFrom
        '
        Me.txtEFrom.Location = New System.Drawing.Point(108, 187)
        Me.txtEFrom.Name = "txtEFrom"
        Me.txtEFrom.Size = New System.Drawing.Size(278, 20)
        Me.txtEFrom.TabIndex = 11
        Me.txtEFrom.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 191)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Email Sender"
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(108, 139)
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(278, 20)
        Me.txtLog.TabIndex = 13
        Me.txtLog.Text = ""
        Me.txtLog.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Log Location"
        Me.Label6.Visible = False
        '
        'txtDBoptions
        '
        Me.txtDBoptions.Location = New System.Drawing.Point(108, 78)
        Me.txtDBoptions.Multiline = True
        Me.txtDBoptions.Name = "txtDBoptions"
        Me.txtDBoptions.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDBoptions.Size = New System.Drawing.Size(278, 82)
        Me.txtDBoptions.TabIndex = 15
        Me.txtDBoptions.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Database options"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 265)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDBoptions)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtEFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHelp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPreferredName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtEServer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkNoOldContacts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.Text = "Options"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkNoOldContacts As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPreferredName As System.Windows.Forms.TextBox
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDBoptions As System.Windows.Forms.TextBox
End Class
