Partial Class ContactForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblType = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabBasics = New System.Windows.Forms.TabPage
        Me.chkPrivacy = New System.Windows.Forms.CheckBox
        Me.txtSurname = New System.Windows.Forms.TextBox
        Me.lblSurname = New System.Windows.Forms.Label
        Me.pnlOtherNames = New System.Windows.Forms.Panel
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMiddleNames = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpPersonal = New System.Windows.Forms.GroupBox
        Me.cmbGender = New System.Windows.Forms.ComboBox
        Me.txtSkills = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtEducation = New System.Windows.Forms.TextBox
        Me.txtEmployment = New System.Windows.Forms.TextBox
        Me.txtDateOB = New System.Windows.Forms.TextBox
        Me.txtSchoolYear = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.txtMobile = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtWorkPhone = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.txtHomePhone = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tabStatus = New System.Windows.Forms.TabPage
        Me.txtReferedFrom = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.panStatusMentee = New System.Windows.Forms.Panel
        Me.cmbMentoringStatus = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtCommentPost = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtCommentPre = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.panStatusMentor = New System.Windows.Forms.Panel
        Me.chkPolice = New System.Windows.Forms.CheckBox
        Me.chkTraining = New System.Windows.Forms.CheckBox
        Me.chkRefereesChecked = New System.Windows.Forms.CheckBox
        Me.txtReferee2 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtReferee1 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtDateFinished = New System.Windows.Forms.TextBox
        Me.txtDateAccepted = New System.Windows.Forms.TextBox
        Me.txtDateApplied = New System.Windows.Forms.TextBox
        Me.txtDateInitial = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.tabAddress = New System.Windows.Forms.TabPage
        Me.cmdPostSame = New System.Windows.Forms.Button
        Me.txtPostPostCode = New System.Windows.Forms.TextBox
        Me.txtPostState = New System.Windows.Forms.TextBox
        Me.txtPostTown = New System.Windows.Forms.TextBox
        Me.txtPostStreet2 = New System.Windows.Forms.TextBox
        Me.txtPostStreet1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtPostCode = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.txtTown = New System.Windows.Forms.TextBox
        Me.txtStreet2 = New System.Windows.Forms.TextBox
        Me.txtStreet1 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.tabRelated = New System.Windows.Forms.TabPage
        Me.panTabRels = New System.Windows.Forms.Panel
        Me.grdRels = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.colName = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colType = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colStatus = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colRelID = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colContID = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cmbAddType = New System.Windows.Forms.ComboBox
        Me.cmdRelShow = New System.Windows.Forms.Button
        Me.cmdRelEdit = New System.Windows.Forms.Button
        Me.cmdRelAdd = New System.Windows.Forms.Button
        Me.Label42 = New System.Windows.Forms.Label
        Me.tabFilter = New System.Windows.Forms.TabPage
        Me.Label45 = New System.Windows.Forms.Label
        Me.txtFskills = New System.Windows.Forms.TextBox
        Me.chkFSkills = New System.Windows.Forms.CheckBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cmdFilter = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbFsex = New System.Windows.Forms.ComboBox
        Me.txtFAgeTo = New System.Windows.Forms.TextBox
        Me.txtFAgeFrom = New System.Windows.Forms.TextBox
        Me.cmbFRelHasNot = New System.Windows.Forms.ComboBox
        Me.cmbFRelHas = New System.Windows.Forms.ComboBox
        Me.txtFPostcode = New System.Windows.Forms.TextBox
        Me.txtFTown = New System.Windows.Forms.TextBox
        Me.txtFName = New System.Windows.Forms.TextBox
        Me.cmbFStatus = New System.Windows.Forms.ComboBox
        Me.chkFgender = New System.Windows.Forms.CheckBox
        Me.chkFage = New System.Windows.Forms.CheckBox
        Me.chkFname = New System.Windows.Forms.CheckBox
        Me.chkFtown = New System.Windows.Forms.CheckBox
        Me.chkFpostcode = New System.Windows.Forms.CheckBox
        Me.chkFhas = New System.Windows.Forms.CheckBox
        Me.chkFhasNot = New System.Windows.Forms.CheckBox
        Me.chkFstatus = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblID = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.panSelect = New System.Windows.Forms.Panel
        Me.cmdDiary = New System.Windows.Forms.Button
        Me.VScrolllist = New System.Windows.Forms.VScrollBar
        Me.cmbContacts = New System.Windows.Forms.ComboBox
        Me.cmdNew = New System.Windows.Forms.Button
        Me.lblSelect = New System.Windows.Forms.Label
        Me.cmdUnfilter = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lblFilteredStatus = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuReports = New System.Windows.Forms.MenuItem
        Me.mnuPlist = New System.Windows.Forms.MenuItem
        Me.mnuPdetails = New System.Windows.Forms.MenuItem
        Me.mnuPlabelsAll = New System.Windows.Forms.MenuItem
        Me.mnuPlabelsNoEmail = New System.Windows.Forms.MenuItem
        Me.mnuEmail = New System.Windows.Forms.MenuItem
        Me.mnuElist = New System.Windows.Forms.MenuItem
        Me.mnuEone = New System.Windows.Forms.MenuItem
        Me.TabControl1.SuspendLayout()
        Me.tabBasics.SuspendLayout()
        Me.pnlOtherNames.SuspendLayout()
        Me.grpPersonal.SuspendLayout()
        Me.tabStatus.SuspendLayout()
        Me.panStatusMentee.SuspendLayout()
        Me.panStatusMentor.SuspendLayout()
        Me.tabAddress.SuspendLayout()
        Me.tabRelated.SuspendLayout()
        Me.panTabRels.SuspendLayout()
        CType(Me.grdRels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFilter.SuspendLayout()
        Me.panSelect.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(92, 21)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(164, 22)
        Me.lblType.TabIndex = 1
        Me.lblType.Tag = "TypeLiteral"
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.Blue
        Me.lblName.Location = New System.Drawing.Point(1, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(326, 22)
        Me.lblName.TabIndex = 2
        Me.lblName.Tag = "FullName"
        Me.lblName.Text = "No current contact"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(1, 20)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(93, 22)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Tag = "StatusLiteral"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabBasics)
        Me.TabControl1.Controls.Add(Me.tabStatus)
        Me.TabControl1.Controls.Add(Me.tabAddress)
        Me.TabControl1.Controls.Add(Me.tabRelated)
        Me.TabControl1.Controls.Add(Me.tabFilter)
        Me.TabControl1.Location = New System.Drawing.Point(4, 129)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(356, 334)
        Me.TabControl1.TabIndex = 2
        '
        'tabBasics
        '
        Me.tabBasics.Controls.Add(Me.chkPrivacy)
        Me.tabBasics.Controls.Add(Me.txtSurname)
        Me.tabBasics.Controls.Add(Me.lblSurname)
        Me.tabBasics.Controls.Add(Me.pnlOtherNames)
        Me.tabBasics.Controls.Add(Me.grpPersonal)
        Me.tabBasics.Controls.Add(Me.txtMobile)
        Me.tabBasics.Controls.Add(Me.Label9)
        Me.tabBasics.Controls.Add(Me.txtEmail)
        Me.tabBasics.Controls.Add(Me.txtWorkPhone)
        Me.tabBasics.Controls.Add(Me.txtFax)
        Me.tabBasics.Controls.Add(Me.txtHomePhone)
        Me.tabBasics.Controls.Add(Me.Label8)
        Me.tabBasics.Controls.Add(Me.Label7)
        Me.tabBasics.Controls.Add(Me.Label6)
        Me.tabBasics.Controls.Add(Me.Label5)
        Me.tabBasics.Location = New System.Drawing.Point(4, 22)
        Me.tabBasics.Name = "tabBasics"
        Me.tabBasics.Size = New System.Drawing.Size(348, 308)
        Me.tabBasics.TabIndex = 0
        Me.tabBasics.Text = "Basics"
        '
        'chkPrivacy
        '
        Me.chkPrivacy.Location = New System.Drawing.Point(240, 82)
        Me.chkPrivacy.Name = "chkPrivacy"
        Me.chkPrivacy.Size = New System.Drawing.Size(106, 18)
        Me.chkPrivacy.TabIndex = 10
        Me.chkPrivacy.Tag = "Privacy"
        Me.chkPrivacy.Text = "Extreme Privacy"
        '
        'txtSurname
        '
        Me.txtSurname.Location = New System.Drawing.Point(4, 17)
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(116, 20)
        Me.txtSurname.TabIndex = 1
        Me.txtSurname.Tag = "LastName"
        Me.txtSurname.Text = ""
        '
        'lblSurname
        '
        Me.lblSurname.Location = New System.Drawing.Point(6, 3)
        Me.lblSurname.Name = "lblSurname"
        Me.lblSurname.Size = New System.Drawing.Size(108, 16)
        Me.lblSurname.TabIndex = 40
        Me.lblSurname.Text = "Surname"
        '
        'pnlOtherNames
        '
        Me.pnlOtherNames.Controls.Add(Me.txtFirstName)
        Me.pnlOtherNames.Controls.Add(Me.Label2)
        Me.pnlOtherNames.Controls.Add(Me.txtMiddleNames)
        Me.pnlOtherNames.Controls.Add(Me.Label4)
        Me.pnlOtherNames.Location = New System.Drawing.Point(118, 2)
        Me.pnlOtherNames.Name = "pnlOtherNames"
        Me.pnlOtherNames.Size = New System.Drawing.Size(226, 38)
        Me.pnlOtherNames.TabIndex = 2
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(4, 15)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(114, 20)
        Me.txtFirstName.TabIndex = 3
        Me.txtFirstName.Tag = "FirstName"
        Me.txtFirstName.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "First name"
        '
        'txtMiddleNames
        '
        Me.txtMiddleNames.Location = New System.Drawing.Point(120, 15)
        Me.txtMiddleNames.Name = "txtMiddleNames"
        Me.txtMiddleNames.Size = New System.Drawing.Size(102, 20)
        Me.txtMiddleNames.TabIndex = 4
        Me.txtMiddleNames.Tag = "OtherNames"
        Me.txtMiddleNames.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(120, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Middle names"
        '
        'grpPersonal
        '
        Me.grpPersonal.Controls.Add(Me.cmbGender)
        Me.grpPersonal.Controls.Add(Me.txtSkills)
        Me.grpPersonal.Controls.Add(Me.Label32)
        Me.grpPersonal.Controls.Add(Me.txtEducation)
        Me.grpPersonal.Controls.Add(Me.txtEmployment)
        Me.grpPersonal.Controls.Add(Me.txtDateOB)
        Me.grpPersonal.Controls.Add(Me.txtSchoolYear)
        Me.grpPersonal.Controls.Add(Me.Label25)
        Me.grpPersonal.Controls.Add(Me.Label24)
        Me.grpPersonal.Controls.Add(Me.Label23)
        Me.grpPersonal.Controls.Add(Me.Label22)
        Me.grpPersonal.Controls.Add(Me.Label40)
        Me.grpPersonal.Location = New System.Drawing.Point(6, 104)
        Me.grpPersonal.Name = "grpPersonal"
        Me.grpPersonal.Size = New System.Drawing.Size(336, 200)
        Me.grpPersonal.TabIndex = 11
        Me.grpPersonal.TabStop = False
        Me.grpPersonal.Text = "Personal"
        '
        'cmbGender
        '
        Me.cmbGender.DisplayMember = "Item"
        Me.cmbGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGender.Items.AddRange(New Object() {"", "M", "F"})
        Me.cmbGender.Location = New System.Drawing.Point(189, 14)
        Me.cmbGender.Name = "cmbGender"
        Me.cmbGender.Size = New System.Drawing.Size(52, 21)
        Me.cmbGender.TabIndex = 13
        Me.cmbGender.Tag = ""
        Me.cmbGender.ValueMember = "Item"
        '
        'txtSkills
        '
        Me.txtSkills.Location = New System.Drawing.Point(6, 157)
        Me.txtSkills.Multiline = True
        Me.txtSkills.Name = "txtSkills"
        Me.txtSkills.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSkills.Size = New System.Drawing.Size(324, 33)
        Me.txtSkills.TabIndex = 17
        Me.txtSkills.Tag = "Skills"
        Me.txtSkills.Text = ""
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(6, 143)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(86, 18)
        Me.Label32.TabIndex = 11
        Me.Label32.Text = "Skills, Interests"
        '
        'txtEducation
        '
        Me.txtEducation.Location = New System.Drawing.Point(6, 106)
        Me.txtEducation.Multiline = True
        Me.txtEducation.Name = "txtEducation"
        Me.txtEducation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEducation.Size = New System.Drawing.Size(324, 33)
        Me.txtEducation.TabIndex = 16
        Me.txtEducation.Tag = "mEducation"
        Me.txtEducation.Text = ""
        '
        'txtEmployment
        '
        Me.txtEmployment.Location = New System.Drawing.Point(6, 56)
        Me.txtEmployment.Multiline = True
        Me.txtEmployment.Name = "txtEmployment"
        Me.txtEmployment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEmployment.Size = New System.Drawing.Size(324, 34)
        Me.txtEmployment.TabIndex = 15
        Me.txtEmployment.Tag = "mEmployment"
        Me.txtEmployment.Text = ""
        '
        'txtDateOB
        '
        Me.txtDateOB.Location = New System.Drawing.Point(73, 15)
        Me.txtDateOB.Name = "txtDateOB"
        Me.txtDateOB.Size = New System.Drawing.Size(75, 20)
        Me.txtDateOB.TabIndex = 12
        Me.txtDateOB.Tag = "DOB"
        Me.txtDateOB.Text = ""
        '
        'txtSchoolYear
        '
        Me.txtSchoolYear.Location = New System.Drawing.Point(294, 15)
        Me.txtSchoolYear.Name = "txtSchoolYear"
        Me.txtSchoolYear.Size = New System.Drawing.Size(34, 20)
        Me.txtSchoolYear.TabIndex = 14
        Me.txtSchoolYear.Tag = "ySchoolYear"
        Me.txtSchoolYear.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(6, 92)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 18)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Education"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 14)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Employment"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(250, 13)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 32)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "School Year"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(5, 18)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(94, 18)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Date of Birth"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(149, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(46, 18)
        Me.Label40.TabIndex = 18
        Me.Label40.Text = "Gender"
        '
        'txtMobile
        '
        Me.txtMobile.Location = New System.Drawing.Point(176, 57)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(80, 20)
        Me.txtMobile.TabIndex = 7
        Me.txtMobile.Tag = "Mobile"
        Me.txtMobile.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(192, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 16)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Mobile"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(41, 81)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(186, 20)
        Me.txtEmail.TabIndex = 9
        Me.txtEmail.Tag = "Email"
        Me.txtEmail.Text = ""
        '
        'txtWorkPhone
        '
        Me.txtWorkPhone.Location = New System.Drawing.Point(92, 57)
        Me.txtWorkPhone.Name = "txtWorkPhone"
        Me.txtWorkPhone.Size = New System.Drawing.Size(80, 20)
        Me.txtWorkPhone.TabIndex = 6
        Me.txtWorkPhone.Tag = "WorkPhone"
        Me.txtWorkPhone.Text = ""
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(260, 57)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(80, 20)
        Me.txtFax.TabIndex = 8
        Me.txtFax.Tag = "Fax"
        Me.txtFax.Text = ""
        '
        'txtHomePhone
        '
        Me.txtHomePhone.Location = New System.Drawing.Point(8, 57)
        Me.txtHomePhone.Name = "txtHomePhone"
        Me.txtHomePhone.Size = New System.Drawing.Size(80, 20)
        Me.txtHomePhone.TabIndex = 5
        Me.txtHomePhone.Tag = "HomePhone"
        Me.txtHomePhone.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 16)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Email"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(262, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Fax"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(98, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 16)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Work phone"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 16)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Home phone"
        '
        'tabStatus
        '
        Me.tabStatus.Controls.Add(Me.txtReferedFrom)
        Me.tabStatus.Controls.Add(Me.Label41)
        Me.tabStatus.Controls.Add(Me.cmbStatus)
        Me.tabStatus.Controls.Add(Me.panStatusMentee)
        Me.tabStatus.Controls.Add(Me.panStatusMentor)
        Me.tabStatus.Controls.Add(Me.txtDateFinished)
        Me.tabStatus.Controls.Add(Me.txtDateAccepted)
        Me.tabStatus.Controls.Add(Me.txtDateApplied)
        Me.tabStatus.Controls.Add(Me.txtDateInitial)
        Me.tabStatus.Controls.Add(Me.Label26)
        Me.tabStatus.Controls.Add(Me.Label31)
        Me.tabStatus.Controls.Add(Me.Label30)
        Me.tabStatus.Controls.Add(Me.Label29)
        Me.tabStatus.Controls.Add(Me.Label27)
        Me.tabStatus.Controls.Add(Me.Label28)
        Me.tabStatus.Location = New System.Drawing.Point(4, 22)
        Me.tabStatus.Name = "tabStatus"
        Me.tabStatus.Size = New System.Drawing.Size(348, 308)
        Me.tabStatus.TabIndex = 1
        Me.tabStatus.Text = "Status"
        '
        'txtReferedFrom
        '
        Me.txtReferedFrom.Location = New System.Drawing.Point(71, 282)
        Me.txtReferedFrom.Name = "txtReferedFrom"
        Me.txtReferedFrom.Size = New System.Drawing.Size(269, 20)
        Me.txtReferedFrom.TabIndex = 35
        Me.txtReferedFrom.Tag = "ReferedFrom"
        Me.txtReferedFrom.Text = ""
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(4, 284)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(72, 14)
        Me.Label41.TabIndex = 27
        Me.Label41.Text = "Refered from"
        '
        'cmbStatus
        '
        Me.cmbStatus.DisplayMember = "Literal"
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(44, 8)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(100, 21)
        Me.cmbStatus.TabIndex = 20
        Me.cmbStatus.ValueMember = "ID"
        '
        'panStatusMentee
        '
        Me.panStatusMentee.Controls.Add(Me.cmbMentoringStatus)
        Me.panStatusMentee.Controls.Add(Me.Label36)
        Me.panStatusMentee.Controls.Add(Me.Label37)
        Me.panStatusMentee.Controls.Add(Me.txtCommentPost)
        Me.panStatusMentee.Controls.Add(Me.Label39)
        Me.panStatusMentee.Controls.Add(Me.txtCommentPre)
        Me.panStatusMentee.Controls.Add(Me.Label38)
        Me.panStatusMentee.Location = New System.Drawing.Point(1, 72)
        Me.panStatusMentee.Name = "panStatusMentee"
        Me.panStatusMentee.Size = New System.Drawing.Size(343, 130)
        Me.panStatusMentee.TabIndex = 25
        '
        'cmbMentoringStatus
        '
        Me.cmbMentoringStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMentoringStatus.Enabled = False
        Me.cmbMentoringStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMentoringStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmbMentoringStatus.Items.AddRange(New Object() {"", "Current", "No"})
        Me.cmbMentoringStatus.Location = New System.Drawing.Point(66, 1)
        Me.cmbMentoringStatus.Name = "cmbMentoringStatus"
        Me.cmbMentoringStatus.Size = New System.Drawing.Size(96, 21)
        Me.cmbMentoringStatus.TabIndex = 26
        Me.cmbMentoringStatus.Visible = False
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(5, 4)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(64, 16)
        Me.Label36.TabIndex = 25
        Me.Label36.Text = "Mentoring"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(167, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(170, 29)
        Me.Label37.TabIndex = 26
        Me.Label37.Text = "To view and edit relationships, go to the Contacts tab"
        '
        'txtCommentPost
        '
        Me.txtCommentPost.Location = New System.Drawing.Point(5, 92)
        Me.txtCommentPost.Multiline = True
        Me.txtCommentPost.Name = "txtCommentPost"
        Me.txtCommentPost.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentPost.Size = New System.Drawing.Size(335, 34)
        Me.txtCommentPost.TabIndex = 28
        Me.txtCommentPost.Tag = "yCommentPost"
        Me.txtCommentPost.Text = ""
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 77)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(142, 16)
        Me.Label39.TabIndex = 11
        Me.Label39.Text = "Post-mentoring Comments"
        '
        'txtCommentPre
        '
        Me.txtCommentPre.Location = New System.Drawing.Point(5, 42)
        Me.txtCommentPre.Multiline = True
        Me.txtCommentPre.Name = "txtCommentPre"
        Me.txtCommentPre.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentPre.Size = New System.Drawing.Size(335, 34)
        Me.txtCommentPre.TabIndex = 27
        Me.txtCommentPre.Tag = "yCommentPre"
        Me.txtCommentPre.Text = ""
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 27)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(138, 16)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Pre-mentoring Comments"
        '
        'panStatusMentor
        '
        Me.panStatusMentor.Controls.Add(Me.chkPolice)
        Me.panStatusMentor.Controls.Add(Me.chkTraining)
        Me.panStatusMentor.Controls.Add(Me.chkRefereesChecked)
        Me.panStatusMentor.Controls.Add(Me.txtReferee2)
        Me.panStatusMentor.Controls.Add(Me.Label35)
        Me.panStatusMentor.Controls.Add(Me.txtReferee1)
        Me.panStatusMentor.Controls.Add(Me.Label34)
        Me.panStatusMentor.Location = New System.Drawing.Point(2, 201)
        Me.panStatusMentor.Name = "panStatusMentor"
        Me.panStatusMentor.Size = New System.Drawing.Size(342, 75)
        Me.panStatusMentor.TabIndex = 29
        '
        'chkPolice
        '
        Me.chkPolice.Location = New System.Drawing.Point(228, 56)
        Me.chkPolice.Name = "chkPolice"
        Me.chkPolice.Size = New System.Drawing.Size(99, 16)
        Me.chkPolice.TabIndex = 34
        Me.chkPolice.Tag = "mPoliceCheckDone"
        Me.chkPolice.Text = "Police checked"
        '
        'chkTraining
        '
        Me.chkTraining.Location = New System.Drawing.Point(130, 56)
        Me.chkTraining.Name = "chkTraining"
        Me.chkTraining.Size = New System.Drawing.Size(92, 16)
        Me.chkTraining.TabIndex = 33
        Me.chkTraining.Tag = "mTrainingDone"
        Me.chkTraining.Text = "Training done"
        '
        'chkRefereesChecked
        '
        Me.chkRefereesChecked.Location = New System.Drawing.Point(6, 56)
        Me.chkRefereesChecked.Name = "chkRefereesChecked"
        Me.chkRefereesChecked.Size = New System.Drawing.Size(114, 16)
        Me.chkRefereesChecked.TabIndex = 32
        Me.chkRefereesChecked.Tag = "mRefereesChecked"
        Me.chkRefereesChecked.Text = "Referees checked"
        '
        'txtReferee2
        '
        Me.txtReferee2.Location = New System.Drawing.Point(57, 28)
        Me.txtReferee2.Name = "txtReferee2"
        Me.txtReferee2.Size = New System.Drawing.Size(281, 20)
        Me.txtReferee2.TabIndex = 31
        Me.txtReferee2.Tag = "mReferee2"
        Me.txtReferee2.Text = ""
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(2, 30)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(54, 14)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Referee 2"
        '
        'txtReferee1
        '
        Me.txtReferee1.Location = New System.Drawing.Point(57, 5)
        Me.txtReferee1.Name = "txtReferee1"
        Me.txtReferee1.Size = New System.Drawing.Size(281, 20)
        Me.txtReferee1.TabIndex = 30
        Me.txtReferee1.Tag = "mReferee1"
        Me.txtReferee1.Text = ""
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(2, 7)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 14)
        Me.Label34.TabIndex = 13
        Me.Label34.Text = "Referee 1"
        '
        'txtDateFinished
        '
        Me.txtDateFinished.Location = New System.Drawing.Point(261, 47)
        Me.txtDateFinished.Name = "txtDateFinished"
        Me.txtDateFinished.Size = New System.Drawing.Size(74, 20)
        Me.txtDateFinished.TabIndex = 24
        Me.txtDateFinished.Tag = "DeregisteredDate"
        Me.txtDateFinished.Text = ""
        '
        'txtDateAccepted
        '
        Me.txtDateAccepted.Location = New System.Drawing.Point(176, 47)
        Me.txtDateAccepted.Name = "txtDateAccepted"
        Me.txtDateAccepted.Size = New System.Drawing.Size(74, 20)
        Me.txtDateAccepted.TabIndex = 23
        Me.txtDateAccepted.Tag = "AcceptedDate"
        Me.txtDateAccepted.Text = ""
        '
        'txtDateApplied
        '
        Me.txtDateApplied.Location = New System.Drawing.Point(91, 47)
        Me.txtDateApplied.Name = "txtDateApplied"
        Me.txtDateApplied.Size = New System.Drawing.Size(74, 20)
        Me.txtDateApplied.TabIndex = 22
        Me.txtDateApplied.Tag = "AppliedDate"
        Me.txtDateApplied.Text = ""
        '
        'txtDateInitial
        '
        Me.txtDateInitial.Location = New System.Drawing.Point(6, 47)
        Me.txtDateInitial.Name = "txtDateInitial"
        Me.txtDateInitial.Size = New System.Drawing.Size(74, 20)
        Me.txtDateInitial.TabIndex = 21
        Me.txtDateInitial.Tag = "EnquiryDate"
        Me.txtDateInitial.Text = ""
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 11)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 18)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Status"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(264, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(74, 16)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Finished"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(178, 32)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(74, 16)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "Accepted"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(92, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 16)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Applied"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(74, 15)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Initial Contact"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(236, 12)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 18)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Dates"
        Me.Label28.Visible = False
        '
        'tabAddress
        '
        Me.tabAddress.Controls.Add(Me.cmdPostSame)
        Me.tabAddress.Controls.Add(Me.txtPostPostCode)
        Me.tabAddress.Controls.Add(Me.txtPostState)
        Me.tabAddress.Controls.Add(Me.txtPostTown)
        Me.tabAddress.Controls.Add(Me.txtPostStreet2)
        Me.tabAddress.Controls.Add(Me.txtPostStreet1)
        Me.tabAddress.Controls.Add(Me.Label14)
        Me.tabAddress.Controls.Add(Me.Label13)
        Me.tabAddress.Controls.Add(Me.Label12)
        Me.tabAddress.Controls.Add(Me.Label11)
        Me.tabAddress.Controls.Add(Me.Label10)
        Me.tabAddress.Controls.Add(Me.Label21)
        Me.tabAddress.Controls.Add(Me.Label20)
        Me.tabAddress.Controls.Add(Me.txtPostCode)
        Me.tabAddress.Controls.Add(Me.txtState)
        Me.tabAddress.Controls.Add(Me.txtTown)
        Me.tabAddress.Controls.Add(Me.txtStreet2)
        Me.tabAddress.Controls.Add(Me.txtStreet1)
        Me.tabAddress.Controls.Add(Me.Label15)
        Me.tabAddress.Controls.Add(Me.Label16)
        Me.tabAddress.Controls.Add(Me.Label17)
        Me.tabAddress.Controls.Add(Me.Label18)
        Me.tabAddress.Controls.Add(Me.Label19)
        Me.tabAddress.Location = New System.Drawing.Point(4, 22)
        Me.tabAddress.Name = "tabAddress"
        Me.tabAddress.Size = New System.Drawing.Size(348, 308)
        Me.tabAddress.TabIndex = 3
        Me.tabAddress.Text = "Address"
        '
        'cmdPostSame
        '
        Me.cmdPostSame.Location = New System.Drawing.Point(114, 126)
        Me.cmdPostSame.Name = "cmdPostSame"
        Me.cmdPostSame.Size = New System.Drawing.Size(92, 18)
        Me.cmdPostSame.TabIndex = 41
        Me.cmdPostSame.Text = "Same as Above"
        '
        'txtPostPostCode
        '
        Me.txtPostPostCode.Location = New System.Drawing.Point(153, 90)
        Me.txtPostPostCode.MaxLength = 4
        Me.txtPostPostCode.Name = "txtPostPostCode"
        Me.txtPostPostCode.Size = New System.Drawing.Size(52, 20)
        Me.txtPostPostCode.TabIndex = 40
        Me.txtPostPostCode.Tag = "postPostCode"
        Me.txtPostPostCode.Text = ""
        '
        'txtPostState
        '
        Me.txtPostState.Location = New System.Drawing.Point(37, 90)
        Me.txtPostState.Name = "txtPostState"
        Me.txtPostState.Size = New System.Drawing.Size(59, 20)
        Me.txtPostState.TabIndex = 39
        Me.txtPostState.Tag = "postState"
        Me.txtPostState.Text = ""
        '
        'txtPostTown
        '
        Me.txtPostTown.Location = New System.Drawing.Point(37, 68)
        Me.txtPostTown.Name = "txtPostTown"
        Me.txtPostTown.Size = New System.Drawing.Size(168, 20)
        Me.txtPostTown.TabIndex = 38
        Me.txtPostTown.Tag = "postTown"
        Me.txtPostTown.Text = ""
        '
        'txtPostStreet2
        '
        Me.txtPostStreet2.Location = New System.Drawing.Point(37, 46)
        Me.txtPostStreet2.Name = "txtPostStreet2"
        Me.txtPostStreet2.Size = New System.Drawing.Size(168, 20)
        Me.txtPostStreet2.TabIndex = 37
        Me.txtPostStreet2.Tag = "postStreet2"
        Me.txtPostStreet2.Text = ""
        '
        'txtPostStreet1
        '
        Me.txtPostStreet1.Location = New System.Drawing.Point(37, 22)
        Me.txtPostStreet1.Name = "txtPostStreet1"
        Me.txtPostStreet1.Size = New System.Drawing.Size(168, 20)
        Me.txtPostStreet1.TabIndex = 36
        Me.txtPostStreet1.Tag = "postStreet1"
        Me.txtPostStreet1.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(103, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(58, 14)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "PostCode"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(5, 94)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 14)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "State"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(5, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 14)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Town"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 14)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Street"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(5, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 14)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Street"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(17, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(126, 14)
        Me.Label21.TabIndex = 43
        Me.Label21.Text = "Postal Address"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 128)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(126, 14)
        Me.Label20.TabIndex = 42
        Me.Label20.Text = "Street Address"
        '
        'txtPostCode
        '
        Me.txtPostCode.Location = New System.Drawing.Point(154, 212)
        Me.txtPostCode.MaxLength = 4
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(52, 20)
        Me.txtPostCode.TabIndex = 46
        Me.txtPostCode.Tag = "Postcode"
        Me.txtPostCode.Text = ""
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(38, 212)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(59, 20)
        Me.txtState.TabIndex = 45
        Me.txtState.Tag = "State"
        Me.txtState.Text = ""
        '
        'txtTown
        '
        Me.txtTown.Location = New System.Drawing.Point(38, 190)
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(168, 20)
        Me.txtTown.TabIndex = 44
        Me.txtTown.Tag = "Town"
        Me.txtTown.Text = ""
        '
        'txtStreet2
        '
        Me.txtStreet2.Location = New System.Drawing.Point(38, 168)
        Me.txtStreet2.Name = "txtStreet2"
        Me.txtStreet2.Size = New System.Drawing.Size(168, 20)
        Me.txtStreet2.TabIndex = 43
        Me.txtStreet2.Tag = "Street2"
        Me.txtStreet2.Text = ""
        '
        'txtStreet1
        '
        Me.txtStreet1.Location = New System.Drawing.Point(38, 144)
        Me.txtStreet1.Name = "txtStreet1"
        Me.txtStreet1.Size = New System.Drawing.Size(168, 20)
        Me.txtStreet1.TabIndex = 42
        Me.txtStreet1.Tag = "Street1"
        Me.txtStreet1.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(104, 214)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(58, 14)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "PostCode"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 216)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 14)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "State"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(4, 194)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 14)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Town"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(4, 172)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 14)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Street"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(4, 148)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 14)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Street"
        '
        'tabRelated
        '
        Me.tabRelated.Controls.Add(Me.panTabRels)
        Me.tabRelated.Location = New System.Drawing.Point(4, 22)
        Me.tabRelated.Name = "tabRelated"
        Me.tabRelated.Size = New System.Drawing.Size(348, 308)
        Me.tabRelated.TabIndex = 5
        Me.tabRelated.Text = "Contacts"
        '
        'panTabRels
        '
        Me.panTabRels.Controls.Add(Me.grdRels)
        Me.panTabRels.Controls.Add(Me.cmbAddType)
        Me.panTabRels.Controls.Add(Me.cmdRelShow)
        Me.panTabRels.Controls.Add(Me.cmdRelEdit)
        Me.panTabRels.Controls.Add(Me.cmdRelAdd)
        Me.panTabRels.Controls.Add(Me.Label42)
        Me.panTabRels.Location = New System.Drawing.Point(2, 0)
        Me.panTabRels.Name = "panTabRels"
        Me.panTabRels.Size = New System.Drawing.Size(344, 306)
        Me.panTabRels.TabIndex = 0
        '
        'grdRels
        '
        Me.grdRels.CaptionVisible = False
        Me.grdRels.DataMember = ""
        Me.grdRels.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.grdRels.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdRels.Location = New System.Drawing.Point(0, 31)
        Me.grdRels.Name = "grdRels"
        Me.grdRels.ReadOnly = True
        Me.grdRels.RowHeaderWidth = 16
        Me.grdRels.Size = New System.Drawing.Size(343, 276)
        Me.grdRels.TabIndex = 55
        Me.grdRels.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.grdRels
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.colName, Me.colType, Me.colStatus, Me.colRelID, Me.colContID})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "RelsListExt"
        Me.DataGridTableStyle1.ReadOnly = True
        Me.DataGridTableStyle1.RowHeaderWidth = 20
        '
        'colName
        '
        Me.colName.Format = ""
        Me.colName.FormatInfo = Nothing
        Me.colName.HeaderText = "Name"
        Me.colName.MappingName = "FullName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 150
        '
        'colType
        '
        Me.colType.Format = ""
        Me.colType.FormatInfo = Nothing
        Me.colType.HeaderText = "Type"
        Me.colType.MappingName = "Relationship"
        Me.colType.ReadOnly = True
        Me.colType.Width = 75
        '
        'colStatus
        '
        Me.colStatus.Format = ""
        Me.colStatus.FormatInfo = Nothing
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.MappingName = "Status"
        Me.colStatus.ReadOnly = True
        Me.colStatus.Width = 75
        '
        'colRelID
        '
        Me.colRelID.Format = ""
        Me.colRelID.FormatInfo = Nothing
        Me.colRelID.HeaderText = "ID"
        Me.colRelID.MappingName = "ID"
        Me.colRelID.ReadOnly = True
        Me.colRelID.Width = 75
        '
        'colContID
        '
        Me.colContID.Format = ""
        Me.colContID.FormatInfo = Nothing
        Me.colContID.HeaderText = "Contact ID"
        Me.colContID.MappingName = "IDcontact"
        Me.colContID.ReadOnly = True
        Me.colContID.Width = 75
        '
        'cmbAddType
        '
        Me.cmbAddType.DisplayMember = "Literal"
        Me.cmbAddType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAddType.Location = New System.Drawing.Point(156, 6)
        Me.cmbAddType.Name = "cmbAddType"
        Me.cmbAddType.Size = New System.Drawing.Size(76, 21)
        Me.cmbAddType.TabIndex = 53
        Me.cmbAddType.ValueMember = "ID"
        '
        'cmdRelShow
        '
        Me.cmdRelShow.Location = New System.Drawing.Point(54, 7)
        Me.cmdRelShow.Name = "cmdRelShow"
        Me.cmdRelShow.Size = New System.Drawing.Size(48, 20)
        Me.cmdRelShow.TabIndex = 51
        Me.cmdRelShow.Text = "Show"
        '
        'cmdRelEdit
        '
        Me.cmdRelEdit.Location = New System.Drawing.Point(4, 7)
        Me.cmdRelEdit.Name = "cmdRelEdit"
        Me.cmdRelEdit.Size = New System.Drawing.Size(48, 20)
        Me.cmdRelEdit.TabIndex = 50
        Me.cmdRelEdit.Text = "Edit"
        '
        'cmdRelAdd
        '
        Me.cmdRelAdd.Location = New System.Drawing.Point(106, 7)
        Me.cmdRelAdd.Name = "cmdRelAdd"
        Me.cmdRelAdd.Size = New System.Drawing.Size(48, 20)
        Me.cmdRelAdd.TabIndex = 52
        Me.cmdRelAdd.Text = "Add"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(232, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(114, 27)
        Me.Label42.TabIndex = 43
        Me.Label42.Text = "First open the contact you want to add"
        '
        'tabFilter
        '
        Me.tabFilter.Controls.Add(Me.Label45)
        Me.tabFilter.Controls.Add(Me.txtFskills)
        Me.tabFilter.Controls.Add(Me.chkFSkills)
        Me.tabFilter.Controls.Add(Me.Label44)
        Me.tabFilter.Controls.Add(Me.cmdFilter)
        Me.tabFilter.Controls.Add(Me.Label1)
        Me.tabFilter.Controls.Add(Me.cmbFsex)
        Me.tabFilter.Controls.Add(Me.txtFAgeTo)
        Me.tabFilter.Controls.Add(Me.txtFAgeFrom)
        Me.tabFilter.Controls.Add(Me.cmbFRelHasNot)
        Me.tabFilter.Controls.Add(Me.cmbFRelHas)
        Me.tabFilter.Controls.Add(Me.txtFPostcode)
        Me.tabFilter.Controls.Add(Me.txtFTown)
        Me.tabFilter.Controls.Add(Me.txtFName)
        Me.tabFilter.Controls.Add(Me.cmbFStatus)
        Me.tabFilter.Controls.Add(Me.chkFgender)
        Me.tabFilter.Controls.Add(Me.chkFage)
        Me.tabFilter.Controls.Add(Me.chkFname)
        Me.tabFilter.Controls.Add(Me.chkFtown)
        Me.tabFilter.Controls.Add(Me.chkFpostcode)
        Me.tabFilter.Controls.Add(Me.chkFhas)
        Me.tabFilter.Controls.Add(Me.chkFhasNot)
        Me.tabFilter.Controls.Add(Me.chkFstatus)
        Me.tabFilter.Controls.Add(Me.Label3)
        Me.tabFilter.Controls.Add(Me.Label43)
        Me.tabFilter.Controls.Add(Me.Label46)
        Me.tabFilter.Location = New System.Drawing.Point(4, 22)
        Me.tabFilter.Name = "tabFilter"
        Me.tabFilter.Size = New System.Drawing.Size(348, 308)
        Me.tabFilter.TabIndex = 7
        Me.tabFilter.Text = "Filter"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(202, 216)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(138, 56)
        Me.Label45.TabIndex = 48
        Me.Label45.Text = "You should just enter part of the 'Skills/Interests' text eg.  'surf' will find '" & _
            "surfing', 'Surfing','wind-surfing', etc."
        '
        'txtFskills
        '
        Me.txtFskills.Location = New System.Drawing.Point(96, 216)
        Me.txtFskills.Name = "txtFskills"
        Me.txtFskills.Size = New System.Drawing.Size(98, 20)
        Me.txtFskills.TabIndex = 18
        Me.txtFskills.Text = ""
        '
        'chkFSkills
        '
        Me.chkFSkills.Location = New System.Drawing.Point(6, 218)
        Me.chkFSkills.Name = "chkFSkills"
        Me.chkFSkills.Size = New System.Drawing.Size(100, 16)
        Me.chkFSkills.TabIndex = 8
        Me.chkFSkills.Text = "Skills/Interests"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(200, 164)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(156, 32)
        Me.Label44.TabIndex = 45
        Me.Label44.Text = "This won't work for people who don't have a date of birth."
        '
        'cmdFilter
        '
        Me.cmdFilter.Location = New System.Drawing.Point(210, 6)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(54, 22)
        Me.cmdFilter.TabIndex = 24
        Me.cmdFilter.Text = "Filter"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Filter by"
        '
        'cmbFsex
        '
        Me.cmbFsex.Items.AddRange(New Object() {"M", "F"})
        Me.cmbFsex.Location = New System.Drawing.Point(96, 190)
        Me.cmbFsex.Name = "cmbFsex"
        Me.cmbFsex.Size = New System.Drawing.Size(52, 21)
        Me.cmbFsex.TabIndex = 17
        '
        'txtFAgeTo
        '
        Me.txtFAgeTo.Location = New System.Drawing.Point(162, 168)
        Me.txtFAgeTo.Name = "txtFAgeTo"
        Me.txtFAgeTo.Size = New System.Drawing.Size(32, 20)
        Me.txtFAgeTo.TabIndex = 16
        Me.txtFAgeTo.Text = ""
        '
        'txtFAgeFrom
        '
        Me.txtFAgeFrom.Location = New System.Drawing.Point(96, 168)
        Me.txtFAgeFrom.Name = "txtFAgeFrom"
        Me.txtFAgeFrom.Size = New System.Drawing.Size(32, 20)
        Me.txtFAgeFrom.TabIndex = 15
        Me.txtFAgeFrom.Text = ""
        '
        'cmbFRelHasNot
        '
        Me.cmbFRelHasNot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFRelHasNot.Items.AddRange(New Object() {"Mentee", "Mentor", "Child", "Employee", "SchoolStudent", "TeacherPupil", "Parent", "Employer", "School", "Teacher"})
        Me.cmbFRelHasNot.Location = New System.Drawing.Point(96, 144)
        Me.cmbFRelHasNot.Name = "cmbFRelHasNot"
        Me.cmbFRelHasNot.Size = New System.Drawing.Size(98, 21)
        Me.cmbFRelHasNot.TabIndex = 14
        '
        'cmbFRelHas
        '
        Me.cmbFRelHas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFRelHas.Items.AddRange(New Object() {"Mentee", "Mentor", "Child", "Employee", "SchoolStudent", "TeacherPupil", "Parent", "Employer", "School", "Teacher"})
        Me.cmbFRelHas.Location = New System.Drawing.Point(96, 120)
        Me.cmbFRelHas.Name = "cmbFRelHas"
        Me.cmbFRelHas.Size = New System.Drawing.Size(98, 21)
        Me.cmbFRelHas.TabIndex = 13
        '
        'txtFPostcode
        '
        Me.txtFPostcode.Location = New System.Drawing.Point(96, 96)
        Me.txtFPostcode.Name = "txtFPostcode"
        Me.txtFPostcode.Size = New System.Drawing.Size(98, 20)
        Me.txtFPostcode.TabIndex = 12
        Me.txtFPostcode.Text = ""
        '
        'txtFTown
        '
        Me.txtFTown.Location = New System.Drawing.Point(96, 72)
        Me.txtFTown.Name = "txtFTown"
        Me.txtFTown.Size = New System.Drawing.Size(98, 20)
        Me.txtFTown.TabIndex = 11
        Me.txtFTown.Text = ""
        '
        'txtFName
        '
        Me.txtFName.Location = New System.Drawing.Point(96, 48)
        Me.txtFName.Name = "txtFName"
        Me.txtFName.Size = New System.Drawing.Size(98, 20)
        Me.txtFName.TabIndex = 10
        Me.txtFName.Text = ""
        '
        'cmbFStatus
        '
        Me.cmbFStatus.DisplayMember = "Literal"
        Me.cmbFStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFStatus.Location = New System.Drawing.Point(96, 22)
        Me.cmbFStatus.Name = "cmbFStatus"
        Me.cmbFStatus.Size = New System.Drawing.Size(98, 21)
        Me.cmbFStatus.TabIndex = 9
        Me.cmbFStatus.ValueMember = "ID"
        '
        'chkFgender
        '
        Me.chkFgender.Location = New System.Drawing.Point(6, 194)
        Me.chkFgender.Name = "chkFgender"
        Me.chkFgender.Size = New System.Drawing.Size(100, 16)
        Me.chkFgender.TabIndex = 7
        Me.chkFgender.Text = "Gender"
        '
        'chkFage
        '
        Me.chkFage.Location = New System.Drawing.Point(6, 170)
        Me.chkFage.Name = "chkFage"
        Me.chkFage.Size = New System.Drawing.Size(90, 16)
        Me.chkFage.TabIndex = 6
        Me.chkFage.Text = "Age between                and"
        '
        'chkFname
        '
        Me.chkFname.Location = New System.Drawing.Point(6, 50)
        Me.chkFname.Name = "chkFname"
        Me.chkFname.Size = New System.Drawing.Size(100, 16)
        Me.chkFname.TabIndex = 1
        Me.chkFname.Text = "Name"
        '
        'chkFtown
        '
        Me.chkFtown.Location = New System.Drawing.Point(6, 74)
        Me.chkFtown.Name = "chkFtown"
        Me.chkFtown.Size = New System.Drawing.Size(100, 16)
        Me.chkFtown.TabIndex = 2
        Me.chkFtown.Text = "Town"
        '
        'chkFpostcode
        '
        Me.chkFpostcode.Location = New System.Drawing.Point(6, 98)
        Me.chkFpostcode.Name = "chkFpostcode"
        Me.chkFpostcode.Size = New System.Drawing.Size(100, 16)
        Me.chkFpostcode.TabIndex = 3
        Me.chkFpostcode.Text = "Postcode"
        '
        'chkFhas
        '
        Me.chkFhas.Location = New System.Drawing.Point(6, 122)
        Me.chkFhas.Name = "chkFhas"
        Me.chkFhas.Size = New System.Drawing.Size(100, 16)
        Me.chkFhas.TabIndex = 4
        Me.chkFhas.Text = "Has "
        '
        'chkFhasNot
        '
        Me.chkFhasNot.Location = New System.Drawing.Point(6, 146)
        Me.chkFhasNot.Name = "chkFhasNot"
        Me.chkFhasNot.Size = New System.Drawing.Size(100, 16)
        Me.chkFhasNot.TabIndex = 5
        Me.chkFhasNot.Text = "Does not have"
        '
        'chkFstatus
        '
        Me.chkFstatus.Location = New System.Drawing.Point(6, 26)
        Me.chkFstatus.Name = "chkFstatus"
        Me.chkFstatus.Size = New System.Drawing.Size(100, 16)
        Me.chkFstatus.TabIndex = 0
        Me.chkFstatus.Text = "Status"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(198, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 30)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "You can just enter part of the 'Town' or ' Name'."
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(198, 44)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(128, 28)
        Me.Label43.TabIndex = 24
        Me.Label43.Text = "For people, only the last name is searched. "
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(131, 172)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(34, 16)
        Me.Label46.TabIndex = 49
        Me.Label46.Text = "and"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(5, 78)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(355, 48)
        Me.txtComments.TabIndex = 1
        Me.txtComments.Tag = "Comment"
        Me.txtComments.Text = ""
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(3, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(88, 16)
        Me.Label33.TabIndex = 28
        Me.Label33.Text = "Comments"
        '
        'lblID
        '
        Me.lblID.Location = New System.Drawing.Point(330, 23)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(26, 18)
        Me.lblID.TabIndex = 29
        Me.lblID.Tag = "ID"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(312, 20)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(49, 20)
        Me.cmdCancel.TabIndex = 30
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panSelect
        '
        Me.panSelect.Controls.Add(Me.cmdDiary)
        Me.panSelect.Controls.Add(Me.VScrolllist)
        Me.panSelect.Controls.Add(Me.cmbContacts)
        Me.panSelect.Controls.Add(Me.cmdNew)
        Me.panSelect.Controls.Add(Me.lblSelect)
        Me.panSelect.Controls.Add(Me.cmdUnfilter)
        Me.panSelect.Location = New System.Drawing.Point(3, 40)
        Me.panSelect.Name = "panSelect"
        Me.panSelect.Size = New System.Drawing.Size(360, 24)
        Me.panSelect.TabIndex = 31
        '
        'cmdDiary
        '
        Me.cmdDiary.Location = New System.Drawing.Point(309, 2)
        Me.cmdDiary.Name = "cmdDiary"
        Me.cmdDiary.Size = New System.Drawing.Size(49, 20)
        Me.cmdDiary.TabIndex = 47
        Me.cmdDiary.Text = "Diary"
        '
        'VScrolllist
        '
        Me.VScrolllist.Location = New System.Drawing.Point(182, 0)
        Me.VScrolllist.Name = "VScrolllist"
        Me.VScrolllist.Size = New System.Drawing.Size(22, 24)
        Me.VScrolllist.TabIndex = 46
        Me.VScrolllist.Value = 50
        '
        'cmbContacts
        '
        Me.cmbContacts.DisplayMember = "Name"
        Me.cmbContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContacts.Location = New System.Drawing.Point(2, 1)
        Me.cmbContacts.Name = "cmbContacts"
        Me.cmbContacts.Size = New System.Drawing.Size(179, 21)
        Me.cmbContacts.TabIndex = 6
        Me.cmbContacts.ValueMember = "ID"
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(270, 2)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(38, 20)
        Me.cmdNew.TabIndex = 5
        Me.cmdNew.Text = "New"
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(2, 6)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(58, 18)
        Me.lblSelect.TabIndex = 8
        Me.lblSelect.Text = "Select"
        Me.lblSelect.Visible = False
        '
        'cmdUnfilter
        '
        Me.cmdUnfilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnfilter.Location = New System.Drawing.Point(209, 2)
        Me.cmdUnfilter.Name = "cmdUnfilter"
        Me.cmdUnfilter.Size = New System.Drawing.Size(60, 20)
        Me.cmdUnfilter.TabIndex = 45
        Me.cmdUnfilter.Text = "UnFilter"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(272, 20)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(39, 20)
        Me.cmdSave.TabIndex = 32
        Me.cmdSave.Text = "Save"
        '
        'lblFilteredStatus
        '
        Me.lblFilteredStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilteredStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFilteredStatus.Location = New System.Drawing.Point(342, 42)
        Me.lblFilteredStatus.Name = "lblFilteredStatus"
        Me.lblFilteredStatus.Size = New System.Drawing.Size(70, 18)
        Me.lblFilteredStatus.TabIndex = 9
        Me.lblFilteredStatus.Text = "FILTERED"
        Me.lblFilteredStatus.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReports, Me.mnuEmail})
        '
        'mnuReports
        '
        Me.mnuReports.Index = 0
        Me.mnuReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlist, Me.mnuPdetails, Me.mnuPlabelsAll, Me.mnuPlabelsNoEmail})
        Me.mnuReports.MergeOrder = 2
        Me.mnuReports.Text = "Reports"
        '
        'mnuPlist
        '
        Me.mnuPlist.Index = 0
        Me.mnuPlist.Text = "List of these contacts"
        '
        'mnuPdetails
        '
        Me.mnuPdetails.Index = 1
        Me.mnuPdetails.Text = "Details for this contact"
        '
        'mnuPlabelsAll
        '
        Me.mnuPlabelsAll.Index = 2
        Me.mnuPlabelsAll.Text = "Mail Labels (all)"
        '
        'mnuPlabelsNoEmail
        '
        Me.mnuPlabelsNoEmail.Index = 3
        Me.mnuPlabelsNoEmail.Text = "Mail Labels (for contacts with no email address)"
        '
        'mnuEmail
        '
        Me.mnuEmail.Index = 1
        Me.mnuEmail.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuElist, Me.mnuEone})
        Me.mnuEmail.MergeOrder = 2
        Me.mnuEmail.Text = "Email"
        '
        'mnuElist
        '
        Me.mnuElist.Index = 0
        Me.mnuElist.Text = "To all in list"
        '
        'mnuEone
        '
        Me.mnuEone.Index = 1
        Me.mnuEone.Text = "To this contact"
        '
        'ContactForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 465)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.panSelect)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.lblFilteredStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "ContactForm"
        Me.TabControl1.ResumeLayout(False)
        Me.tabBasics.ResumeLayout(False)
        Me.pnlOtherNames.ResumeLayout(False)
        Me.grpPersonal.ResumeLayout(False)
        Me.tabStatus.ResumeLayout(False)
        Me.panStatusMentee.ResumeLayout(False)
        Me.panStatusMentor.ResumeLayout(False)
        Me.tabAddress.ResumeLayout(False)
        Me.tabRelated.ResumeLayout(False)
        Me.panTabRels.ResumeLayout(False)
        CType(Me.grdRels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFilter.ResumeLayout(False)
        Me.panSelect.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
