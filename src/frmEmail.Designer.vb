Option Strict On
Option Explicit On 
Imports System

Partial Public Class frmEmail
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

    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtBCC As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachment As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtBody As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtBCC = New System.Windows.Forms.TextBox
        Me.txtAttachment = New System.Windows.Forms.TextBox
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.txtBody = New System.Windows.Forms.TextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(412, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 20)
        Me.cmdCancel.TabIndex = 19
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(362, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(46, 20)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "Send"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "To:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Subject:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 16)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Attachment:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 16)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Copies to:"
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(72, 3)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(288, 20)
        Me.txtTo.TabIndex = 25
        Me.txtTo.Text = "Selected Contacts"
        '
        'txtBCC
        '
        Me.txtBCC.Location = New System.Drawing.Point(72, 25)
        Me.txtBCC.Multiline = True
        Me.txtBCC.Name = "txtBCC"
        Me.txtBCC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBCC.Size = New System.Drawing.Size(388, 64)
        Me.txtBCC.TabIndex = 26
        Me.txtBCC.Text = ""
        '
        'txtAttachment
        '
        Me.txtAttachment.Location = New System.Drawing.Point(72, 92)
        Me.txtAttachment.Name = "txtAttachment"
        Me.txtAttachment.Size = New System.Drawing.Size(334, 20)
        Me.txtAttachment.TabIndex = 27
        Me.txtAttachment.Text = ""
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(72, 115)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(388, 20)
        Me.txtSubject.TabIndex = 28
        Me.txtSubject.Text = ""
        '
        'txtBody
        '
        Me.txtBody.Location = New System.Drawing.Point(1, 140)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBody.Size = New System.Drawing.Size(459, 320)
        Me.txtBody.TabIndex = 29
        Me.txtBody.Text = ""
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(409, 92)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(51, 20)
        Me.cmdBrowse.TabIndex = 30
        Me.cmdBrowse.Text = "Browse"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 18)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "(blind copies)"
        '
        'frmEmail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(462, 459)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtBody)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.txtAttachment)
        Me.Controls.Add(Me.txtBCC)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "frmEmail"
        Me.Text = "Email"
        Me.ResumeLayout(False)

    End Sub

End Class
