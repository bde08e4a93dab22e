<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmZNE60
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZNE60))
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SText05 = New System.Windows.Forms.Label()
        Me.SText04 = New System.Windows.Forms.Label()
        Me.Text05 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Text04 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Notes = New System.Windows.Forms.TextBox()
        Me.Text03 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PassportExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.Text02 = New System.Windows.Forms.TextBox()
        Me.PassportNo = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Text01 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ResidentExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.Salary = New System.Windows.Forms.TextBox()
        Me.JoiningDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PassportIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.JobType = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.NameE = New System.Windows.Forms.TextBox()
        Me.NameA = New System.Windows.Forms.TextBox()
        Me.ResidentIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Nationality = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.IDNumber = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 340)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 8
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(426, 340)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(115, 28)
        Me.CmdSave.TabIndex = 7
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(547, 340)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 6
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.IDNumber)
        Me.GroupBox1.Controls.Add(Me.SText05)
        Me.GroupBox1.Controls.Add(Me.SText04)
        Me.GroupBox1.Controls.Add(Me.Text05)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Text04)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Notes)
        Me.GroupBox1.Controls.Add(Me.Text03)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.PassportExpiryDate)
        Me.GroupBox1.Controls.Add(Me.Text02)
        Me.GroupBox1.Controls.Add(Me.PassportNo)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Text01)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.ResidentExpiryDate)
        Me.GroupBox1.Controls.Add(Me.Salary)
        Me.GroupBox1.Controls.Add(Me.JoiningDate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.PassportIssueDate)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.JobType)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.NameE)
        Me.GroupBox1.Controls.Add(Me.NameA)
        Me.GroupBox1.Controls.Add(Me.ResidentIssueDate)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Nationality)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(648, 327)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'SText05
        '
        Me.SText05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SText05.ForeColor = System.Drawing.Color.Purple
        Me.SText05.Location = New System.Drawing.Point(442, 251)
        Me.SText05.Name = "SText05"
        Me.SText05.Size = New System.Drawing.Size(197, 13)
        Me.SText05.TabIndex = 127
        Me.SText05.Text = "Depreciation AC"
        '
        'SText04
        '
        Me.SText04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SText04.ForeColor = System.Drawing.Color.Purple
        Me.SText04.Location = New System.Drawing.Point(123, 251)
        Me.SText04.Name = "SText04"
        Me.SText04.Size = New System.Drawing.Size(197, 13)
        Me.SText04.TabIndex = 126
        Me.SText04.Text = "Fixed Assets AC"
        '
        'Text05
        '
        Me.Text05.AccessibleDescription = "N"
        Me.Text05.AccessibleName = ""
        Me.Text05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text05.Location = New System.Drawing.Point(330, 247)
        Me.Text05.MaxLength = 9
        Me.Text05.Name = "Text05"
        Me.Text05.Size = New System.Drawing.Size(106, 23)
        Me.Text05.TabIndex = 16
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(330, 231)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(243, 13)
        Me.Label16.TabIndex = 125
        Me.Label16.Text = "Depreciation AC : "
        '
        'Text04
        '
        Me.Text04.AccessibleDescription = "N"
        Me.Text04.AccessibleName = ""
        Me.Text04.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text04.Location = New System.Drawing.Point(11, 247)
        Me.Text04.MaxLength = 9
        Me.Text04.Name = "Text04"
        Me.Text04.Size = New System.Drawing.Size(106, 23)
        Me.Text04.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(11, 231)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(243, 13)
        Me.Label10.TabIndex = 124
        Me.Label10.Text = "Fixed Assets AC : "
        '
        'Notes
        '
        Me.Notes.AccessibleDescription = "S"
        Me.Notes.AccessibleName = "K"
        Me.Notes.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Notes.Location = New System.Drawing.Point(11, 290)
        Me.Notes.MaxLength = 255
        Me.Notes.Name = "Notes"
        Me.Notes.Size = New System.Drawing.Size(425, 23)
        Me.Notes.TabIndex = 17
        '
        'Text03
        '
        Me.Text03.AccessibleDescription = "N"
        Me.Text03.AccessibleName = "K"
        Me.Text03.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text03.Location = New System.Drawing.Point(507, 204)
        Me.Text03.MaxLength = 12
        Me.Text03.Name = "Text03"
        Me.Text03.Size = New System.Drawing.Size(129, 23)
        Me.Text03.TabIndex = 14
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(11, 274)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(625, 13)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Notes : "
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(507, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Department : "
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(507, 188)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(126, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Residual Value : "
        '
        'PassportExpiryDate
        '
        Me.PassportExpiryDate.AccessibleName = "K"
        Me.PassportExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PassportExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.PassportExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PassportExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PassportExpiryDate.Location = New System.Drawing.Point(330, 118)
        Me.PassportExpiryDate.Name = "PassportExpiryDate"
        Me.PassportExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.PassportExpiryDate.TabIndex = 7
        '
        'Text02
        '
        Me.Text02.AccessibleDescription = "N"
        Me.Text02.AccessibleName = "K"
        Me.Text02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text02.Location = New System.Drawing.Point(507, 161)
        Me.Text02.MaxLength = 12
        Me.Text02.Name = "Text02"
        Me.Text02.Size = New System.Drawing.Size(129, 23)
        Me.Text02.TabIndex = 13
        '
        'PassportNo
        '
        Me.PassportNo.AccessibleDescription = "S"
        Me.PassportNo.AccessibleName = "K"
        Me.PassportNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.PassportNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.PassportNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PassportNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PassportNo.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PassportNo.FormattingEnabled = True
        Me.PassportNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PassportNo.Location = New System.Drawing.Point(507, 32)
        Me.PassportNo.MaxLength = 50
        Me.PassportNo.Name = "PassportNo"
        Me.PassportNo.Size = New System.Drawing.Size(129, 24)
        Me.PassportNo.Sorted = True
        Me.PassportNo.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(507, 145)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(126, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Depreciation Value : "
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(330, 102)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Registry Expiry : "
        '
        'Text01
        '
        Me.Text01.AccessibleDescription = "N"
        Me.Text01.AccessibleName = "K"
        Me.Text01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text01.Location = New System.Drawing.Point(507, 118)
        Me.Text01.MaxLength = 10
        Me.Text01.Name = "Text01"
        Me.Text01.Size = New System.Drawing.Size(129, 23)
        Me.Text01.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(330, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(103, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Manufactory Date : "
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(507, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Depreciation Rate : "
        '
        'ResidentExpiryDate
        '
        Me.ResidentExpiryDate.AccessibleName = "K"
        Me.ResidentExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ResidentExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.ResidentExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ResidentExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ResidentExpiryDate.Location = New System.Drawing.Point(330, 204)
        Me.ResidentExpiryDate.Name = "ResidentExpiryDate"
        Me.ResidentExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.ResidentExpiryDate.TabIndex = 9
        '
        'Salary
        '
        Me.Salary.AccessibleDescription = "N"
        Me.Salary.AccessibleName = "K"
        Me.Salary.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Salary.Location = New System.Drawing.Point(507, 75)
        Me.Salary.MaxLength = 12
        Me.Salary.Name = "Salary"
        Me.Salary.Size = New System.Drawing.Size(129, 23)
        Me.Salary.TabIndex = 11
        '
        'JoiningDate
        '
        Me.JoiningDate.AccessibleName = "K"
        Me.JoiningDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.JoiningDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.JoiningDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.JoiningDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.JoiningDate.Location = New System.Drawing.Point(330, 32)
        Me.JoiningDate.Name = "JoiningDate"
        Me.JoiningDate.Size = New System.Drawing.Size(106, 23)
        Me.JoiningDate.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(507, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Purchase Value : "
        '
        'PassportIssueDate
        '
        Me.PassportIssueDate.AccessibleName = "K"
        Me.PassportIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PassportIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.PassportIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PassportIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PassportIssueDate.Location = New System.Drawing.Point(330, 75)
        Me.PassportIssueDate.Name = "PassportIssueDate"
        Me.PassportIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.PassportIssueDate.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(11, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(243, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Vel Type : "
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(330, 59)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(103, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Registry Date : "
        '
        'JobType
        '
        Me.JobType.AccessibleDescription = "S"
        Me.JobType.AccessibleName = "K"
        Me.JobType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.JobType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.JobType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.JobType.FormattingEnabled = True
        Me.JobType.Location = New System.Drawing.Point(11, 161)
        Me.JobType.MaxLength = 50
        Me.JobType.Name = "JobType"
        Me.JobType.Size = New System.Drawing.Size(246, 24)
        Me.JobType.Sorted = True
        Me.JobType.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(330, 188)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 13)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Insurance Expiry : "
        '
        'NameE
        '
        Me.NameE.AccessibleDescription = "S"
        Me.NameE.AccessibleName = "K"
        Me.NameE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameE.Location = New System.Drawing.Point(11, 118)
        Me.NameE.MaxLength = 200
        Me.NameE.Name = "NameE"
        Me.NameE.Size = New System.Drawing.Size(246, 23)
        Me.NameE.TabIndex = 2
        '
        'NameA
        '
        Me.NameA.AccessibleDescription = "S"
        Me.NameA.AccessibleName = "K"
        Me.NameA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameA.Location = New System.Drawing.Point(11, 75)
        Me.NameA.MaxLength = 200
        Me.NameA.Name = "NameA"
        Me.NameA.Size = New System.Drawing.Size(246, 23)
        Me.NameA.TabIndex = 1
        '
        'ResidentIssueDate
        '
        Me.ResidentIssueDate.AccessibleName = "K"
        Me.ResidentIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ResidentIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.ResidentIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ResidentIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ResidentIssueDate.Location = New System.Drawing.Point(330, 161)
        Me.ResidentIssueDate.Name = "ResidentIssueDate"
        Me.ResidentIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.ResidentIssueDate.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(330, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Insurance Date : "
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(11, 32)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(246, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(11, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(243, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Chasee No : "
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(11, 188)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(243, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Insurance Company : "
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(11, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(243, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Engine No : "
        '
        'Nationality
        '
        Me.Nationality.AccessibleDescription = "S"
        Me.Nationality.AccessibleName = "K"
        Me.Nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Nationality.FormattingEnabled = True
        Me.Nationality.Location = New System.Drawing.Point(11, 204)
        Me.Nationality.MaxLength = 50
        Me.Nationality.Name = "Nationality"
        Me.Nationality.Size = New System.Drawing.Size(246, 24)
        Me.Nationality.Sorted = True
        Me.Nationality.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(11, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(243, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Vel Code : "
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(135, 341)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 102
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
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(507, 274)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(126, 13)
        Me.Label18.TabIndex = 137
        Me.Label18.Text = "Currency Type : "
        '
        'IDNumber
        '
        Me.IDNumber.AccessibleDescription = "S"
        Me.IDNumber.AccessibleName = ""
        Me.IDNumber.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.IDNumber.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.IDNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IDNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.IDNumber.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.IDNumber.FormattingEnabled = True
        Me.IDNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IDNumber.Location = New System.Drawing.Point(507, 290)
        Me.IDNumber.MaxLength = 50
        Me.IDNumber.Name = "IDNumber"
        Me.IDNumber.Size = New System.Drawing.Size(129, 24)
        Me.IDNumber.TabIndex = 18
        '
        'FrmZNE60
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(672, 379)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdNew)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(688, 418)
        Me.MinimumSize = New System.Drawing.Size(688, 418)
        Me.Name = "FrmZNE60"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Machine Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdNew As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Notes As TextBox
    Friend WithEvents Text03 As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents PassportExpiryDate As DateTimePicker
    Friend WithEvents Text02 As TextBox
    Friend WithEvents PassportNo As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Text01 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents ResidentExpiryDate As DateTimePicker
    Friend WithEvents Salary As TextBox
    Friend WithEvents JoiningDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents PassportIssueDate As DateTimePicker
    Friend WithEvents Label6 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents JobType As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents NameE As TextBox
    Friend WithEvents NameA As TextBox
    Friend WithEvents ResidentIssueDate As DateTimePicker
    Friend WithEvents Label15 As Label
    Friend WithEvents SCode As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Nationality As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents SFindText As TextBox
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents SText05 As Label
    Friend WithEvents SText04 As Label
    Friend WithEvents Text05 As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Text04 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents IDNumber As ComboBox
End Class
