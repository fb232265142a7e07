' Holds the program's shared global state and the helpers that fill and use it. ConfigGet must run
' first: it sets gAppPath from the assembly location, reads ID and licensee from app settings,
' then calls OptionsRead, which needs gAppPath. ptext then hashes a licence string and compares it
' with gID, so it depends on ConfigGet having set gLicencee, gID and gWinUser. Errors go through
' msg to LogMsg, which shows a message box and appends an XML record to gLogname. ContactsFormShow
' reuses or creates MDI contact forms, and the remaining functions are small utilities.
Imports System.Xml
Imports System.Security
Imports System.Configuration
Imports System.Reflection
Imports System.IO

Module helpers

    Public gIDderived As String = "0"
    Public gAppName As String = ""
    ''' <summary>
    ''' Stays True unless ptext finds that gID matches the computed licence hash.
    ''' </summary>
    Public gDefault As Boolean = True
    Public gWinUser As String = ""
    ''' <summary>
    ''' Both connection values are defaults that OptionsRead replaces; gConnString is rebuilt from
    ''' gConnOptions and gConnSource there.
    ''' </summary>
    Public gConnString As String = "zaltefen.mdb"
    Public gConnSource As String = "zaltefen.mdb"
    Public gConnOptions As String = ""
    Public gVerMajor As String = ""
    ''' <summary>
    ''' Relative until ConfigGet prefixes gAppPath, so messages logged before that point go to the
    ''' current directory.
    ''' </summary>
    Public gLogname As String = "cmlog.txt"
    Public gCopyright As String = ""
    Public gVer As String = ""
    Public gExpires As String = ""
    Public WithEvents gConn As System.Data.OleDb.OleDbConnection
    Public gNoOldContacts As Integer
    Public gDiary As Diary
    Public gContact As Contact
    Public gRel As Relationship
    Public gMainForm As Form
    Public gDSlookups As DataSet
    Public gID As String = ""
    Public gLicencee As String = "Evaluation Version"
    Public gPreferredName As String = "Evaluation version"
    Public gMachineName As String = ""
    Public gAppPath As String = ""
    Public gDefaultFilePath As String = "cmreports\"
    Public gTemplateFilePath As String = "templates\"
    Public gEmailServer As String = ""
    Public gEmailFrom As String = ""
    Public gURLhelp As String = ""
    Public gPostData As String = ""
    ''' <summary>
    ''' Raw text of options.xml, kept by OptionsRead and written back unchanged by OptionsWrite, so
    ''' option changes must be made in this string to be saved.
    ''' </summary>
    Public gXMLoptionsString As String = ""
    ''' <summary>
    ''' Element names looked up in options.xml; only the first element with each name is read.
    ''' </summary>
    Public Const OPT_CONN_SOURCE As String = "connSource"
    Public Const OPT_CONN_OPTIONS As String = "connOptions"
    Public Const OPT_LOG As String = "logFile"
    Public Const OPT_PREF_NAME As String = "preferredName"
    Public Const OPT_HELP As String = "urlHelp"
    Public Const OPT_EMAIL_FROM As String = "emailFrom"
    Public Const OPT_EMAIL_SERVER As String = "emailServer"
    Public Const OPT_OLD_HIDE As String = "oldContactsHide"
    Public ReadOnly NaughtyChars() As Char = {"<"c, ">"c, "%"c, ";"c, """"c, "&"c, "'"c}
    Public ReadOnly Numbers() As Char = {"1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "0"c}

    Public Function UserGet() As String
        Dim UserName As String = Threading.Thread.CurrentPrincipal.Identity.Name
        If Len(UserName) = 0 Then
            UserName = "default"
        Else
            Dim i As Int32 = InStr(UserName, "\")
            If i > 0 Then UserName = Mid(UserName, i + 1)
        End If
        Return UserName
    End Function

    ''' <summary>
    ''' Stores the value under AppName() through the VB registry settings; returns False after
    ''' logging if saving fails.
    ''' </summary>
    Public Function ConfigSet(ByVal section As String, ByVal key As String, ByVal setting As String) As Boolean
        Try
            SaveSetting(AppName(), section, key, setting)
            Return True
        Catch ex As Exception
            msg("Error saving user setting: key=" & key & ", setting=" & setting, "ConfigSet", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Every tag must be present: a missing one makes Item(0) Nothing and InnerText throws, so
    ''' fields assigned before it keep their new values and later ones keep their old values, and
    ''' the function returns False.
    ''' </summary>
    Public Function OptionsRead() As Boolean
        Try
            Dim objReader As New StreamReader(gAppPath & "options.xml")
            gXMLoptionsString = objReader.ReadToEnd
            objReader.Close()
            Dim xdoc As New XmlDocument
            xdoc.LoadXml(gXMLoptionsString)
            gPreferredName = xdoc.GetElementsByTagName(OPT_PREF_NAME).Item(0).InnerText
            gEmailFrom = xdoc.GetElementsByTagName(OPT_EMAIL_FROM).Item(0).InnerText
            gEmailServer = xdoc.GetElementsByTagName(OPT_EMAIL_SERVER).Item(0).InnerText
            gURLhelp = xdoc.GetElementsByTagName(OPT_HELP).Item(0).InnerText
            ' CInt throws on non-numeric text, which leaves the connection source, options and
            ' string unchanged.
            gNoOldContacts = CInt(xdoc.GetElementsByTagName(OPT_OLD_HIDE).Item(0).InnerText)
            gConnSource = xdoc.GetElementsByTagName(OPT_CONN_SOURCE).Item(0).InnerText
            gConnOptions = xdoc.GetElementsByTagName(OPT_CONN_OPTIONS).Item(0).InnerText
            ' connOptions must end with ";". For example, "Provider=P;" plus source
            ' "c:\cm\zaltefen.mdb" gives "Provider=P;data source=c:\cm\zaltefen.mdb;".
            gConnString = gConnOptions & "data source=" & gConnSource & ";"
            Return True

        Catch ex As Exception
            msg("Error getting options", "OptionsRead", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' FileMode.Create truncates any existing file, so the whole options text is replaced by
    ''' gXMLoptionsString.
    ''' </summary>
    Public Function OptionsWrite() As Boolean
        Dim ofile As FileStream = Nothing
        Dim oWrite As StreamWriter = Nothing
        Try
            ofile = File.Open(gAppPath & "options.xml", FileMode.Create, FileAccess.Write)
            oWrite = New StreamWriter(ofile)
            oWrite.Write(gXMLoptionsString)
            Return True
        Catch ex As Exception
            msg("Error writing options", "OptionsWrite", ex)
        Finally
            ' The writer is closed before the stream so its buffered text is flushed.
            If Not oWrite Is Nothing Then oWrite.Close()
            If Not ofile Is Nothing Then ofile.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns True only if every step succeeds; a failure partway leaves the later globals at
    ''' their defaults.
    ''' </summary>
    Public Function ConfigGet() As Boolean
        Dim agr As New AppSettingsReader
        Dim CodeBase As String = ""
        Try
            CodeBase = System.Reflection.Assembly.GetExecutingAssembly().Location
            ' For "C:\cm\app.exe" this gives "C:\cm\". With no separator ix stays -1, ix + 1 is 0
            ' and gAppPath is empty, so files resolve against the current directory.
            Dim ix As Integer = CodeBase.LastIndexOf("\")
            If ix = -1 Then ix = CodeBase.LastIndexOf("/")
            gAppPath = CodeBase.Substring(0, ix + 1)
            ' A missing ID or Licencee key makes AppSettingsReader throw, and the evaluation
            ' values are used instead.
            Try
                gID = CStr(agr.GetValue("ID", GetType(String)))
                gLicencee = CStr(agr.GetValue("Licencee", GetType(String)))
            Catch
                gID = "00000"
                gLicencee = "Evaluation Version"
            End Try
            ' Its result is ignored; any error it logs goes to the default relative log name,
            ' because gLogname is set only afterwards.
            OptionsRead()
            gTemplateFilePath = gAppPath & "templates\"
            gDefaultFilePath = gAppPath & "cmreports\"
            gLogname = gAppPath & "cmlog.txt"
            ' For example "data=00000-Evaluation Version-Evaluation version" when no licence is
            ' configured.
            gPostData = "data=" & gID & "-" & gLicencee & "-" & gPreferredName
            gWinUser = UserGet()
            gMachineName = System.Environment.MachineName
            gCopyright = CStr(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyCopyrightAttribute), True)(0).copyright)

            gVer = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
            Dim vermajor As Integer = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
            gVerMajor = vermajor.ToString
            ' Comes from the assembly name, whereas AppName() uses the application domain's
            ' friendly name.
            gAppName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
            Return True
        Catch ex As Exception
            msg("Error getting Config:", "ConfigGet", ex)
        Finally
            agr = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True for the trial ID or a matching key; returns False after a message otherwise.
    ''' </summary>
    Public Function ptext() As Boolean 'pText() reads the current licence information and validates the saved id stored in config file
        Dim s As String = "" 'string containing licence text
        Dim sver As String = ""
        Dim k As String = "" 'hash of the string
        Dim caption As String = ""
        Dim ByteSourceText() As Byte
        Dim myHash() As Byte
        Dim ByteHash As Byte
        Try
            caption = CStr(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyCopyrightAttribute), True)(0).copyright)
            sver = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString
            Dim UE As New System.Text.UTF8Encoding()
            s = "CM ver " & sver & "(" & caption & ") licenced to " & gLicencee
            ByteSourceText = UE.GetBytes(s)
            Dim Md5 As New System.Security.Cryptography.SHA1Managed()
            myHash = Md5.ComputeHash(ByteSourceText)
            ' Each hash byte is appended in decimal without separators, so byte values 7 and 200
            ' give "7200"; the 20-byte SHA-1 result gives 20 to 60 digits, the same as Hash(s).
            k = ""
            For Each ByteHash In myHash
                k &= ByteHash.ToString
            Next
            ' Diagnostic output of the computed string and key, shown only on one machine for one
            ' user.
            If System.Environment.MachineName = "DEVPC01" And gWinUser = "devuser" Then
                Console.WriteLine("s   =" & s)
                Console.WriteLine("k   =" & k)
                Console.WriteLine("g   =" & gID)
                msg("s   =" & s & vbCrLf & "k   =" & k & vbCrLf & "g   =" & gID)
            End If
            ' This match leaves gDefault True, unlike a registered key.
            If gID = 823543.ToString Then 'default trial version
                Return True
            ElseIf k = gID Then 'registered key
                ptext = True
                gDefault = False
            Else ' invalid key
                msg("Invalid text", "pText")
            End If
        Catch ex As Exception
            msg("Error in ptext:", "ptext", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Returns the shown form, or Nothing after logging if anything throws.
    ''' </summary>
    Public Function ContactsFormShow(ByVal ParentForm As Form, ByVal TypeID As Integer, Optional ByVal ContactID As Integer = 0) As Form
        Try
            Dim formC As ContactForm
            Dim form As Form
            Dim FormFound As Boolean
            For Each form In ParentForm.MdiChildren
                If TypeOf form Is ContactForm Then
                    formC = CType(form, ContactForm)
                    ' A ContactID of 0 accepts any open form of the type, and the found form's mID
                    ' is then adopted, so the reload below is skipped.
                    If formC.mType = TypeID And (formC.mID = ContactID Or ContactID = 0) Then
                        FormFound = True
                        If ContactID = 0 Then
                            ContactID = formC.mID
                        End If
                        Exit For
                    End If
                End If
            Next
            If Not FormFound Then
                ' TypeID 100 and above gets an OrgForm; for example TypeID 105 with no open form
                ' creates one with mID 0, which the next check then loads.
                If TypeID >= 100 Then
                    formC = New OrgForm
                Else
                    formC = New ContactForm
                End If
                formC.MdiParent = ParentForm
            End If
            If formC.mID = 0 Or (ContactID > 0 And Not ContactID = formC.mID) Then 'the form is new, or does not contain the requested contact
                ' FindRows needs the view sorted on the type ID; column 1 supplies the type name,
                ' and an unknown TypeID makes the (0) index throw.
                Dim ConTypeName As String = CStr(gDSlookups.Tables("tblContactTypes").DefaultView.FindRows(TypeID)(0).Item(1))
                formC.ContactsShow(TypeID, ConTypeName, ContactID, "")
            End If
            formC.Show()
            formC.Activate()
            Return formC
        Catch ex As Exception
            msg("Error showing contacts form:", "ContactsFormShow", ex, ContactID, TypeID, 1)
        End Try
    End Function

    ''' <summary>
    ''' Walks every public property of the exception by reflection; on any error it returns Nothing,
    ''' which &amp; turns into an empty string in LogMsg.
    ''' </summary>
    Private Function ExToXML(ByVal exception As System.Exception) As String
        Dim s As New System.Text.StringBuilder
        Dim i As Integer = 1
        Try
            If exception Is Nothing Then
                ExToXML = ""
                Exit Function
            End If
            Dim j As Integer
            Dim aX As System.Exception
            Dim info As PropertyInfo()

            Dim nvc As System.Collections.Specialized.NameValueCollection
            Dim dbEC As System.Data.OleDb.OleDbErrorCollection
            'start the xml
            aX = exception
            s.Append("<exception type='" & aX.GetType().FullName & "'>" & vbCrLf)
            info = aX.GetType().GetProperties

            For Each p As PropertyInfo In info
                ' Null values, including a missing InnerException, become empty elements, so the
                ' recursion below only runs on a real inner exception.
                If (p.GetValue(aX, Nothing)) Is Nothing Then
                    s.AppendFormat("  <{0}></{0}> " & vbCrLf, p.Name)
                ElseIf TypeOf (p.GetValue(aX, Nothing)) Is System.Collections.Specialized.NameValueCollection Then
                    s.AppendFormat("  <{0}>" & vbCrLf, p.Name)
                    nvc = CType(p.GetValue(aX, Nothing), System.Collections.Specialized.NameValueCollection)
                    If nvc.Count > 0 Then
                        For j = 0 To nvc.Count - 1 'Keys contained in collection
                            ' Collection keys become element names and neither keys nor values are
                            ' escaped.
                            s.AppendFormat("    <{0}>{1}</{0}> " & vbCrLf, nvc.GetKey(j), nvc(j))
                        Next
                    End If
                    s.AppendFormat("  </{0}> " & vbCrLf, p.Name)
                ElseIf TypeOf (p.GetValue(aX, Nothing)) Is System.Data.OleDb.OleDbErrorCollection Then
                    dbEC = CType(p.GetValue(aX, Nothing), System.Data.OleDb.OleDbErrorCollection)
                    s.AppendFormat("  <{0}>" & vbCrLf, p.Name)
                    If dbEC.Count > 0 Then
                        For j = 0 To dbEC.Count - 1 'display message thrown by data layer
                            ' Each data-layer error becomes one element holding message, native
                            ' error, source and SQL state, separated by "; ".
                            s.AppendFormat("    <OleDBError index='{0}'>{1}</OleDBError> " & vbCrLf, j.ToString, Security.SecurityElement.Escape(dbEC.Item(j).Message) & "; " & dbEC.Item(j).NativeError.ToString & "; " & dbEC.Item(j).Source & "; " & dbEC.Item(j).SQLState)
                        Next
                    End If
                    s.AppendFormat("  </{0}> " & vbCrLf, p.Name)
                Else 'the value does not fit any existing category, just grab it

                    Dim pn As String = p.Name
                    Select Case pn
                        Case "InnerException"
                            ' The inner exception is inserted as nested XML without escaping,
                            ' giving one nested exception element per level.
                            s.AppendFormat("  <{0}>{1}</{0}> " & vbCrLf, p.Name, ExToXML(aX.InnerException))
                        Case Else
                            ' Any other value, such as a dictionary, is written through its
                            ' ToString and escaped.
                            s.AppendFormat("  <{0}>{1}</{0}> " & vbCrLf, p.Name, Security.SecurityElement.Escape(p.GetValue(aX, Nothing).ToString))
                    End Select
                End If
            Next
            s.Append("</exception>")
            ExToXML = s.ToString
        Catch

        End Try

    End Function

    Public Function AppName() As String
        Dim friendlyName As String = AppDomain.CurrentDomain.FriendlyName
        ' The comparison is case-sensitive, so "cm.exe" gives "cm" but "cm.EXE" is unchanged.
        If Right(friendlyName, 4) = ".exe" Then friendlyName = Mid(friendlyName, 1, Len(friendlyName) - 4)
        Return friendlyName
    End Function

    ''' <summary>
    ''' Returns False, with nothing written or reported, if any step throws.
    ''' </summary>
    Public Function LogMsg(ByVal message As String, ByVal ID As Integer, ByVal Type As Integer, ByVal Category As Integer, Optional ByVal Source As String = "", Optional ByVal e As System.Exception = Nothing, Optional ByVal userNotify As Boolean = True) As Boolean
        Dim outstring As String
        Try
            If message Is Nothing Then message = "No message"
            outstring = message
            ' The dialog text gets the exception and first inner message, while the log record
            ' gets the full ExToXML dump.
            If Not e Is Nothing Then
                outstring &= vbCrLf & e.Message
                If Not e.InnerException Is Nothing Then
                    outstring &= vbCrLf & e.InnerException.Message
                End If
            End If
            If userNotify Then MsgBox(outstring)
            ' The date uses the current culture's format; ID, type and category are numbers, so
            ' only source and message need escaping.
            outstring = "<msg date='" & Now.ToString & "' id='" & ID.ToString & "' type='" & Type.ToString & "' category='" & Category.ToString & "' source='" & Security.SecurityElement.Escape(Source) & "'>" & vbCrLf
            outstring &= "<text>" & Security.SecurityElement.Escape(message) & "</text>" & vbCrLf
            If Not e Is Nothing Then outstring &= ExToXML(e) & vbCrLf
            outstring &= "</msg>" & vbCrLf

            ' FileMode.Append creates the log if absent and adds each record after the existing
            ' ones.
            Dim ofile As FileStream = File.Open(gLogname, FileMode.Append, FileAccess.Write)
            Dim oWrite As StreamWriter = New StreamWriter(ofile)
            oWrite.Write(outstring & System.Environment.NewLine)
            oWrite.Close()
            ofile.Close()

            LogMsg = True

        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Prefixes the source with "Helpers.", so "OptionsRead" is logged as "Helpers.OptionsRead",
    ''' and always shows the message to the user.
    ''' </summary>
    Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As System.Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean
        Try
            If SourceMethod = "" Then SourceMethod = "unknown"
            SourceMethod = "Helpers." & SourceMethod
            LogMsg(message, ID, Type, Category, SourceMethod, e, True)
            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Produces the same decimal-digit SHA-1 string as ptext; a Nothing argument makes GetBytes
    ''' throw, and the function returns Nothing after logging.
    ''' </summary>
    Public Function Hash(ByVal s As String) As String
        Try
            Dim UE As New System.Text.UTF8Encoding()

            Dim ByteSourceText() As Byte = UE.GetBytes(s)
            Dim Md5 As New System.Security.Cryptography.SHA1Managed()
            Dim myHash() As Byte = Md5.ComputeHash(ByteSourceText)
            Dim k As String = ""
            Dim ByteHash As Byte
            For Each ByteHash In myHash
                k &= ByteHash.ToString
            Next
            Return k
        Catch ex As Exception
            msg("Error in Hash:", "Hash", ex)
        End Try
    End Function

    ''' <summary>
    ''' Compares column 0 of each item with ID through late binding and selects the first match; an
    ''' empty list or ID of 0 or less returns False without changing the selection.
    ''' </summary>
    Public Function cmbSearch(ByRef cmb As ComboBox, ByVal ID As Integer) As Boolean
        If cmb.Items.Count > 0 AndAlso ID > 0 Then
            Dim i As Integer
            For i = 0 To cmb.Items.Count - 1
                If cmb.Items(i)(0) = ID Then
                    cmb.SelectedItem = cmb.Items(i)
                    Return True
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Turns each character into one byte and spaces into "+", so "a b" gives 97, 43, 98; an empty
    ''' string returns the single-element array {0}.
    ''' </summary>
    Public Function PackBytes(ByVal PostData As String) As Array
        Dim ByteArray(0) As Byte
        Try
            Dim sBuf As String
            Dim nLoop, nPost As Integer

            nPost = Len(PostData) - 1
            If nPost >= 0 Then
                ReDim ByteArray(nPost)
                For nLoop = 0 To nPost
                    sBuf = Mid(PostData, nLoop + 1, 1)
                    If sBuf = Space(1) Then sBuf = "+"
                    ' Asc uses the system code page; a value outside 0 to 255 overflows the Byte,
                    ' and the function returns Nothing after logging.
                    ByteArray(nLoop) = Asc(sBuf)
                Next nLoop
            End If
            PackBytes = ByteArray
        Catch ex As Exception
            msg("Error in PackBytes:", "PackBytes", ex)
        End Try
    End Function

End Module
