''' <summary>
''' Lets the user edit application options held in global variables. Load copies the globals into
''' the controls. OK checks the preferred name, writes the controls back to the globals, rebuilds
''' the connection string, updates the matching elements of the XML options string and calls
''' OptionsWrite. Cancel closes without saving.
''' </summary>
Public Class frmOptions

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim bErr As Boolean = True
        Try

            ' A name containing any character from NaughtyChars is rejected, and returning without
            ' setting DialogResult keeps the dialog open for correction.
            If (txtPreferredName.Text.IndexOfAny(NaughtyChars) > -1) Then
                MsgBox("Naughty characters in the Organisation Name.")
                Return
            End If

            If chkNoOldContacts.Checked Then
                gNoOldContacts = 1
            Else
                gNoOldContacts = 0
            End If
            gEmailFrom = txtEFrom.Text
            gEmailServer = txtEServer.Text
            gConnSource = txtSource.Text
            gConnOptions = txtDBoptions.Text
            ' The options text is put in front of the data source as it stands, e.g. options
            ' "a=1;" and source "srv" give "a=1;data source=srv;".
            gConnString = gConnOptions & "data source=" & gConnSource & ";"
            gURLhelp = txtHelp.Text

            'xml version of options
            gPreferredName = txtPreferredName.Text
            Dim oDoc As New Xml.XmlDocument
            ' Each option tag must already exist in gXMLoptionsString, because Item(0) of an empty
            ' list is Nothing and setting its InnerText throws, which lands in the Catch.
            oDoc.LoadXml(gXMLoptionsString)
            oDoc.GetElementsByTagName(OPT_PREF_NAME).Item(0).InnerText = gPreferredName
            oDoc.GetElementsByTagName(OPT_EMAIL_FROM).Item(0).InnerText = gEmailFrom
            oDoc.GetElementsByTagName(OPT_EMAIL_SERVER).Item(0).InnerText = gEmailServer
            oDoc.GetElementsByTagName(OPT_HELP).Item(0).InnerText = gURLhelp
            oDoc.GetElementsByTagName(OPT_OLD_HIDE).Item(0).InnerText = gNoOldContacts.ToString
            oDoc.GetElementsByTagName(OPT_CONN_SOURCE).Item(0).InnerText = gConnSource
            oDoc.GetElementsByTagName(OPT_CONN_OPTIONS).Item(0).InnerText = gConnOptions
            gXMLoptionsString = oDoc.OuterXml

            ' The globals and the XML string are updated before OptionsWrite runs, so they keep
            ' the new values even if writing fails.
            OptionsWrite()

            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            LogMsg("Error saving options", _
            LogType.err, 0, 0, "OptionsForm.cmdOK_Click", ex, False)

            ' Answering Yes leaves DialogResult unset so the form stays open, and No closes it as
            ' Cancel.
            Dim msgboxanswer As MsgBoxResult
            msgboxanswer = MsgBox("There were problems while saving your options. Do you want to re-edit?", _
            MsgBoxStyle.YesNo)

            If msgboxanswer <> MsgBoxResult.Yes Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Finally

        End Try
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any positive value ticks the box, but OK writes back only 0 or 1.
        If gNoOldContacts > 0 Then
            chkNoOldContacts.Checked = True
        Else
            chkNoOldContacts.Checked = False
        End If
        txtEFrom.Text = gEmailFrom
        txtEServer.Text = gEmailServer
        txtSource.Text = gConnSource
        txtDBoptions.Text = gConnOptions
        txtHelp.Text = gURLhelp
        txtPreferredName.Text = gPreferredName

    End Sub
End Class
