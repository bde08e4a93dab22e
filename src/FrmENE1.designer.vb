Partial Class FrmENE1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmENE1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.FRased = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.SRased = New System.Windows.Forms.TextBox()
        Me.Rased = New System.Windows.Forms.TextBox()
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.E_Salary = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.E_Text08 = New System.Windows.Forms.TextBox()
        Me.Phone3 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.E_Text09 = New System.Windows.Forms.CheckBox()
        Me.Phone2 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.E_Text10 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Salesman = New System.Windows.Forms.CheckBox()
        Me.Nationality = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SRMoney = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.E_Nationality = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Phone1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.E_PassportNo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.E_IDNumber = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.E_ResidentFileNo = New System.Windows.Forms.TextBox()
        Me.E_LeavingDate = New System.Windows.Forms.DateTimePicker()
        Me.E_ResidentExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.E_JoiningDate = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.E_PassportIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.E_ResidentIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.E_PassportExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.E_IDExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.E_IDIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Addr6 = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.E_Text07 = New System.Windows.Forms.ComboBox()
        Me.E_Text06 = New System.Windows.Forms.ComboBox()
        Me.E_Text05 = New System.Windows.Forms.ComboBox()
        Me.E_Text04 = New System.Windows.Forms.ComboBox()
        Me.E_Text03 = New System.Windows.Forms.ComboBox()
        Me.E_Text02 = New System.Windows.Forms.ComboBox()
        Me.E_Text01 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.E_JobType = New System.Windows.Forms.ComboBox()
        Me.E_NameE = New System.Windows.Forms.TextBox()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdMove = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Addr6)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.E_JobType)
        Me.GroupBox1.Controls.Add(Me.E_NameE)
        Me.GroupBox1.Controls.Add(Me.Note)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(962, 507)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.FRased)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Controls.Add(Me.SRased)
        Me.GroupBox6.Controls.Add(Me.Rased)
        Me.GroupBox6.Controls.Add(Me.Daen)
        Me.GroupBox6.Controls.Add(Me.Maden)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(11, 245)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(511, 78)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " Balances "
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Purple
        Me.Label19.Location = New System.Drawing.Point(228, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 19)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Open Balance"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FRased
        '
        Me.FRased.AccessibleDescription = "R"
        Me.FRased.AccessibleName = "K"
        Me.FRased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FRased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FRased.ForeColor = System.Drawing.Color.Purple
        Me.FRased.Location = New System.Drawing.Point(228, 44)
        Me.FRased.MaxLength = 12
        Me.FRased.Name = "FRased"
        Me.FRased.Size = New System.Drawing.Size(96, 23)
        Me.FRased.TabIndex = 2
        Me.FRased.TabStop = False
        Me.FRased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Purple
        Me.Label23.Location = New System.Drawing.Point(441, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 19)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Type"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Purple
        Me.Label22.Location = New System.Drawing.Point(330, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(102, 19)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Balance"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Purple
        Me.Label20.Location = New System.Drawing.Point(119, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(102, 19)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Credits Total"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Purple
        Me.Label42.Location = New System.Drawing.Point(10, 25)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(103, 19)
        Me.Label42.TabIndex = 5
        Me.Label42.Text = "Debits Total"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SRased
        '
        Me.SRased.AccessibleName = "K"
        Me.SRased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SRased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SRased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SRased.ForeColor = System.Drawing.Color.Purple
        Me.SRased.Location = New System.Drawing.Point(439, 44)
        Me.SRased.MaxLength = 12
        Me.SRased.Name = "SRased"
        Me.SRased.ReadOnly = True
        Me.SRased.Size = New System.Drawing.Size(62, 23)
        Me.SRased.TabIndex = 4
        Me.SRased.TabStop = False
        Me.SRased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Rased
        '
        Me.Rased.AccessibleName = "K"
        Me.Rased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Rased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Rased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Rased.ForeColor = System.Drawing.Color.Purple
        Me.Rased.Location = New System.Drawing.Point(330, 44)
        Me.Rased.MaxLength = 12
        Me.Rased.Name = "Rased"
        Me.Rased.ReadOnly = True
        Me.Rased.Size = New System.Drawing.Size(103, 23)
        Me.Rased.TabIndex = 3
        Me.Rased.TabStop = False
        Me.Rased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Daen
        '
        Me.Daen.AccessibleName = "K"
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(119, 44)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(103, 23)
        Me.Daen.TabIndex = 1
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Maden
        '
        Me.Maden.AccessibleName = "K"
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(10, 44)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(103, 23)
        Me.Maden.TabIndex = 0
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Option2)
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Option1)
        Me.GroupBox4.Controls.Add(Me.Option3)
        Me.GroupBox4.Controls.Add(Me.Option4)
        Me.GroupBox4.Controls.Add(Me.E_Salary)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.E_Text08)
        Me.GroupBox4.Controls.Add(Me.Phone3)
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.GroupBox4.Controls.Add(Me.E_Text09)
        Me.GroupBox4.Controls.Add(Me.Phone2)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(11, 132)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(511, 111)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        '
        'Option2
        '
        Me.Option2.AccessibleName = "K"
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(153, 21)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(55, 17)
        Me.Option2.TabIndex = 1
        Me.Option2.Text = "Daily"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Navy
        Me.Label43.Location = New System.Drawing.Point(6, 80)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 13)
        Me.Label43.TabIndex = 57
        Me.Label43.Tag = ""
        Me.Label43.Text = "Extra : "
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Wages By : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option1
        '
        Me.Option1.AccessibleName = "K"
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(92, 21)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(55, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "Hour"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.AccessibleName = "K"
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(214, 21)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(55, 17)
        Me.Option3.TabIndex = 2
        Me.Option3.Text = "Week"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option4
        '
        Me.Option4.AccessibleName = "K"
        Me.Option4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.Location = New System.Drawing.Point(275, 21)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(55, 17)
        Me.Option4.TabIndex = 3
        Me.Option4.Text = "Month"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'E_Salary
        '
        Me.E_Salary.AccessibleDescription = "R"
        Me.E_Salary.AccessibleName = "K"
        Me.E_Salary.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Salary.Location = New System.Drawing.Point(88, 47)
        Me.E_Salary.MaxLength = 12
        Me.E_Salary.Name = "E_Salary"
        Me.E_Salary.Size = New System.Drawing.Size(110, 23)
        Me.E_Salary.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(6, 51)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 13)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Salary : "
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'E_Text08
        '
        Me.E_Text08.AccessibleDescription = "R"
        Me.E_Text08.AccessibleName = "K"
        Me.E_Text08.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text08.Location = New System.Drawing.Point(88, 76)
        Me.E_Text08.MaxLength = 12
        Me.E_Text08.Name = "E_Text08"
        Me.E_Text08.Size = New System.Drawing.Size(110, 23)
        Me.E_Text08.TabIndex = 6
        '
        'Phone3
        '
        Me.Phone3.AccessibleDescription = "R"
        Me.Phone3.AccessibleName = "K"
        Me.Phone3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone3.Location = New System.Drawing.Point(401, 76)
        Me.Phone3.MaxLength = 10
        Me.Phone3.Name = "Phone3"
        Me.Phone3.Size = New System.Drawing.Size(100, 23)
        Me.Phone3.TabIndex = 8
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(294, 80)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(105, 13)
        Me.Label35.TabIndex = 55
        Me.Label35.Text = "Vacation Extra : "
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'E_Text09
        '
        Me.E_Text09.AccessibleName = "K"
        Me.E_Text09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.E_Text09.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.E_Text09.Location = New System.Drawing.Point(348, 21)
        Me.E_Text09.Name = "E_Text09"
        Me.E_Text09.Size = New System.Drawing.Size(149, 17)
        Me.E_Text09.TabIndex = 4
        Me.E_Text09.Text = "Extra × Hours Working"
        Me.E_Text09.UseVisualStyleBackColor = True
        '
        'Phone2
        '
        Me.Phone2.AccessibleDescription = "R"
        Me.Phone2.AccessibleName = "K"
        Me.Phone2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone2.Location = New System.Drawing.Point(401, 47)
        Me.Phone2.MaxLength = 10
        Me.Phone2.Name = "Phone2"
        Me.Phone2.Size = New System.Drawing.Size(100, 23)
        Me.Phone2.TabIndex = 7
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(294, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(105, 13)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Daily Hours : "
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.E_Text10)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Fax)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.Option6)
        Me.GroupBox5.Controls.Add(Me.Option5)
        Me.GroupBox5.Controls.Add(Me.Salesman)
        Me.GroupBox5.Controls.Add(Me.Nationality)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(11, 325)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(941, 55)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(277, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(105, 13)
        Me.Label15.TabIndex = 71
        Me.Label15.Text = "Commission Type : "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'E_Text10
        '
        Me.E_Text10.AccessibleDescription = "S"
        Me.E_Text10.AccessibleName = "K"
        Me.E_Text10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text10.FormattingEnabled = True
        Me.E_Text10.Location = New System.Drawing.Point(785, 18)
        Me.E_Text10.MaxLength = 20
        Me.E_Text10.Name = "E_Text10"
        Me.E_Text10.Size = New System.Drawing.Size(144, 24)
        Me.E_Text10.Sorted = True
        Me.E_Text10.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(712, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 70
        Me.Label6.Text = "Warehouse : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(687, 22)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(18, 13)
        Me.Label40.TabIndex = 57
        Me.Label40.Text = "%"
        '
        'Fax
        '
        Me.Fax.AccessibleDescription = "R"
        Me.Fax.AccessibleName = "K"
        Me.Fax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Fax.Location = New System.Drawing.Point(611, 18)
        Me.Fax.MaxLength = 12
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(73, 23)
        Me.Fax.TabIndex = 4
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(503, 22)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(106, 13)
        Me.Label41.TabIndex = 56
        Me.Label41.Text = "Commission Rate : "
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option6
        '
        Me.Option6.AccessibleName = "K"
        Me.Option6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option6.Location = New System.Drawing.Point(451, 21)
        Me.Option6.Name = "Option6"
        Me.Option6.Size = New System.Drawing.Size(58, 17)
        Me.Option6.TabIndex = 3
        Me.Option6.Text = "Paid"
        Me.Option6.UseVisualStyleBackColor = True
        '
        'Option5
        '
        Me.Option5.AccessibleName = "K"
        Me.Option5.Checked = True
        Me.Option5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option5.Location = New System.Drawing.Point(387, 21)
        Me.Option5.Name = "Option5"
        Me.Option5.Size = New System.Drawing.Size(58, 17)
        Me.Option5.TabIndex = 2
        Me.Option5.TabStop = True
        Me.Option5.Text = "Sales"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'Salesman
        '
        Me.Salesman.AccessibleName = "K"
        Me.Salesman.Checked = True
        Me.Salesman.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Salesman.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Salesman.ForeColor = System.Drawing.Color.Purple
        Me.Salesman.Location = New System.Drawing.Point(13, 22)
        Me.Salesman.Name = "Salesman"
        Me.Salesman.Size = New System.Drawing.Size(79, 17)
        Me.Salesman.TabIndex = 0
        Me.Salesman.Text = "Salesman"
        Me.Salesman.UseVisualStyleBackColor = True
        '
        'Nationality
        '
        Me.Nationality.AccessibleDescription = "R"
        Me.Nationality.AccessibleName = "K"
        Me.Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Nationality.Location = New System.Drawing.Point(178, 18)
        Me.Nationality.MaxLength = 12
        Me.Nationality.Name = "Nationality"
        Me.Nationality.Size = New System.Drawing.Size(97, 23)
        Me.Nationality.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(94, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 13)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Target Value : "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SRMoney)
        Me.GroupBox3.Controls.Add(Me.RMoney)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.E_Nationality)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Phone1)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.E_PassportNo)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.E_IDNumber)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.E_ResidentFileNo)
        Me.GroupBox3.Controls.Add(Me.E_LeavingDate)
        Me.GroupBox3.Controls.Add(Me.E_ResidentExpiryDate)
        Me.GroupBox3.Controls.Add(Me.E_JoiningDate)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.SP)
        Me.GroupBox3.Controls.Add(Me.E_PassportIssueDate)
        Me.GroupBox3.Controls.Add(Me.E_ResidentIssueDate)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.E_PassportExpiryDate)
        Me.GroupBox3.Controls.Add(Me.E_IDExpiryDate)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.E_IDIssueDate)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(531, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(420, 283)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        '
        'SRMoney
        '
        Me.SRMoney.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SRMoney.ForeColor = System.Drawing.Color.Purple
        Me.SRMoney.Location = New System.Drawing.Point(191, 252)
        Me.SRMoney.Name = "SRMoney"
        Me.SRMoney.Size = New System.Drawing.Size(222, 16)
        Me.SRMoney.TabIndex = 72
        Me.SRMoney.Text = "Account Name"
        '
        'RMoney
        '
        Me.RMoney.AccessibleDescription = "N"
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.Location = New System.Drawing.Point(78, 248)
        Me.RMoney.MaxLength = 9
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(107, 23)
        Me.RMoney.TabIndex = 14
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.Navy
        Me.Label44.Location = New System.Drawing.Point(6, 252)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(70, 13)
        Me.Label44.TabIndex = 71
        Me.Label44.Text = "AC Code : "
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'E_Nationality
        '
        Me.E_Nationality.AccessibleDescription = "S"
        Me.E_Nationality.AccessibleName = "K"
        Me.E_Nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Nationality.FormattingEnabled = True
        Me.E_Nationality.Location = New System.Drawing.Point(11, 35)
        Me.E_Nationality.MaxLength = 50
        Me.E_Nationality.Name = "E_Nationality"
        Me.E_Nationality.Size = New System.Drawing.Size(195, 24)
        Me.E_Nationality.Sorted = True
        Me.E_Nationality.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(13, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Tag = "20"
        Me.Label3.Text = "Nationality : "
        '
        'Phone1
        '
        Me.Phone1.AccessibleDescription = "S"
        Me.Phone1.AccessibleName = "K"
        Me.Phone1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone1.Location = New System.Drawing.Point(214, 35)
        Me.Phone1.MaxLength = 15
        Me.Phone1.Name = "Phone1"
        Me.Phone1.Size = New System.Drawing.Size(195, 23)
        Me.Phone1.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(217, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(190, 14)
        Me.Label7.TabIndex = 13
        Me.Label7.Tag = "21"
        Me.Label7.Text = "Mobile No : "
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(13, 110)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(175, 14)
        Me.Label16.TabIndex = 21
        Me.Label16.Tag = "25"
        Me.Label16.Text = "Passport No : "
        '
        'E_PassportNo
        '
        Me.E_PassportNo.AccessibleDescription = "S"
        Me.E_PassportNo.AccessibleName = "K"
        Me.E_PassportNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_PassportNo.Location = New System.Drawing.Point(11, 127)
        Me.E_PassportNo.MaxLength = 25
        Me.E_PassportNo.Name = "E_PassportNo"
        Me.E_PassportNo.Size = New System.Drawing.Size(174, 23)
        Me.E_PassportNo.TabIndex = 5
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(13, 156)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(175, 14)
        Me.Label17.TabIndex = 22
        Me.Label17.Tag = "28"
        Me.Label17.Text = "ID Number : "
        '
        'E_IDNumber
        '
        Me.E_IDNumber.AccessibleDescription = "S"
        Me.E_IDNumber.AccessibleName = "K"
        Me.E_IDNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_IDNumber.Location = New System.Drawing.Point(11, 173)
        Me.E_IDNumber.MaxLength = 25
        Me.E_IDNumber.Name = "E_IDNumber"
        Me.E_IDNumber.Size = New System.Drawing.Size(174, 23)
        Me.E_IDNumber.TabIndex = 8
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(13, 202)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(175, 14)
        Me.Label27.TabIndex = 28
        Me.Label27.Tag = "31"
        Me.Label27.Text = "Resident File No : "
        '
        'E_ResidentFileNo
        '
        Me.E_ResidentFileNo.AccessibleDescription = "S"
        Me.E_ResidentFileNo.AccessibleName = "K"
        Me.E_ResidentFileNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_ResidentFileNo.Location = New System.Drawing.Point(11, 219)
        Me.E_ResidentFileNo.MaxLength = 25
        Me.E_ResidentFileNo.Name = "E_ResidentFileNo"
        Me.E_ResidentFileNo.Size = New System.Drawing.Size(174, 23)
        Me.E_ResidentFileNo.TabIndex = 11
        '
        'E_LeavingDate
        '
        Me.E_LeavingDate.AccessibleName = "K"
        Me.E_LeavingDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_LeavingDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_LeavingDate.Enabled = False
        Me.E_LeavingDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_LeavingDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_LeavingDate.Location = New System.Drawing.Point(191, 81)
        Me.E_LeavingDate.Name = "E_LeavingDate"
        Me.E_LeavingDate.Size = New System.Drawing.Size(106, 23)
        Me.E_LeavingDate.TabIndex = 3
        '
        'E_ResidentExpiryDate
        '
        Me.E_ResidentExpiryDate.AccessibleName = "K"
        Me.E_ResidentExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_ResidentExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_ResidentExpiryDate.Location = New System.Drawing.Point(303, 219)
        Me.E_ResidentExpiryDate.Name = "E_ResidentExpiryDate"
        Me.E_ResidentExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_ResidentExpiryDate.TabIndex = 13
        '
        'E_JoiningDate
        '
        Me.E_JoiningDate.AccessibleName = "K"
        Me.E_JoiningDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_JoiningDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_JoiningDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_JoiningDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_JoiningDate.Location = New System.Drawing.Point(11, 81)
        Me.E_JoiningDate.Name = "E_JoiningDate"
        Me.E_JoiningDate.Size = New System.Drawing.Size(106, 23)
        Me.E_JoiningDate.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(193, 110)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 14)
        Me.Label10.TabIndex = 42
        Me.Label10.Tag = "26"
        Me.Label10.Text = "Issue Date : "
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(305, 202)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(106, 14)
        Me.Label25.TabIndex = 52
        Me.Label25.Tag = "33"
        Me.Label25.Text = "Expiry Date : "
        '
        'SP
        '
        Me.SP.AccessibleName = "K"
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SP.Location = New System.Drawing.Point(303, 83)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(106, 17)
        Me.SP.TabIndex = 4
        Me.SP.Text = "Leaving"
        Me.SP.UseVisualStyleBackColor = True
        '
        'E_PassportIssueDate
        '
        Me.E_PassportIssueDate.AccessibleName = "K"
        Me.E_PassportIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_PassportIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_PassportIssueDate.Location = New System.Drawing.Point(191, 127)
        Me.E_PassportIssueDate.Name = "E_PassportIssueDate"
        Me.E_PassportIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_PassportIssueDate.TabIndex = 6
        '
        'E_ResidentIssueDate
        '
        Me.E_ResidentIssueDate.AccessibleName = "K"
        Me.E_ResidentIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_ResidentIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_ResidentIssueDate.Location = New System.Drawing.Point(191, 219)
        Me.E_ResidentIssueDate.Name = "E_ResidentIssueDate"
        Me.E_ResidentIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_ResidentIssueDate.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(305, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(106, 14)
        Me.Label11.TabIndex = 44
        Me.Label11.Tag = "27"
        Me.Label11.Text = "Expiry Date : "
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(193, 202)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(106, 14)
        Me.Label21.TabIndex = 50
        Me.Label21.Tag = "32"
        Me.Label21.Text = "Issue Date : "
        '
        'E_PassportExpiryDate
        '
        Me.E_PassportExpiryDate.AccessibleName = "K"
        Me.E_PassportExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_PassportExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_PassportExpiryDate.Location = New System.Drawing.Point(303, 127)
        Me.E_PassportExpiryDate.Name = "E_PassportExpiryDate"
        Me.E_PassportExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_PassportExpiryDate.TabIndex = 7
        '
        'E_IDExpiryDate
        '
        Me.E_IDExpiryDate.AccessibleName = "K"
        Me.E_IDExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_IDExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_IDExpiryDate.Location = New System.Drawing.Point(303, 173)
        Me.E_IDExpiryDate.Name = "E_IDExpiryDate"
        Me.E_IDExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_IDExpiryDate.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(193, 156)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 14)
        Me.Label12.TabIndex = 46
        Me.Label12.Tag = "29"
        Me.Label12.Text = "Issue Date : "
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(305, 156)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(106, 14)
        Me.Label18.TabIndex = 48
        Me.Label18.Tag = "30"
        Me.Label18.Text = "Expiry Date : "
        '
        'E_IDIssueDate
        '
        Me.E_IDIssueDate.AccessibleName = "K"
        Me.E_IDIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_IDIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_IDIssueDate.Location = New System.Drawing.Point(191, 173)
        Me.E_IDIssueDate.Name = "E_IDIssueDate"
        Me.E_IDIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_IDIssueDate.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(13, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 14)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Joining Date : "
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(193, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 14)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Leaving Date : "
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(9, 80)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(100, 13)
        Me.Label39.TabIndex = 69
        Me.Label39.Tag = "5"
        Me.Label39.Text = "Second Name : "
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Addr6
        '
        Me.Addr6.AccessibleDescription = "S"
        Me.Addr6.AccessibleName = "K"
        Me.Addr6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Addr6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr6.FormattingEnabled = True
        Me.Addr6.Location = New System.Drawing.Point(378, 18)
        Me.Addr6.MaxLength = 20
        Me.Addr6.Name = "Addr6"
        Me.Addr6.Size = New System.Drawing.Size(144, 24)
        Me.Addr6.Sorted = True
        Me.Addr6.TabIndex = 4
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(286, 22)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(90, 13)
        Me.Label38.TabIndex = 68
        Me.Label38.Text = "Department : "
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(674, 15)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 57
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
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.E_Text07)
        Me.GroupBox2.Controls.Add(Me.E_Text06)
        Me.GroupBox2.Controls.Add(Me.E_Text05)
        Me.GroupBox2.Controls.Add(Me.E_Text04)
        Me.GroupBox2.Controls.Add(Me.E_Text03)
        Me.GroupBox2.Controls.Add(Me.E_Text02)
        Me.GroupBox2.Controls.Add(Me.E_Text01)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 382)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(941, 78)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Daily Working In Week With Shifts "
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Green
        Me.Label37.Location = New System.Drawing.Point(821, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(105, 19)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "Friday"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Green
        Me.Label36.Location = New System.Drawing.Point(704, 21)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(105, 19)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "Thursday"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'E_Text07
        '
        Me.E_Text07.AccessibleDescription = "S"
        Me.E_Text07.AccessibleName = "K"
        Me.E_Text07.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text07.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text07.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text07.FormattingEnabled = True
        Me.E_Text07.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text07.Location = New System.Drawing.Point(819, 40)
        Me.E_Text07.Name = "E_Text07"
        Me.E_Text07.Size = New System.Drawing.Size(110, 24)
        Me.E_Text07.Sorted = True
        Me.E_Text07.TabIndex = 6
        '
        'E_Text06
        '
        Me.E_Text06.AccessibleDescription = "S"
        Me.E_Text06.AccessibleName = "K"
        Me.E_Text06.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text06.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text06.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text06.FormattingEnabled = True
        Me.E_Text06.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text06.Location = New System.Drawing.Point(701, 40)
        Me.E_Text06.Name = "E_Text06"
        Me.E_Text06.Size = New System.Drawing.Size(110, 24)
        Me.E_Text06.Sorted = True
        Me.E_Text06.TabIndex = 5
        '
        'E_Text05
        '
        Me.E_Text05.AccessibleDescription = "S"
        Me.E_Text05.AccessibleName = "K"
        Me.E_Text05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text05.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text05.FormattingEnabled = True
        Me.E_Text05.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text05.Location = New System.Drawing.Point(583, 40)
        Me.E_Text05.Name = "E_Text05"
        Me.E_Text05.Size = New System.Drawing.Size(110, 24)
        Me.E_Text05.Sorted = True
        Me.E_Text05.TabIndex = 4
        '
        'E_Text04
        '
        Me.E_Text04.AccessibleDescription = "S"
        Me.E_Text04.AccessibleName = "K"
        Me.E_Text04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text04.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text04.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text04.FormattingEnabled = True
        Me.E_Text04.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text04.Location = New System.Drawing.Point(465, 40)
        Me.E_Text04.Name = "E_Text04"
        Me.E_Text04.Size = New System.Drawing.Size(110, 24)
        Me.E_Text04.Sorted = True
        Me.E_Text04.TabIndex = 3
        '
        'E_Text03
        '
        Me.E_Text03.AccessibleDescription = "S"
        Me.E_Text03.AccessibleName = "K"
        Me.E_Text03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text03.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text03.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text03.FormattingEnabled = True
        Me.E_Text03.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text03.Location = New System.Drawing.Point(347, 40)
        Me.E_Text03.Name = "E_Text03"
        Me.E_Text03.Size = New System.Drawing.Size(110, 24)
        Me.E_Text03.Sorted = True
        Me.E_Text03.TabIndex = 2
        '
        'E_Text02
        '
        Me.E_Text02.AccessibleDescription = "S"
        Me.E_Text02.AccessibleName = "K"
        Me.E_Text02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text02.FormattingEnabled = True
        Me.E_Text02.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text02.Location = New System.Drawing.Point(229, 40)
        Me.E_Text02.Name = "E_Text02"
        Me.E_Text02.Size = New System.Drawing.Size(110, 24)
        Me.E_Text02.Sorted = True
        Me.E_Text02.TabIndex = 1
        '
        'E_Text01
        '
        Me.E_Text01.AccessibleDescription = "S"
        Me.E_Text01.AccessibleName = "K"
        Me.E_Text01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text01.FormattingEnabled = True
        Me.E_Text01.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text01.Location = New System.Drawing.Point(111, 40)
        Me.E_Text01.Name = "E_Text01"
        Me.E_Text01.Size = New System.Drawing.Size(110, 24)
        Me.E_Text01.Sorted = True
        Me.E_Text01.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Green
        Me.Label29.Location = New System.Drawing.Point(350, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(106, 19)
        Me.Label29.TabIndex = 30
        Me.Label29.Text = "Monday"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Purple
        Me.Label30.Location = New System.Drawing.Point(6, 42)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 16)
        Me.Label30.TabIndex = 28
        Me.Label30.Text = "Select Shift : "
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Green
        Me.Label31.Location = New System.Drawing.Point(586, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(105, 19)
        Me.Label31.TabIndex = 9
        Me.Label31.Text = "Wednesday"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Green
        Me.Label32.Location = New System.Drawing.Point(467, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(106, 19)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Tuesday"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Green
        Me.Label33.Location = New System.Drawing.Point(231, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(106, 19)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "Sunday"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Green
        Me.Label34.Location = New System.Drawing.Point(114, 21)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 19)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Saturday"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'E_JobType
        '
        Me.E_JobType.AccessibleDescription = "S"
        Me.E_JobType.AccessibleName = "K"
        Me.E_JobType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_JobType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_JobType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_JobType.FormattingEnabled = True
        Me.E_JobType.Location = New System.Drawing.Point(111, 105)
        Me.E_JobType.MaxLength = 50
        Me.E_JobType.Name = "E_JobType"
        Me.E_JobType.Size = New System.Drawing.Size(144, 24)
        Me.E_JobType.Sorted = True
        Me.E_JobType.TabIndex = 3
        '
        'E_NameE
        '
        Me.E_NameE.AccessibleDescription = "S"
        Me.E_NameE.AccessibleName = "K"
        Me.E_NameE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_NameE.Location = New System.Drawing.Point(111, 76)
        Me.E_NameE.MaxLength = 200
        Me.E_NameE.Name = "E_NameE"
        Me.E_NameE.Size = New System.Drawing.Size(411, 23)
        Me.E_NameE.TabIndex = 2
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(64, 470)
        Me.Note.MaxLength = 120
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(888, 23)
        Me.Note.TabIndex = 11
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(9, 474)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Tag = "50"
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(378, 105)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(144, 24)
        Me.SMoney.TabIndex = 5
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(286, 109)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Currency Type : "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.AccessibleName = "K"
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(111, 47)
        Me.SName.MaxLength = 200
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(411, 23)
        Me.SName.TabIndex = 1
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(111, 18)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(129, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(9, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Employee Name : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(9, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Tag = "6"
        Me.Label4.Text = "Job Type : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Employee Code : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(9, 522)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 4
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdMove
        '
        Me.CmdMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMove.Image = CType(resources.GetObject("CmdMove.Image"), System.Drawing.Image)
        Me.CmdMove.Location = New System.Drawing.Point(618, 522)
        Me.CmdMove.Name = "CmdMove"
        Me.CmdMove.Size = New System.Drawing.Size(115, 28)
        Me.CmdMove.TabIndex = 3
        Me.CmdMove.Text = "Individual"
        Me.CmdMove.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMove.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(739, 522)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(115, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(860, 522)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CMnu
        '
        Me.CMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditLabel})
        Me.CMnu.Name = "ContextMenuStrip1"
        Me.CMnu.Size = New System.Drawing.Size(179, 26)
        '
        'EditLabel
        '
        Me.EditLabel.Name = "EditLabel"
        Me.EditLabel.Size = New System.Drawing.Size(178, 22)
        Me.EditLabel.Text = "Change Field Name"
        '
        'FrmENE1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Controls.Add(Me.CmdMove)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 601)
        Me.MinimumSize = New System.Drawing.Size(1000, 601)
        Me.Name = "FrmENE1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Employee Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.CMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
