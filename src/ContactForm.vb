Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs InitializeComponent with Loading raised, so every property the designer code assigns
    ''' happens while handlers are told to ignore events, such as a combo's items or a text box's
    ''' text. Loading drops back to False only once all controls are built.
    ''' </summary>
    Sub New()
        ' Visual Basic runs field initialisers such as Loading = False right after this call and
        ' before the rest of the body, so the True set below is not overwritten.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Loading = True
        InitializeComponent()
        ' Any statement placed after this line that changes a control will reach the handlers, so
        ' further setup that should stay silent belongs before it or inside its own Loading
        ' bracket.
        Loading = False
        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True when Dispose is called from code and False when the finalizer runs;
        ' the contained components are managed objects, so they are released only in the first
        ' case.
        If disposing Then
            ' components stays Nothing unless something assigns a container to it, and calling
            ' Dispose through Nothing would throw a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the form's own window handle and
        ' child controls are released on both paths; it comes last so that the components
        ' container is disposed first.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These tab fields are declared WithEvents, so assigning a new object to any of them moves
    ''' every Handles clause for that field from the old object to the new one, the same as for
    ''' every other WithEvents control below.
    ''' </summary>
    Friend WithEvents tabStatus As System.Windows.Forms.TabPage
    Friend WithEvents tabAddress As System.Windows.Forms.TabPage
    Friend WithEvents tabBasics As System.Windows.Forms.TabPage
    Friend WithEvents tabRelated As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtWorkPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtHomePhone As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    ''' <summary>
    ''' A MenuItem shows on screen only after it is added to a MainMenu or to another MenuItem's
    ''' MenuItems collection; declaring the field alone shows nothing.
    ''' </summary>
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents cmdDiary As System.Windows.Forms.Button
    ''' <summary>
    ''' A VScrollBar moved by the user keeps Value between Minimum and Maximum minus LargeChange
    ''' plus 1; with the defaults 0, 100 and 10 the highest value reached by dragging is 91,
    ''' although code may set Value up to Maximum.
    ''' </summary>
    Friend WithEvents VScrolllist As System.Windows.Forms.VScrollBar
    Friend WithEvents cmdPostSame As System.Windows.Forms.Button
    Friend WithEvents mnuElist As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlabelsNoEmail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlabelsAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPdetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlist As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEmail As System.Windows.Forms.MenuItem
    Friend WithEvents chkFSkills As System.Windows.Forms.CheckBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtFskills As System.Windows.Forms.TextBox
    Friend WithEvents chkPrivacy As System.Windows.Forms.CheckBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents lblFilteredStatus As System.Windows.Forms.Label
    Friend WithEvents cmdUnfilter As System.Windows.Forms.Button
    ''' <summary>
    ''' Each CheckBox raises CheckedChanged whenever Checked flips, including when code sets it,
    ''' which is why the Loading flag matters for any handler hooked to these boxes.
    ''' </summary>
    Friend WithEvents chkFstatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkFhasNot As System.Windows.Forms.CheckBox
    Friend WithEvents chkFhas As System.Windows.Forms.CheckBox
    Friend WithEvents chkFpostcode As System.Windows.Forms.CheckBox
    Friend WithEvents chkFtown As System.Windows.Forms.CheckBox
    Friend WithEvents chkFname As System.Windows.Forms.CheckBox
    Friend WithEvents chkFage As System.Windows.Forms.CheckBox
    Friend WithEvents chkFgender As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFilter As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedIndex is -1 while no item is chosen, and filling Items or setting Text from code can
    ''' raise SelectedIndexChanged, so code reading these combos must allow for -1.
    ''' </summary>
    Friend WithEvents cmbFStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtFName As System.Windows.Forms.TextBox
    Friend WithEvents txtFTown As System.Windows.Forms.TextBox
    Friend WithEvents txtFPostcode As System.Windows.Forms.TextBox
    Friend WithEvents cmbFRelHas As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFRelHasNot As System.Windows.Forms.ComboBox
    Friend WithEvents txtFAgeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtFAgeTo As System.Windows.Forms.TextBox
    Friend WithEvents cmbFsex As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabFilter As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These column objects are members of DataGridTableStyle1 and only affect the grid while that
    ''' style is attached to it.
    ''' </summary>
    Friend WithEvents colStatus As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' A MainMenu takes effect only when assigned to the form's Menu property; as a Friend field,
    ''' like the controls here, any code in the same assembly can reach it directly.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents colContID As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colRelID As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtDateOB As System.Windows.Forms.TextBox
    Friend WithEvents colType As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents txtCommentPost As System.Windows.Forms.TextBox
    Friend WithEvents txtCommentPre As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting Visible or Enabled on a Panel applies to every child control at once, so whole
    ''' groups of fields can be shown or locked through one property.
    ''' </summary>
    Friend WithEvents panStatusMentee As System.Windows.Forms.Panel
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents chkPolice As System.Windows.Forms.CheckBox
    Friend WithEvents chkTraining As System.Windows.Forms.CheckBox
    Friend WithEvents chkRefereesChecked As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtReferee2 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtReferee1 As System.Windows.Forms.TextBox
    Friend WithEvents panStatusMentor As System.Windows.Forms.Panel
    Friend WithEvents colName As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cmbGender As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtSkills As System.Windows.Forms.TextBox
    Friend WithEvents txtDateFinished As System.Windows.Forms.TextBox
    Friend WithEvents txtDateAccepted As System.Windows.Forms.TextBox
    Friend WithEvents txtDateApplied As System.Windows.Forms.TextBox
    Friend WithEvents txtDateInitial As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGrid uses this table style only when its MappingName equals the name of the list the
    ''' grid is bound to, for example a DataTable's TableName; with no match the grid falls back to
    ''' showing every column with default formatting.
    ''' </summary>
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtEducation As System.Windows.Forms.TextBox
    Friend WithEvents txtEmployment As System.Windows.Forms.TextBox
    Friend WithEvents txtSchoolYear As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents panTabRels As System.Windows.Forms.Panel
    Friend WithEvents grpPersonal As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPostStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostTown As System.Windows.Forms.TextBox
    Friend WithEvents txtPostState As System.Windows.Forms.TextBox
    Friend WithEvents txtPostPostCode As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmbMentoringStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtReferedFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents pnlOtherNames As System.Windows.Forms.Panel
    Friend WithEvents txtMiddleNames As System.Windows.Forms.TextBox
    Friend WithEvents cmdRelAdd As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSurname As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSurname As System.Windows.Forms.Label
    Friend WithEvents panSelect As System.Windows.Forms.Panel
    Friend WithEvents cmbContacts As System.Windows.Forms.ComboBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents grdRels As System.Windows.Forms.DataGrid
    Friend WithEvents cmdRelEdit As System.Windows.Forms.Button
    Friend WithEvents cmbAddType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRelShow As System.Windows.Forms.Button

#End Region

    ''' <summary>
    ''' While True, the handlers ignore the events raised as code fills or changes the controls.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' These are Public fields with no property wrapper, so any code holding the form can write
    ''' them at any time and nothing here checks the values; mType starts at 0 until assigned.
    ''' </summary>
    Public mType As Integer
    ''' <summary>
    ''' Starts as an empty String rather than Nothing, so string methods called on it before any
    ''' assignment do not throw.
    ''' </summary>
    Public mFilter As String = ""
    ''' <summary>
    ''' Holds "Contact" until other code replaces it.
    ''' </summary>
    Public mTypeName As String = "Contact"
    ''' <summary>
    ''' With no initialiser, mID keeps the Integer default of 0 until something assigns it.
    ''' </summary>
    Public mID As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, so unlike the m fields above it is hidden from
    ''' other classes; it also starts at 0.
    ''' </summary>
    Dim mListIndex As Integer
End Class
