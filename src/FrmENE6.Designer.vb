<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmENE6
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmENE6))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.NoInv = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Month_Week = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SYear = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Name3 = New System.Windows.Forms.Label()
        Me.Code3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Customer = New System.Windows.Forms.Label()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Name2 = New System.Windows.Forms.Label()
        Me.Code2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SPaid = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Send)
        Me.GroupBox1.Controls.Add(Me.Audit)
        Me.GroupBox1.Controls.Add(Me.NoInv)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.SDate)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.SolM)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Month_Week)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.SYear)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(810, 84)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Send
        '
        Me.Send.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Send.ForeColor = System.Drawing.Color.Purple
        Me.Send.Location = New System.Drawing.Point(690, 51)
        Me.Send.Name = "Send"
        Me.Send.Size = New System.Drawing.Size(116, 17)
        Me.Send.TabIndex = 7
        Me.Send.TabStop = False
        Me.Send.Text = "Confirm Account"
        Me.Send.UseVisualStyleBackColor = True
        '
        'Audit
        '
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(690, 22)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(111, 17)
        Me.Audit.TabIndex = 6
        Me.Audit.TabStop = False
        Me.Audit.Text = "Audited Card"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'NoInv
        '
        Me.NoInv.AccessibleDescription = "S"
        Me.NoInv.AccessibleName = "K"
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Location = New System.Drawing.Point(550, 47)
        Me.NoInv.MaxLength = 20
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(106, 24)
        Me.NoInv.Sorted = True
        Me.NoInv.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(461, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 13)
        Me.Label6.TabIndex = 82
        Me.Label6.Text = "Department : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(550, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(106, 23)
        Me.SDate.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(461, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 13)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "Date : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SolM
        '
        Me.SolM.AccessibleDescription = "R"
        Me.SolM.AccessibleName = "K"
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(324, 47)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(110, 23)
        Me.SolM.TabIndex = 3
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(324, 18)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(110, 24)
        Me.SMoney.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(213, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Currency Type : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(213, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Exchange Rate : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Month_Week
        '
        Me.Month_Week.AccessibleName = "K"
        Me.Month_Week.BackColor = System.Drawing.Color.White
        Me.Month_Week.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Month_Week.ForeColor = System.Drawing.Color.Red
        Me.Month_Week.Location = New System.Drawing.Point(70, 47)
        Me.Month_Week.MaxLength = 10
        Me.Month_Week.Name = "Month_Week"
        Me.Month_Week.ReadOnly = True
        Me.Month_Week.Size = New System.Drawing.Size(110, 23)
        Me.Month_Week.TabIndex = 1
        Me.Month_Week.TabStop = False
        Me.Month_Week.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Month : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SYear
        '
        Me.SYear.AccessibleName = "K"
        Me.SYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SYear.BackColor = System.Drawing.Color.White
        Me.SYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SYear.ForeColor = System.Drawing.Color.Red
        Me.SYear.Location = New System.Drawing.Point(70, 18)
        Me.SYear.MaxLength = 10
        Me.SYear.Name = "SYear"
        Me.SYear.ReadOnly = True
        Me.SYear.Size = New System.Drawing.Size(110, 23)
        Me.SYear.TabIndex = 0
        Me.SYear.TabStop = False
        Me.SYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Year : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Name3
        '
        Me.Name3.BackColor = System.Drawing.Color.Lavender
        Me.Name3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name3.ForeColor = System.Drawing.Color.Purple
        Me.Name3.Location = New System.Drawing.Point(224, 75)
        Me.Name3.Name = "Name3"
        Me.Name3.Size = New System.Drawing.Size(294, 17)
        Me.Name3.TabIndex = 36
        Me.Name3.Text = "Account Name"
        Me.Name3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Code3
        '
        Me.Code3.AccessibleDescription = "N"
        Me.Code3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code3.Location = New System.Drawing.Point(108, 76)
        Me.Code3.MaxLength = 9
        Me.Code3.Name = "Code3"
        Me.Code3.Size = New System.Drawing.Size(110, 23)
        Me.Code3.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(6, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Cash Account : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 270)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 7
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(608, 270)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 4
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(718, 270)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 3
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox3.Controls.Add(Me.Customer)
        Me.GroupBox3.Controls.Add(Me.CCode)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Name2)
        Me.GroupBox3.Controls.Add(Me.Code2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.SPaid)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Name3)
        Me.GroupBox3.Controls.Add(Me.Code3)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 90)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(810, 171)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(108, 134)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(693, 23)
        Me.Note.TabIndex = 4
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(524, 14)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 104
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
        'Customer
        '
        Me.Customer.BackColor = System.Drawing.Color.Lavender
        Me.Customer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.ForeColor = System.Drawing.Color.Purple
        Me.Customer.Location = New System.Drawing.Point(224, 46)
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(294, 17)
        Me.Customer.TabIndex = 44
        Me.Customer.Text = "Account Name"
        Me.Customer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CCode
        '
        Me.CCode.AccessibleDescription = "S"
        Me.CCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CCode.Location = New System.Drawing.Point(108, 47)
        Me.CCode.MaxLength = 20
        Me.CCode.Name = "CCode"
        Me.CCode.Size = New System.Drawing.Size(110, 23)
        Me.CCode.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(6, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 13)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Employee Name : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Name2
        '
        Me.Name2.BackColor = System.Drawing.Color.Lavender
        Me.Name2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name2.ForeColor = System.Drawing.Color.Purple
        Me.Name2.Location = New System.Drawing.Point(224, 104)
        Me.Name2.Name = "Name2"
        Me.Name2.Size = New System.Drawing.Size(294, 17)
        Me.Name2.TabIndex = 41
        Me.Name2.Text = "Account Name"
        Me.Name2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Code2
        '
        Me.Code2.AccessibleDescription = "N"
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(108, 105)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(110, 23)
        Me.Code2.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(6, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Advance Name : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SPaid
        '
        Me.SPaid.AccessibleDescription = "R"
        Me.SPaid.AccessibleName = "K"
        Me.SPaid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SPaid.Location = New System.Drawing.Point(108, 18)
        Me.SPaid.MaxLength = 12
        Me.SPaid.Name = "SPaid"
        Me.SPaid.Size = New System.Drawing.Size(110, 23)
        Me.SPaid.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(6, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Advance Value : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(6, 138)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(100, 13)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdMaster
        '
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(498, 270)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(104, 28)
        Me.CmdMaster.TabIndex = 5
        Me.CmdMaster.Text = "Voucher"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.Size = New System.Drawing.Size(148, 54)
        '
        'EditAC
        '
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(147, 22)
        Me.EditAC.Text = "Account Card"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(144, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(147, 22)
        Me.MoveAC.Text = "Statement"
        '
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(122, 270)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(100, 28)
        Me.CmdImage.TabIndex = 6
        Me.CmdImage.Text = "Attached Docs"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'FrmENE6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(834, 308)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(850, 347)
        Me.MinimumSize = New System.Drawing.Size(850, 347)
        Me.Name = "FrmENE6"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Employee Advance Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.PopMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdNew As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label24 As Label
    Friend WithEvents CmdMaster As Button
    Friend WithEvents PopMnu As ContextMenuStrip
    Friend WithEvents EditAC As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents MoveAC As ToolStripMenuItem
    Friend WithEvents Code3 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Name3 As Label
    Friend WithEvents Name2 As Label
    Friend WithEvents Code2 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents SPaid As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Customer As Label
    Friend WithEvents CCode As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents SYear As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Month_Week As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents SolM As TextBox
    Friend WithEvents SMoney As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents NoInv As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents SDate As DateTimePicker
    Friend WithEvents Label8 As Label
    Friend WithEvents Send As CheckBox
    Friend WithEvents Audit As CheckBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents SFindText As TextBox
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents Note As TextBox
    Friend WithEvents CmdImage As Button
End Class
