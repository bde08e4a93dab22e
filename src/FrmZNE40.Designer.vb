<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmZNE40
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZNE40))
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Nationality = New System.Windows.Forms.ComboBox()
        Me.Birthday = New System.Windows.Forms.TextBox()
        Me.DateEnd = New System.Windows.Forms.TextBox()
        Me.Palce = New System.Windows.Forms.TextBox()
        Me.DateBegin = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.ByName = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Mother = New System.Windows.Forms.TextBox()
        Me.Mark = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.UserName = New System.Windows.Forms.CheckBox()
        Me.Father = New System.Windows.Forms.TextBox()
        Me.Job = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LastName = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.FirstName = New System.Windows.Forms.TextBox()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Addr4 = New System.Windows.Forms.ComboBox()
        Me.Addr3 = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Addr2 = New System.Windows.Forms.ComboBox()
        Me.Addr1 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.EMail = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Phone3 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Phone2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Phone1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Web = New System.Windows.Forms.TextBox()
        Me.Addr6 = New System.Windows.Forms.TextBox()
        Me.Addr5 = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 414)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 7
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(629, 414)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(115, 28)
        Me.CmdSave.TabIndex = 6
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(750, 414)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 5
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(241, 415)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 101
        '
        'MoveFirst
        '
        Me.MoveFirst.BackgroundImage = CType(resources.GetObject("MoveFirst.BackgroundImage"), System.Drawing.Image)
        Me.MoveFirst.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst.Location = New System.Drawing.Point(3, 3)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(40, 22)
        Me.MoveFirst.TabIndex = 3
        Me.MoveFirst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.BackgroundImage = CType(resources.GetObject("MovePrevious.BackgroundImage"), System.Drawing.Image)
        Me.MovePrevious.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MovePrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MovePrevious.Location = New System.Drawing.Point(49, 3)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(40, 22)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'SFindText
        '
        Me.SFindText.BackColor = System.Drawing.SystemColors.Window
        Me.SFindText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SFindText.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SFindText.Location = New System.Drawing.Point(95, 3)
        Me.SFindText.MaxLength = 0
        Me.SFindText.Name = "SFindText"
        Me.SFindText.ReadOnly = True
        Me.SFindText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SFindText.Size = New System.Drawing.Size(91, 20)
        Me.SFindText.TabIndex = 4
        Me.SFindText.TabStop = False
        Me.SFindText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MoveNext
        '
        Me.MoveNext.BackgroundImage = CType(resources.GetObject("MoveNext.BackgroundImage"), System.Drawing.Image)
        Me.MoveNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveNext.Location = New System.Drawing.Point(192, 3)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(40, 22)
        Me.MoveNext.TabIndex = 1
        Me.MoveNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.BackgroundImage = CType(resources.GetObject("MoveLast.BackgroundImage"), System.Drawing.Image)
        Me.MoveLast.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveLast.Location = New System.Drawing.Point(238, 3)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(40, 22)
        Me.MoveLast.TabIndex = 0
        Me.MoveLast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Nationality)
        Me.GroupBox2.Controls.Add(Me.Birthday)
        Me.GroupBox2.Controls.Add(Me.DateEnd)
        Me.GroupBox2.Controls.Add(Me.Palce)
        Me.GroupBox2.Controls.Add(Me.DateBegin)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.SCode)
        Me.GroupBox2.Controls.Add(Me.ByName)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Mother)
        Me.GroupBox2.Controls.Add(Me.Mark)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.UserName)
        Me.GroupBox2.Controls.Add(Me.Father)
        Me.GroupBox2.Controls.Add(Me.Job)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.LastName)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.FirstName)
        Me.GroupBox2.Controls.Add(Me.Note)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Addr4)
        Me.GroupBox2.Controls.Add(Me.Addr3)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Fax)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Addr2)
        Me.GroupBox2.Controls.Add(Me.Addr1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.EMail)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Phone3)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Phone2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Phone1)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Web)
        Me.GroupBox2.Controls.Add(Me.Addr6)
        Me.GroupBox2.Controls.Add(Me.Addr5)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(849, 399)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'Nationality
        '
        Me.Nationality.AccessibleDescription = "S"
        Me.Nationality.AccessibleName = "K"
        Me.Nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Nationality.FormattingEnabled = True
        Me.Nationality.Location = New System.Drawing.Point(591, 75)
        Me.Nationality.MaxLength = 25
        Me.Nationality.Name = "Nationality"
        Me.Nationality.Size = New System.Drawing.Size(246, 24)
        Me.Nationality.Sorted = True
        Me.Nationality.TabIndex = 6
        '
        'Birthday
        '
        Me.Birthday.AccessibleDescription = "S"
        Me.Birthday.AccessibleName = "K"
        Me.Birthday.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Birthday.Location = New System.Drawing.Point(302, 75)
        Me.Birthday.MaxLength = 10
        Me.Birthday.Name = "Birthday"
        Me.Birthday.Size = New System.Drawing.Size(246, 23)
        Me.Birthday.TabIndex = 5
        '
        'DateEnd
        '
        Me.DateEnd.AccessibleDescription = "S"
        Me.DateEnd.AccessibleName = "K"
        Me.DateEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DateEnd.Location = New System.Drawing.Point(591, 118)
        Me.DateEnd.MaxLength = 10
        Me.DateEnd.Name = "DateEnd"
        Me.DateEnd.Size = New System.Drawing.Size(246, 23)
        Me.DateEnd.TabIndex = 9
        '
        'Palce
        '
        Me.Palce.AccessibleDescription = "S"
        Me.Palce.AccessibleName = "K"
        Me.Palce.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Palce.Location = New System.Drawing.Point(11, 75)
        Me.Palce.MaxLength = 100
        Me.Palce.Name = "Palce"
        Me.Palce.Size = New System.Drawing.Size(246, 23)
        Me.Palce.TabIndex = 4
        '
        'DateBegin
        '
        Me.DateBegin.AccessibleDescription = "S"
        Me.DateBegin.AccessibleName = "K"
        Me.DateBegin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DateBegin.Location = New System.Drawing.Point(302, 118)
        Me.DateBegin.MaxLength = 10
        Me.DateBegin.Name = "DateBegin"
        Me.DateBegin.Size = New System.Drawing.Size(246, 23)
        Me.DateBegin.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(302, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(243, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Birthday : "
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(591, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(243, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Nationality : "
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(591, 102)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(243, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Expiry Date : "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(11, 59)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(243, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Palce Of Birth : "
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.BackColor = System.Drawing.Color.White
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(11, 118)
        Me.SCode.MaxLength = 50
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(246, 23)
        Me.SCode.TabIndex = 7
        '
        'ByName
        '
        Me.ByName.AccessibleDescription = "S"
        Me.ByName.AccessibleName = "K"
        Me.ByName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ByName.Location = New System.Drawing.Point(591, 161)
        Me.ByName.MaxLength = 120
        Me.ByName.Name = "ByName"
        Me.ByName.Size = New System.Drawing.Size(246, 23)
        Me.ByName.TabIndex = 12
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(302, 102)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(243, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Date Of Issue : "
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(591, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(243, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Mother : "
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(591, 145)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(243, 13)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "By : "
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(11, 102)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(243, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Identity : "
        '
        'Mother
        '
        Me.Mother.AccessibleDescription = "S"
        Me.Mother.AccessibleName = "K"
        Me.Mother.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Mother.Location = New System.Drawing.Point(591, 32)
        Me.Mother.MaxLength = 100
        Me.Mother.Name = "Mother"
        Me.Mother.Size = New System.Drawing.Size(246, 23)
        Me.Mother.TabIndex = 3
        '
        'Mark
        '
        Me.Mark.AccessibleDescription = "S"
        Me.Mark.AccessibleName = "K"
        Me.Mark.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Mark.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Mark.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Mark.FormattingEnabled = True
        Me.Mark.Location = New System.Drawing.Point(302, 161)
        Me.Mark.MaxLength = 120
        Me.Mark.Name = "Mark"
        Me.Mark.Size = New System.Drawing.Size(246, 24)
        Me.Mark.Sorted = True
        Me.Mark.TabIndex = 11
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(302, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(243, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Company : "
        '
        'UserName
        '
        Me.UserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserName.ForeColor = System.Drawing.Color.Purple
        Me.UserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UserName.Location = New System.Drawing.Point(783, 368)
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(57, 17)
        Me.UserName.TabIndex = 26
        Me.UserName.Text = "Audited"
        Me.UserName.UseVisualStyleBackColor = True
        '
        'Father
        '
        Me.Father.AccessibleDescription = "S"
        Me.Father.AccessibleName = "K"
        Me.Father.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Father.Location = New System.Drawing.Point(302, 32)
        Me.Father.MaxLength = 100
        Me.Father.Name = "Father"
        Me.Father.Size = New System.Drawing.Size(246, 23)
        Me.Father.TabIndex = 2
        '
        'Job
        '
        Me.Job.AccessibleDescription = "S"
        Me.Job.AccessibleName = "K"
        Me.Job.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Job.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Job.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Job.FormattingEnabled = True
        Me.Job.Location = New System.Drawing.Point(11, 161)
        Me.Job.MaxLength = 120
        Me.Job.Name = "Job"
        Me.Job.Size = New System.Drawing.Size(246, 24)
        Me.Job.Sorted = True
        Me.Job.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(11, 145)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(243, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Job Type : "
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Navy
        Me.Label32.Location = New System.Drawing.Point(591, 231)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(243, 14)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Web : "
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(137, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Last Name : "
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(302, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(243, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Father : "
        '
        'LastName
        '
        Me.LastName.AccessibleDescription = "S"
        Me.LastName.AccessibleName = "K"
        Me.LastName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LastName.Location = New System.Drawing.Point(137, 32)
        Me.LastName.MaxLength = 100
        Me.LastName.Name = "LastName"
        Me.LastName.Size = New System.Drawing.Size(120, 23)
        Me.LastName.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(591, 317)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(243, 14)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "Address : "
        '
        'FirstName
        '
        Me.FirstName.AccessibleDescription = "S"
        Me.FirstName.AccessibleName = "K"
        Me.FirstName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FirstName.Location = New System.Drawing.Point(11, 32)
        Me.FirstName.MaxLength = 100
        Me.FirstName.Name = "FirstName"
        Me.FirstName.Size = New System.Drawing.Size(120, 23)
        Me.FirstName.TabIndex = 0
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.AccessibleName = "K"
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(68, 364)
        Me.Note.MaxLength = 120
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(709, 23)
        Me.Note.TabIndex = 25
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(11, 368)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Navy
        Me.Label30.Location = New System.Drawing.Point(302, 317)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(243, 14)
        Me.Label30.TabIndex = 33
        Me.Label30.Text = "P.O.Box : "
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(11, 317)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(243, 14)
        Me.Label29.TabIndex = 32
        Me.Label29.Text = "Street : "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(11, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "First Name : "
        '
        'Addr4
        '
        Me.Addr4.AccessibleDescription = "S"
        Me.Addr4.AccessibleName = "K"
        Me.Addr4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Addr4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Addr4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr4.FormattingEnabled = True
        Me.Addr4.Location = New System.Drawing.Point(11, 333)
        Me.Addr4.MaxLength = 80
        Me.Addr4.Name = "Addr4"
        Me.Addr4.Size = New System.Drawing.Size(246, 24)
        Me.Addr4.Sorted = True
        Me.Addr4.TabIndex = 22
        '
        'Addr3
        '
        Me.Addr3.AccessibleDescription = "S"
        Me.Addr3.AccessibleName = "K"
        Me.Addr3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Addr3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Addr3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr3.FormattingEnabled = True
        Me.Addr3.Location = New System.Drawing.Point(591, 290)
        Me.Addr3.MaxLength = 50
        Me.Addr3.Name = "Addr3"
        Me.Addr3.Size = New System.Drawing.Size(246, 24)
        Me.Addr3.Sorted = True
        Me.Addr3.TabIndex = 21
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(591, 274)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(243, 14)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Area : "
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(302, 274)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(243, 14)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "City : "
        '
        'Fax
        '
        Me.Fax.AccessibleDescription = "S"
        Me.Fax.AccessibleName = "K"
        Me.Fax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Fax.Location = New System.Drawing.Point(11, 247)
        Me.Fax.MaxLength = 15
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(246, 23)
        Me.Fax.TabIndex = 16
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(11, 231)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(243, 14)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Fax Number : "
        '
        'Addr2
        '
        Me.Addr2.AccessibleDescription = "S"
        Me.Addr2.AccessibleName = "K"
        Me.Addr2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Addr2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Addr2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr2.FormattingEnabled = True
        Me.Addr2.Location = New System.Drawing.Point(302, 290)
        Me.Addr2.MaxLength = 50
        Me.Addr2.Name = "Addr2"
        Me.Addr2.Size = New System.Drawing.Size(246, 24)
        Me.Addr2.Sorted = True
        Me.Addr2.TabIndex = 20
        '
        'Addr1
        '
        Me.Addr1.AccessibleDescription = "S"
        Me.Addr1.AccessibleName = "K"
        Me.Addr1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Addr1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Addr1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr1.FormattingEnabled = True
        Me.Addr1.Location = New System.Drawing.Point(11, 290)
        Me.Addr1.MaxLength = 50
        Me.Addr1.Name = "Addr1"
        Me.Addr1.Size = New System.Drawing.Size(246, 24)
        Me.Addr1.Sorted = True
        Me.Addr1.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(11, 274)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(243, 14)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Country : "
        '
        'EMail
        '
        Me.EMail.AccessibleDescription = "S"
        Me.EMail.AccessibleName = "K"
        Me.EMail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EMail.Location = New System.Drawing.Point(302, 247)
        Me.EMail.MaxLength = 80
        Me.EMail.Name = "EMail"
        Me.EMail.Size = New System.Drawing.Size(246, 23)
        Me.EMail.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(302, 231)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(243, 14)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Email : "
        '
        'Phone3
        '
        Me.Phone3.AccessibleDescription = "S"
        Me.Phone3.AccessibleName = "K"
        Me.Phone3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone3.Location = New System.Drawing.Point(591, 204)
        Me.Phone3.MaxLength = 15
        Me.Phone3.Name = "Phone3"
        Me.Phone3.Size = New System.Drawing.Size(246, 23)
        Me.Phone3.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(591, 188)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(243, 14)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Mobile Number : "
        '
        'Phone2
        '
        Me.Phone2.AccessibleDescription = "S"
        Me.Phone2.AccessibleName = "K"
        Me.Phone2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone2.Location = New System.Drawing.Point(302, 204)
        Me.Phone2.MaxLength = 15
        Me.Phone2.Name = "Phone2"
        Me.Phone2.Size = New System.Drawing.Size(246, 23)
        Me.Phone2.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(302, 188)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(243, 14)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Home Phone : "
        '
        'Phone1
        '
        Me.Phone1.AccessibleDescription = "S"
        Me.Phone1.AccessibleName = "K"
        Me.Phone1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone1.Location = New System.Drawing.Point(11, 204)
        Me.Phone1.MaxLength = 15
        Me.Phone1.Name = "Phone1"
        Me.Phone1.Size = New System.Drawing.Size(246, 23)
        Me.Phone1.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(11, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(243, 14)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Work Phone : "
        '
        'Web
        '
        Me.Web.AccessibleDescription = "S"
        Me.Web.AccessibleName = "K"
        Me.Web.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Web.Location = New System.Drawing.Point(591, 247)
        Me.Web.MaxLength = 80
        Me.Web.Name = "Web"
        Me.Web.Size = New System.Drawing.Size(246, 23)
        Me.Web.TabIndex = 18
        '
        'Addr6
        '
        Me.Addr6.AccessibleDescription = "S"
        Me.Addr6.AccessibleName = "K"
        Me.Addr6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr6.Location = New System.Drawing.Point(591, 333)
        Me.Addr6.MaxLength = 120
        Me.Addr6.Name = "Addr6"
        Me.Addr6.Size = New System.Drawing.Size(246, 23)
        Me.Addr6.TabIndex = 24
        '
        'Addr5
        '
        Me.Addr5.AccessibleDescription = "S"
        Me.Addr5.AccessibleName = "K"
        Me.Addr5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr5.Location = New System.Drawing.Point(302, 333)
        Me.Addr5.MaxLength = 30
        Me.Addr5.Name = "Addr5"
        Me.Addr5.Size = New System.Drawing.Size(246, 23)
        Me.Addr5.TabIndex = 23
        '
        'FrmZNE40
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(874, 453)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdNew)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(890, 492)
        Me.MinimumSize = New System.Drawing.Size(890, 492)
        Me.Name = "FrmZNE40"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Telephone Book ..."
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdNew As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents SFindText As TextBox
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Nationality As ComboBox
    Friend WithEvents Birthday As TextBox
    Friend WithEvents DateEnd As TextBox
    Friend WithEvents Palce As TextBox
    Friend WithEvents DateBegin As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents SCode As TextBox
    Friend WithEvents ByName As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Mother As TextBox
    Friend WithEvents Mark As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents UserName As CheckBox
    Friend WithEvents Father As TextBox
    Friend WithEvents Job As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LastName As TextBox
    Friend WithEvents Label31 As Label
    Friend WithEvents FirstName As TextBox
    Friend WithEvents Note As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Addr4 As ComboBox
    Friend WithEvents Addr3 As ComboBox
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Fax As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Addr2 As ComboBox
    Friend WithEvents Addr1 As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents EMail As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Phone3 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Phone2 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Phone1 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Web As TextBox
    Friend WithEvents Addr6 As TextBox
    Friend WithEvents Addr5 As TextBox
End Class
