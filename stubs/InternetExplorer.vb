' Stand-in for Internet Explorer's automation server, the COM class "InternetExplorer.Application".
'
' There is no COM and no browser here. src/cm.vb (mnuHelpZALTEFEN_Click) calls
' CreateObject("InternetExplorer.Application"), then late bound ie.Navigate(gURLhelp, , , x, s)
' and ie.Visible = True. Nothing is fetched: when made visible, the request it would send (URL,
' headers, POST body bytes as text) is written to standard output.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace Stubs

    <ComVisible(True), ProgId("InternetExplorer.Application")>
    Public Class InternetExplorerApplication
        Private mVisible As Boolean
        Private mURL As String = "", mHeaders As String = "", mBody As String = ""

        ''' <summary>Public and parameterless: CreateObject needs both.</summary>
        Public Sub New()
        End Sub

        Public Sub Navigate(ByVal URL As String, Optional ByVal Flags As Object = Nothing, Optional ByVal TargetFrameName As Object = Nothing,
                            Optional ByVal PostData As Byte() = Nothing, Optional ByVal Headers As String = "")
            mURL = URL
            mHeaders = Headers
            mBody = If(PostData Is Nothing, "", System.Text.Encoding.GetEncoding(28591).GetString(PostData))
        End Sub

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Not mVisible Then
                    Console.WriteLine("InternetExplorer.Application stand-in: Navigate" & Environment.NewLine & "URL: " & mURL & Environment.NewLine &
                                      "Headers: " & mHeaders.TrimEnd(ChrW(13), ChrW(10)) & Environment.NewLine & "PostData: " & mBody)
                End If
                mVisible = value
            End Set
        End Property
    End Class

End Namespace
