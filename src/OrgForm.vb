Option Explicit On 
Option Strict On


Public Class OrgForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'show/hide the stuff
        grpPersonal.Visible = False
        pnlOtherNames.Visible = False
        lblSurname.Text = "Name"

        txtSurname.Width = 310

    End Sub

#End Region

End Class
