Partial Class frmDiary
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFtype As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFcategory As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFEntryType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFname As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dpFdateFirst As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpFdateLast As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdToDo As System.Windows.Forms.Button
    Friend WithEvents cmdFilter As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents grdDiary As System.Windows.Forms.DataGrid
    Friend WithEvents cmbFstatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubjectMsg As System.Windows.Forms.Label
    Friend WithEvents chkRels As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblSubjectMsg = New System.Windows.Forms.Label
        Me.cmdFilter = New System.Windows.Forms.Button
        Me.dpFdateLast = New System.Windows.Forms.DateTimePicker
        Me.dpFdateFirst = New System.Windows.Forms.DateTimePicker
        Me.cmbFname = New System.Windows.Forms.ComboBox
        Me.cmbFEntryType = New System.Windows.Forms.ComboBox
        Me.cmbFstatus = New System.Windows.Forms.ComboBox
        Me.cmbFcategory = New System.Windows.Forms.ComboBox
        Me.cmbFtype = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkRels = New System.Windows.Forms.CheckBox
        Me.cmdToDo = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.grdDiary = New System.Windows.Forms.DataGrid
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdDiary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSubjectMsg)
        Me.GroupBox1.Controls.Add(Me.cmdFilter)
        Me.GroupBox1.Controls.Add(Me.dpFdateLast)
        Me.GroupBox1.Controls.Add(Me.dpFdateFirst)
        Me.GroupBox1.Controls.Add(Me.cmbFname)
        Me.GroupBox1.Controls.Add(Me.cmbFEntryType)
        Me.GroupBox1.Controls.Add(Me.cmbFstatus)
        Me.GroupBox1.Controls.Add(Me.cmbFcategory)
        Me.GroupBox1.Controls.Add(Me.cmbFtype)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.chkRels)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 91)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'lblSubjectMsg
        '
        Me.lblSubjectMsg.Location = New System.Drawing.Point(226, 34)
        Me.lblSubjectMsg.Name = "lblSubjectMsg"
        Me.lblSubjectMsg.Size = New System.Drawing.Size(118, 18)
        Me.lblSubjectMsg.TabIndex = 29
        Me.lblSubjectMsg.Text = "Select a Subject Type"
        Me.lblSubjectMsg.Visible = False
        '
        'cmdFilter
        '
        Me.cmdFilter.Location = New System.Drawing.Point(402, 10)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(56, 20)
        Me.cmdFilter.TabIndex = 28
        Me.cmdFilter.Text = "Filter"
        '
        'dpFdateLast
        '
        Me.dpFdateLast.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dpFdateLast.Location = New System.Drawing.Point(282, 66)
        Me.dpFdateLast.Name = "dpFdateLast"
        Me.dpFdateLast.Size = New System.Drawing.Size(80, 20)
        Me.dpFdateLast.TabIndex = 25
        '
        'dpFdateFirst
        '
        Me.dpFdateFirst.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dpFdateFirst.Location = New System.Drawing.Point(198, 66)
        Me.dpFdateFirst.Name = "dpFdateFirst"
        Me.dpFdateFirst.Size = New System.Drawing.Size(80, 20)
        Me.dpFdateFirst.TabIndex = 22
        Me.dpFdateFirst.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'cmbFname
        '
        Me.cmbFname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFname.Location = New System.Drawing.Point(224, 30)
        Me.cmbFname.Name = "cmbFname"
        Me.cmbFname.Size = New System.Drawing.Size(164, 21)
        Me.cmbFname.TabIndex = 5
        Me.cmbFname.Visible = False
        '
        'cmbFEntryType
        '
        Me.cmbFEntryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFEntryType.Location = New System.Drawing.Point(6, 66)
        Me.cmbFEntryType.Name = "cmbFEntryType"
        Me.cmbFEntryType.Size = New System.Drawing.Size(96, 21)
        Me.cmbFEntryType.TabIndex = 4
        '
        'cmbFstatus
        '
        Me.cmbFstatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFstatus.Location = New System.Drawing.Point(104, 66)
        Me.cmbFstatus.Name = "cmbFstatus"
        Me.cmbFstatus.Size = New System.Drawing.Size(90, 21)
        Me.cmbFstatus.TabIndex = 3
        '
        'cmbFcategory
        '
        Me.cmbFcategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFcategory.Location = New System.Drawing.Point(6, 30)
        Me.cmbFcategory.Name = "cmbFcategory"
        Me.cmbFcategory.Size = New System.Drawing.Size(94, 21)
        Me.cmbFcategory.TabIndex = 1
        '
        'cmbFtype
        '
        Me.cmbFtype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFtype.Location = New System.Drawing.Point(102, 30)
        Me.cmbFtype.Name = "cmbFtype"
        Me.cmbFtype.Size = New System.Drawing.Size(118, 21)
        Me.cmbFtype.TabIndex = 0
        Me.cmbFtype.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(104, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 18)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Subject Type"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(224, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 18)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Subject Name"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Entry type"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 17)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Category"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(106, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 17)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Entry Status"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(278, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 17)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "To"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(198, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 17)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "From"
        '
        'chkRels
        '
        Me.chkRels.Location = New System.Drawing.Point(375, 48)
        Me.chkRels.Name = "chkRels"
        Me.chkRels.Size = New System.Drawing.Size(87, 40)
        Me.chkRels.TabIndex = 30
        Me.chkRels.Text = "Include subject's relationships"
        '
        'cmdToDo
        '
        Me.cmdToDo.Location = New System.Drawing.Point(468, 8)
        Me.cmdToDo.Name = "cmdToDo"
        Me.cmdToDo.Size = New System.Drawing.Size(72, 20)
        Me.cmdToDo.TabIndex = 29
        Me.cmdToDo.Text = "get ToDo"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(468, 74)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 20)
        Me.cmdClose.TabIndex = 30
        Me.cmdClose.Text = "Close"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(468, 52)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 20)
        Me.cmdCancel.TabIndex = 31
        Me.cmdCancel.Text = "Cancel "
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(468, 30)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(72, 20)
        Me.cmdSave.TabIndex = 32
        Me.cmdSave.Text = "Save"
        '
        'grdDiary
        '
        Me.grdDiary.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdDiary.CaptionVisible = False
        Me.grdDiary.DataMember = ""
        Me.grdDiary.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDiary.Location = New System.Drawing.Point(1, 96)
        Me.grdDiary.Name = "grdDiary"
        Me.grdDiary.PreferredRowHeight = 12
        Me.grdDiary.Size = New System.Drawing.Size(539, 318)
        Me.grdDiary.TabIndex = 33
        '
        'frmDiary
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(540, 413)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdDiary)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdToDo)
        Me.Name = "frmDiary"
        Me.Text = "Diary"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.grdDiary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
