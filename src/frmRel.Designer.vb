Partial Class frmRel
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
#Region " Control definitions "
    Friend WithEvents grpRel As System.Windows.Forms.GroupBox
    Friend WithEvents cmbRelType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbChild As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblParentType As System.Windows.Forms.Label
    Friend WithEvents lblParentName As System.Windows.Forms.Label
    Friend WithEvents lblChildTypeNew As System.Windows.Forms.Label
    Friend WithEvents grpRelStatic As System.Windows.Forms.GroupBox
    Friend WithEvents lblChildType As System.Windows.Forms.Label
    Friend WithEvents lblRelType As System.Windows.Forms.Label
    Friend WithEvents lblChildName As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdDiary As System.Windows.Forms.Button
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.grpRel = New System.Windows.Forms.GroupBox
        Me.cmbRelType = New System.Windows.Forms.ComboBox
        Me.lblChildTypeNew = New System.Windows.Forms.Label
        Me.cmbChild = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.lblParentType = New System.Windows.Forms.Label
        Me.lblParentName = New System.Windows.Forms.Label
        Me.grpRelStatic = New System.Windows.Forms.GroupBox
        Me.lblChildName = New System.Windows.Forms.Label
        Me.lblRelType = New System.Windows.Forms.Label
        Me.lblChildType = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdDiary = New System.Windows.Forms.Button
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.grpRel.SuspendLayout()
        Me.grpRelStatic.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRel
        '
        Me.grpRel.Controls.Add(Me.cmbRelType)
        Me.grpRel.Controls.Add(Me.lblChildTypeNew)
        Me.grpRel.Controls.Add(Me.cmbChild)
        Me.grpRel.Controls.Add(Me.Label1)
        Me.grpRel.Location = New System.Drawing.Point(4, 48)
        Me.grpRel.Name = "grpRel"
        Me.grpRel.Size = New System.Drawing.Size(320, 60)
        Me.grpRel.TabIndex = 7
        Me.grpRel.TabStop = False
        '
        'cmbRelType
        '
        Me.cmbRelType.DisplayMember = "Literal"
        Me.cmbRelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelType.Location = New System.Drawing.Point(97, 11)
        Me.cmbRelType.Name = "cmbRelType"
        Me.cmbRelType.Size = New System.Drawing.Size(88, 21)
        Me.cmbRelType.TabIndex = 13
        Me.cmbRelType.ValueMember = "ID"
        '
        'lblChildTypeNew
        '
        Me.lblChildTypeNew.Location = New System.Drawing.Point(6, 37)
        Me.lblChildTypeNew.Name = "lblChildTypeNew"
        Me.lblChildTypeNew.Size = New System.Drawing.Size(82, 16)
        Me.lblChildTypeNew.TabIndex = 12
        Me.lblChildTypeNew.Tag = "TypeLiteral"
        Me.lblChildTypeNew.Text = "Contact"
        '
        'cmbChild
        '
        Me.cmbChild.DisplayMember = "Name"
        Me.cmbChild.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChild.Location = New System.Drawing.Point(97, 33)
        Me.cmbChild.Name = "cmbChild"
        Me.cmbChild.Size = New System.Drawing.Size(172, 21)
        Me.cmbChild.TabIndex = 10
        Me.cmbChild.ValueMember = "ID"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Relationship Type"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(56, 114)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(55, 20)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Tag = "StartDate"
        Me.TextBox1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 14)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Start date"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(168, 114)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(53, 20)
        Me.TextBox2.TabIndex = 10
        Me.TextBox2.Tag = "EndDate"
        Me.TextBox2.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(118, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 14)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "End date"
        '
        'cmbStatus
        '
        Me.cmbStatus.DisplayMember = "Literal"
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(229, 114)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(88, 21)
        Me.cmbStatus.TabIndex = 12
        Me.cmbStatus.ValueMember = "ID"
        '
        'lblParentType
        '
        Me.lblParentType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParentType.ForeColor = System.Drawing.Color.Blue
        Me.lblParentType.Location = New System.Drawing.Point(4, 4)
        Me.lblParentType.Name = "lblParentType"
        Me.lblParentType.Size = New System.Drawing.Size(60, 22)
        Me.lblParentType.TabIndex = 13
        Me.lblParentType.Tag = ""
        '
        'lblParentName
        '
        Me.lblParentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParentName.ForeColor = System.Drawing.Color.Blue
        Me.lblParentName.Location = New System.Drawing.Point(72, 4)
        Me.lblParentName.Name = "lblParentName"
        Me.lblParentName.Size = New System.Drawing.Size(248, 22)
        Me.lblParentName.TabIndex = 14
        Me.lblParentName.Tag = ""
        Me.lblParentName.Text = "No current contact"
        '
        'grpRelStatic
        '
        Me.grpRelStatic.Controls.Add(Me.lblChildName)
        Me.grpRelStatic.Controls.Add(Me.lblRelType)
        Me.grpRelStatic.Controls.Add(Me.lblChildType)
        Me.grpRelStatic.Location = New System.Drawing.Point(4, 138)
        Me.grpRelStatic.Name = "grpRelStatic"
        Me.grpRelStatic.Size = New System.Drawing.Size(320, 60)
        Me.grpRelStatic.TabIndex = 15
        Me.grpRelStatic.TabStop = False
        '
        'lblChildName
        '
        Me.lblChildName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChildName.Location = New System.Drawing.Point(30, 24)
        Me.lblChildName.Name = "lblChildName"
        Me.lblChildName.Size = New System.Drawing.Size(282, 32)
        Me.lblChildName.TabIndex = 16
        Me.lblChildName.Tag = "ChildName"
        Me.lblChildName.Text = "Contact"
        '
        'lblRelType
        '
        Me.lblRelType.Location = New System.Drawing.Point(4, 8)
        Me.lblRelType.Name = "lblRelType"
        Me.lblRelType.Size = New System.Drawing.Size(104, 15)
        Me.lblRelType.TabIndex = 15
        Me.lblRelType.Tag = "TypeLiteral"
        Me.lblRelType.Text = "Relationship Type"
        '
        'lblChildType
        '
        Me.lblChildType.Location = New System.Drawing.Point(105, 8)
        Me.lblChildType.Name = "lblChildType"
        Me.lblChildType.Size = New System.Drawing.Size(118, 16)
        Me.lblChildType.TabIndex = 12
        Me.lblChildType.Tag = "ChildTypeLiteral"
        Me.lblChildType.Text = "Contact"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(226, 28)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(46, 20)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(276, 28)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 20)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdDiary
        '
        Me.cmdDiary.Location = New System.Drawing.Point(174, 28)
        Me.cmdDiary.Name = "cmdDiary"
        Me.cmdDiary.Size = New System.Drawing.Size(48, 20)
        Me.cmdDiary.TabIndex = 19
        Me.cmdDiary.Text = "Diary"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(6, 140)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.Size = New System.Drawing.Size(318, 70)
        Me.txtComment.TabIndex = 20
        Me.txtComment.Tag = "Comment"
        Me.txtComment.Text = ""
        '
        'frmRel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 213)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.cmdDiary)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grpRelStatic)
        Me.Controls.Add(Me.lblParentType)
        Me.Controls.Add(Me.lblParentName)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.grpRel)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmRel"
        Me.Text = "Relationship"
        Me.grpRel.ResumeLayout(False)
        Me.grpRelStatic.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
