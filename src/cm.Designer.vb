Partial Class cm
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
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContacts As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindows As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDiary As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRstats As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpZALTEFEN As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(cm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuDiary = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuContacts = New System.Windows.Forms.MenuItem
        Me.mnuManagement = New System.Windows.Forms.MenuItem
        Me.mnuRstats = New System.Windows.Forms.MenuItem
        Me.mnuWindows = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpZALTEFEN = New System.Windows.Forms.MenuItem
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuContacts, Me.mnuManagement, Me.mnuWindows, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDiary, Me.mnuOptions, Me.MenuItem3, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuDiary
        '
        Me.mnuDiary.Index = 0
        Me.mnuDiary.Text = "Diary"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 1
        Me.mnuOptions.Text = "Options"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "Exit"
        '
        'mnuContacts
        '
        Me.mnuContacts.Index = 1
        Me.mnuContacts.Text = "Contacts"
        '
        'mnuManagement
        '
        Me.mnuManagement.Index = 2
        Me.mnuManagement.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRstats})
        Me.mnuManagement.Text = "Stats"
        '
        'mnuRstats
        '
        Me.mnuRstats.Index = 0
        Me.mnuRstats.Text = "Stats"
        '
        'mnuWindows
        '
        Me.mnuWindows.Index = 3
        Me.mnuWindows.MdiList = True
        Me.mnuWindows.Text = "Windows"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpZALTEFEN})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpZALTEFEN
        '
        Me.mnuHelpZALTEFEN.Index = 0
        Me.mnuHelpZALTEFEN.Text = "ZALTEFEN Help"
        '
        'cm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 425)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "cm"
        Me.Text = "Northfield Contact Management"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
