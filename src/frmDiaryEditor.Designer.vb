Partial Public Class frmDiaryEditor
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dpEntryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbSubjectName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEntryType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEntryStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubjectCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubjectType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSubjectName As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblSubjectNote As System.Windows.Forms.Label
    Friend WithEvents lblSubjectMsg As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblSubjectName = New System.Windows.Forms.Label
        Me.txt = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblSubjectMsg = New System.Windows.Forms.Label
        Me.lblSubjectNote = New System.Windows.Forms.Label
        Me.dpEntryDate = New System.Windows.Forms.DateTimePicker
        Me.cmbSubjectName = New System.Windows.Forms.ComboBox
        Me.cmbEntryType = New System.Windows.Forms.ComboBox
        Me.cmbEntryStatus = New System.Windows.Forms.ComboBox
        Me.cmbSubjectCategory = New System.Windows.Forms.ComboBox
        Me.cmbSubjectType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSubjectName
        '
        Me.lblSubjectName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubjectName.ForeColor = System.Drawing.Color.Blue
        Me.lblSubjectName.Location = New System.Drawing.Point(95, 4)
        Me.lblSubjectName.Name = "lblSubjectName"
        Me.lblSubjectName.Size = New System.Drawing.Size(347, 18)
        Me.lblSubjectName.TabIndex = 0
        '
        'txt
        '
        Me.txt.AcceptsReturn = True
        Me.txt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt.Location = New System.Drawing.Point(2, 125)
        Me.txt.Multiline = True
        Me.txt.Name = "txt"
        Me.txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt.Size = New System.Drawing.Size(448, 51)
        Me.txt.TabIndex = 1
        Me.txt.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(398, 60)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(50, 20)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(398, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 20)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSubjectMsg)
        Me.GroupBox1.Controls.Add(Me.lblSubjectNote)
        Me.GroupBox1.Controls.Add(Me.dpEntryDate)
        Me.GroupBox1.Controls.Add(Me.cmbSubjectName)
        Me.GroupBox1.Controls.Add(Me.cmbEntryType)
        Me.GroupBox1.Controls.Add(Me.cmbEntryStatus)
        Me.GroupBox1.Controls.Add(Me.cmbSubjectCategory)
        Me.GroupBox1.Controls.Add(Me.cmbSubjectType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 92)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'lblSubjectMsg
        '
        Me.lblSubjectMsg.Location = New System.Drawing.Point(226, 29)
        Me.lblSubjectMsg.Name = "lblSubjectMsg"
        Me.lblSubjectMsg.Size = New System.Drawing.Size(118, 18)
        Me.lblSubjectMsg.TabIndex = 28
        Me.lblSubjectMsg.Text = "Select a Subject Type"
        '
        'lblSubjectNote
        '
        Me.lblSubjectNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubjectNote.Location = New System.Drawing.Point(224, 26)
        Me.lblSubjectNote.Name = "lblSubjectNote"
        Me.lblSubjectNote.Size = New System.Drawing.Size(118, 22)
        Me.lblSubjectNote.TabIndex = 27
        Me.lblSubjectNote.Text = "General Note"
        '
        'dpEntryDate
        '
        Me.dpEntryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dpEntryDate.Location = New System.Drawing.Point(198, 66)
        Me.dpEntryDate.Name = "dpEntryDate"
        Me.dpEntryDate.Size = New System.Drawing.Size(80, 20)
        Me.dpEntryDate.TabIndex = 22
        '
        'cmbSubjectName
        '
        Me.cmbSubjectName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubjectName.Location = New System.Drawing.Point(222, 26)
        Me.cmbSubjectName.Name = "cmbSubjectName"
        Me.cmbSubjectName.Size = New System.Drawing.Size(164, 21)
        Me.cmbSubjectName.TabIndex = 5
        '
        'cmbEntryType
        '
        Me.cmbEntryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntryType.Location = New System.Drawing.Point(6, 66)
        Me.cmbEntryType.Name = "cmbEntryType"
        Me.cmbEntryType.Size = New System.Drawing.Size(96, 21)
        Me.cmbEntryType.TabIndex = 4
        '
        'cmbEntryStatus
        '
        Me.cmbEntryStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntryStatus.Location = New System.Drawing.Point(104, 66)
        Me.cmbEntryStatus.Name = "cmbEntryStatus"
        Me.cmbEntryStatus.Size = New System.Drawing.Size(90, 21)
        Me.cmbEntryStatus.TabIndex = 3
        '
        'cmbSubjectCategory
        '
        Me.cmbSubjectCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubjectCategory.Location = New System.Drawing.Point(5, 26)
        Me.cmbSubjectCategory.Name = "cmbSubjectCategory"
        Me.cmbSubjectCategory.Size = New System.Drawing.Size(94, 21)
        Me.cmbSubjectCategory.TabIndex = 1
        '
        'cmbSubjectType
        '
        Me.cmbSubjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubjectType.Location = New System.Drawing.Point(102, 26)
        Me.cmbSubjectType.Name = "cmbSubjectType"
        Me.cmbSubjectType.Size = New System.Drawing.Size(118, 21)
        Me.cmbSubjectType.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(106, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Subject Type"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(226, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 18)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Subject Name"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Entry type"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Category"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(106, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Entry Status"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(198, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 17)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Date"
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.Color.Blue
        Me.lblDate.Location = New System.Drawing.Point(2, 4)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(94, 18)
        Me.lblDate.TabIndex = 6
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(398, 116)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(50, 20)
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "Delete"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(396, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 45)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "This will not actually be saved until you click the 'Save' button on the main Dia" & _
            "ry form"
        Me.Label1.Visible = False
        '
        'frmDiaryEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 177)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSubjectName)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiaryEditor"
        Me.Text = "Diary Editor"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
