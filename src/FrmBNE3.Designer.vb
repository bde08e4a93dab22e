Partial Class FrmBNE3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBNE3))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.CmdInsert = New System.Windows.Forms.Button()
        Me.CmdCopy = New System.Windows.Forms.Button()
        Me.CmdCut = New System.Windows.Forms.Button()
        Me.CmdPast = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.CmdFind = New System.Windows.Forms.Button()
        Me.Total = New System.Windows.Forms.TextBox()
        Me.SumNum = New System.Windows.Forms.TextBox()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Betwen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.CmdXls1 = New System.Windows.Forms.Button()
        Me.CmdQty = New System.Windows.Forms.Button()
        Me.CmdCMoney = New System.Windows.Forms.Button()
        Me.CmdXls = New System.Windows.Forms.Button()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.SumKg = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SSend = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TSale = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RMoney10 = New System.Windows.Forms.CheckBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TDate1 = New System.Windows.Forms.DateTimePicker()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.DGStock = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGBarCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMensure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGUPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ACombo2 = New System.Windows.Forms.ComboBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.DGMaden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDaen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSolM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGRMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumInv)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.SolM)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(239, 110)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'NumInv
        '
        Me.NumInv.AccessibleDescription = "S"
        Me.NumInv.AccessibleName = "K"
        Me.NumInv.BackColor = System.Drawing.Color.White
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.ForeColor = System.Drawing.Color.Red
        Me.NumInv.Location = New System.Drawing.Point(111, 18)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumInv.Size = New System.Drawing.Size(119, 23)
        Me.NumInv.TabIndex = 0
        Me.NumInv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Inventory No : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(111, 47)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(119, 24)
        Me.SMoney.TabIndex = 1
        '
        'Label40
        '
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(6, 51)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(103, 13)
        Me.Label40.TabIndex = 54
        Me.Label40.Text = "Currency Type : "
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label40, "Currencies List")
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(6, 80)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(103, 13)
        Me.Label39.TabIndex = 55
        Me.Label39.Text = "Exchange Rate : "
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SolM
        '
        Me.SolM.AccessibleDescription = "R"
        Me.SolM.AccessibleName = "K"
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(111, 76)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(119, 23)
        Me.SolM.TabIndex = 3
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(108, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(110, 23)
        Me.SDate.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Date Of Writing : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 497)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
        Me.CmdExit.TabIndex = 8
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(551, 497)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(100, 28)
        Me.CmdSave.TabIndex = 6
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(35, 62)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 1
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AccessibleDescription = "S"
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(35, 90)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Visible = False
        '
        'CmdInsert
        '
        Me.CmdInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert.Image = CType(resources.GetObject("CmdInsert.Image"), System.Drawing.Image)
        Me.CmdInsert.Location = New System.Drawing.Point(795, 273)
        Me.CmdInsert.Name = "CmdInsert"
        Me.CmdInsert.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmdInsert, "Add New Line")
        Me.CmdInsert.UseVisualStyleBackColor = True
        '
        'CmdCopy
        '
        Me.CmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy.Image = CType(resources.GetObject("CmdCopy.Image"), System.Drawing.Image)
        Me.CmdCopy.Location = New System.Drawing.Point(748, 273)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmdCopy, " Line Copy - F5")
        Me.CmdCopy.UseVisualStyleBackColor = True
        '
        'CmdCut
        '
        Me.CmdCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut.Image = CType(resources.GetObject("CmdCut.Image"), System.Drawing.Image)
        Me.CmdCut.Location = New System.Drawing.Point(701, 273)
        Me.CmdCut.Name = "CmdCut"
        Me.CmdCut.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CmdCut, "Line Cut - F6")
        Me.CmdCut.UseVisualStyleBackColor = True
        '
        'CmdPast
        '
        Me.CmdPast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast.Image = CType(resources.GetObject("CmdPast.Image"), System.Drawing.Image)
        Me.CmdPast.Location = New System.Drawing.Point(654, 273)
        Me.CmdPast.Name = "CmdPast"
        Me.CmdPast.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.CmdPast, "Line Paste - F7")
        Me.CmdPast.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(607, 273)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdDel, "Line Delete - F8")
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'CmdFind
        '
        Me.CmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind.Image = CType(resources.GetObject("CmdFind.Image"), System.Drawing.Image)
        Me.CmdFind.Location = New System.Drawing.Point(560, 273)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind, "Search - Quick Search - F11")
        Me.CmdFind.UseVisualStyleBackColor = True
        '
        'Total
        '
        Me.Total.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Total.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total.ForeColor = System.Drawing.Color.Purple
        Me.Total.Location = New System.Drawing.Point(9, 276)
        Me.Total.MaxLength = 12
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        Me.Total.Size = New System.Drawing.Size(120, 23)
        Me.Total.TabIndex = 16
        Me.Total.TabStop = False
        Me.Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total, "Total Amount")
        '
        'SumNum
        '
        Me.SumNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SumNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum.ForeColor = System.Drawing.Color.Purple
        Me.SumNum.Location = New System.Drawing.Point(135, 276)
        Me.SumNum.MaxLength = 12
        Me.SumNum.Name = "SumNum"
        Me.SumNum.ReadOnly = True
        Me.SumNum.Size = New System.Drawing.Size(120, 23)
        Me.SumNum.TabIndex = 15
        Me.SumNum.TabStop = False
        Me.SumNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum, "Total Qty")
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(763, 497)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdPrint.TabIndex = 4
        Me.CmdPrint.Text = "Print"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'Daen
        '
        Me.Daen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(135, 276)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(120, 23)
        Me.Daen.TabIndex = 4
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Daen, "Credits Total")
        '
        'Betwen
        '
        Me.Betwen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Betwen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Betwen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Betwen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Betwen.ForeColor = System.Drawing.Color.Purple
        Me.Betwen.Location = New System.Drawing.Point(261, 276)
        Me.Betwen.MaxLength = 12
        Me.Betwen.Name = "Betwen"
        Me.Betwen.ReadOnly = True
        Me.Betwen.Size = New System.Drawing.Size(120, 23)
        Me.Betwen.TabIndex = 5
        Me.Betwen.TabStop = False
        Me.Betwen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Betwen, "Difference")
        '
        'Maden
        '
        Me.Maden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(9, 276)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(120, 23)
        Me.Maden.TabIndex = 3
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Maden, "Debits Total")
        '
        'CmdXls1
        '
        Me.CmdXls1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(372, 273)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "Export To Excel")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'CmdQty
        '
        Me.CmdQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty.Image = CType(resources.GetObject("CmdQty.Image"), System.Drawing.Image)
        Me.CmdQty.Location = New System.Drawing.Point(466, 273)
        Me.CmdQty.Name = "CmdQty"
        Me.CmdQty.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdQty, "Qty × Number")
        Me.CmdQty.UseVisualStyleBackColor = True
        '
        'CmdCMoney
        '
        Me.CmdCMoney.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCMoney.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCMoney.Image = CType(resources.GetObject("CmdCMoney.Image"), System.Drawing.Image)
        Me.CmdCMoney.Location = New System.Drawing.Point(513, 273)
        Me.CmdCMoney.Name = "CmdCMoney"
        Me.CmdCMoney.Size = New System.Drawing.Size(41, 28)
        Me.CmdCMoney.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdCMoney, "Change Products Price For Currency")
        Me.CmdCMoney.UseVisualStyleBackColor = True
        '
        'CmdXls
        '
        Me.CmdXls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdXls.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls.Image = CType(resources.GetObject("CmdXls.Image"), System.Drawing.Image)
        Me.CmdXls.Location = New System.Drawing.Point(419, 273)
        Me.CmdXls.Name = "CmdXls"
        Me.CmdXls.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CmdXls, "Import From Excel")
        Me.CmdXls.UseVisualStyleBackColor = True
        '
        'CmdFields
        '
        Me.CmdFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Image = CType(resources.GetObject("CmdFields.Image"), System.Drawing.Image)
        Me.CmdFields.Location = New System.Drawing.Point(325, 273)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdFields, "Columns Control")
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'CmdRef
        '
        Me.CmdRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRef.BackgroundImage = CType(resources.GetObject("CmdRef.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef.Location = New System.Drawing.Point(278, 273)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.CmdRef, "Products Sort")
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'SumKg
        '
        Me.SumKg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SumKg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumKg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumKg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumKg.ForeColor = System.Drawing.Color.Purple
        Me.SumKg.Location = New System.Drawing.Point(261, 276)
        Me.SumKg.MaxLength = 12
        Me.SumKg.Name = "SumKg"
        Me.SumKg.ReadOnly = True
        Me.SumKg.Size = New System.Drawing.Size(120, 23)
        Me.SumKg.TabIndex = 72
        Me.SumKg.TabStop = False
        Me.SumKg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumKg, "Total Weight")
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Audit)
        Me.GroupBox2.Controls.Add(Me.TPayE)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.SSend)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TSale)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.RMoney10)
        Me.GroupBox2.Controls.Add(Me.Send)
        Me.GroupBox2.Controls.Add(Me.SP)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.SCode)
        Me.GroupBox2.Controls.Add(Me.SDate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.SName)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(257, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(606, 110)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'Audit
        '
        Me.Audit.AccessibleName = "K"
        Me.Audit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(478, 38)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(121, 17)
        Me.Audit.TabIndex = 7
        Me.Audit.TabStop = False
        Me.Audit.Text = "Audited Inventory"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'TPayE
        '
        Me.TPayE.AccessibleDescription = "S"
        Me.TPayE.AccessibleName = "K"
        Me.TPayE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TPayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPayE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Location = New System.Drawing.Point(338, 18)
        Me.TPayE.MaxLength = 20
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Size = New System.Drawing.Size(120, 24)
        Me.TPayE.Sorted = True
        Me.TPayE.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(236, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "Department : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSend
        '
        Me.SSend.AccessibleDescription = "S"
        Me.SSend.AccessibleName = "K"
        Me.SSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SSend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SSend.FormattingEnabled = True
        Me.SSend.Location = New System.Drawing.Point(338, 47)
        Me.SSend.Name = "SSend"
        Me.SSend.Size = New System.Drawing.Size(120, 24)
        Me.SSend.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(236, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 61
        Me.Label4.Tag = "9"
        Me.Label4.Text = "Products Status : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TSale
        '
        Me.TSale.AccessibleDescription = "S"
        Me.TSale.AccessibleName = ""
        Me.TSale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(338, 76)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(120, 24)
        Me.TSale.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(236, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Tag = "10"
        Me.Label1.Text = "Price Type : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RMoney10
        '
        Me.RMoney10.AccessibleName = "K"
        Me.RMoney10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RMoney10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RMoney10.ForeColor = System.Drawing.Color.Purple
        Me.RMoney10.Location = New System.Drawing.Point(478, 84)
        Me.RMoney10.Name = "RMoney10"
        Me.RMoney10.Size = New System.Drawing.Size(121, 17)
        Me.RMoney10.TabIndex = 9
        Me.RMoney10.TabStop = False
        Me.RMoney10.Text = "Confirm Accounts"
        Me.RMoney10.UseVisualStyleBackColor = True
        '
        'Send
        '
        Me.Send.AccessibleName = "K"
        Me.Send.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Send.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Send.ForeColor = System.Drawing.Color.Purple
        Me.Send.Location = New System.Drawing.Point(478, 61)
        Me.Send.Name = "Send"
        Me.Send.Size = New System.Drawing.Size(121, 17)
        Me.Send.TabIndex = 8
        Me.Send.TabStop = False
        Me.Send.Text = "Confirm Products"
        Me.Send.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.AccessibleName = "K"
        Me.SP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(478, 15)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(121, 17)
        Me.SP.TabIndex = 6
        Me.SP.TabStop = False
        Me.SP.Text = "Special Inventory"
        Me.SP.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(6, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Account Name : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "N"
        Me.SCode.BackColor = System.Drawing.SystemColors.Window
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(108, 47)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(110, 23)
        Me.SCode.TabIndex = 1
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(108, 76)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(110, 23)
        Me.SName.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(6, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Account Code : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(11, 122)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(852, 335)
        Me.TabControl1.TabIndex = 2
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CmdRef)
        Me.TabPage1.Controls.Add(Me.CmdFields)
        Me.TabPage1.Controls.Add(Me.CmdXls1)
        Me.TabPage1.Controls.Add(Me.CmdQty)
        Me.TabPage1.Controls.Add(Me.CmdCMoney)
        Me.TabPage1.Controls.Add(Me.CmdXls)
        Me.TabPage1.Controls.Add(Me.TDate1)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Controls.Add(Me.ACombo1)
        Me.TabPage1.Controls.Add(Me.CmdInsert)
        Me.TabPage1.Controls.Add(Me.CmdCopy)
        Me.TabPage1.Controls.Add(Me.CmdCut)
        Me.TabPage1.Controls.Add(Me.CmdPast)
        Me.TabPage1.Controls.Add(Me.CmdDel)
        Me.TabPage1.Controls.Add(Me.CmdFind)
        Me.TabPage1.Controls.Add(Me.Total)
        Me.TabPage1.Controls.Add(Me.SumNum)
        Me.TabPage1.Controls.Add(Me.SumKg)
        Me.TabPage1.Controls.Add(Me.DG1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(844, 309)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " Inventory Informations "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TDate1
        '
        Me.TDate1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate1.Location = New System.Drawing.Point(35, 118)
        Me.TDate1.Name = "TDate1"
        Me.TDate1.Size = New System.Drawing.Size(106, 23)
        Me.TDate1.TabIndex = 3
        Me.TDate1.Visible = False
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGMensure, Me.DGColor, Me.DGSerial, Me.DGQty, Me.DGType, Me.DGUPrice, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column5, Me.Column1, Me.Column11, Me.Column4})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(9, 12)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(826, 253)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 0
        '
        'DGStock
        '
        Me.DGStock.HeaderText = "Warehouse"
        Me.DGStock.Name = "DGStock"
        Me.DGStock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGGroup
        '
        Me.DGGroup.HeaderText = "Group"
        Me.DGGroup.Name = "DGGroup"
        Me.DGGroup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode
        '
        Me.DGCode.HeaderText = "Product Code"
        Me.DGCode.Name = "DGCode"
        Me.DGCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName
        '
        Me.DGName.HeaderText = "Product Name"
        Me.DGName.Name = "DGName"
        Me.DGName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGBarCode
        '
        Me.DGBarCode.HeaderText = "Barcode"
        Me.DGBarCode.Name = "DGBarCode"
        Me.DGBarCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMensure
        '
        Me.DGMensure.HeaderText = "Size"
        Me.DGMensure.Name = "DGMensure"
        Me.DGMensure.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGColor
        '
        Me.DGColor.HeaderText = "Color"
        Me.DGColor.Name = "DGColor"
        Me.DGColor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSerial
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGSerial.HeaderText = "Serial No"
        Me.DGSerial.Name = "DGSerial"
        Me.DGSerial.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGQty
        '
        Me.DGQty.HeaderText = "Qty"
        Me.DGQty.Name = "DGQty"
        Me.DGQty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGType
        '
        Me.DGType.HeaderText = "Unit"
        Me.DGType.Name = "DGType"
        Me.DGType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGUPrice
        '
        Me.DGUPrice.HeaderText = "Unit Price"
        Me.DGUPrice.Name = "DGUPrice"
        Me.DGUPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTotal
        '
        Me.DGTotal.HeaderText = "Total Amount"
        Me.DGTotal.Name = "DGTotal"
        Me.DGTotal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote
        '
        Me.DGNote.HeaderText = "Note"
        Me.DGNote.Name = "DGNote"
        Me.DGNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate1
        '
        Me.DGDate1.HeaderText = "Production"
        Me.DGDate1.Name = "DGDate1"
        Me.DGDate1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate2
        '
        Me.DGDate2.HeaderText = "Expiry Date"
        Me.DGDate2.Name = "DGDate2"
        Me.DGDate2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "Second Product Name"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 140
        '
        'Column1
        '
        Me.Column1.HeaderText = "KG"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'Column11
        '
        Me.Column11.HeaderText = "TypeE"
        Me.Column11.Name = "Column11"
        Me.Column11.Visible = False
        '
        'Column4
        '
        Me.Column4.HeaderText = "Packing"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Daen)
        Me.TabPage2.Controls.Add(Me.Betwen)
        Me.TabPage2.Controls.Add(Me.Maden)
        Me.TabPage2.Controls.Add(Me.ACombo2)
        Me.TabPage2.Controls.Add(Me.Text2)
        Me.TabPage2.Controls.Add(Me.DG2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(844, 309)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " Journal Voucher "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ACombo2
        '
        Me.ACombo2.AccessibleDescription = "S"
        Me.ACombo2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo2.FormattingEnabled = True
        Me.ACombo2.Location = New System.Drawing.Point(35, 63)
        Me.ACombo2.Name = "ACombo2"
        Me.ACombo2.Size = New System.Drawing.Size(110, 22)
        Me.ACombo2.Sorted = True
        Me.ACombo2.TabIndex = 1
        Me.ACombo2.Visible = False
        '
        'Text2
        '
        Me.Text2.AccessibleDescription = "S"
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(35, 91)
        Me.Text2.MaxLength = 50
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(110, 22)
        Me.Text2.TabIndex = 2
        Me.Text2.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle15
        Me.DG2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.Column7, Me.Column8, Me.DGNote1, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.Column2, Me.Column3, Me.Column9})
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle17
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(9, 12)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(826, 253)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 0
        '
        'DGMaden
        '
        Me.DGMaden.HeaderText = "Debit"
        Me.DGMaden.Name = "DGMaden"
        Me.DGMaden.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDaen
        '
        Me.DGDaen.HeaderText = "Credit"
        Me.DGDaen.Name = "DGDaen"
        Me.DGDaen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode1
        '
        Me.DGCode1.HeaderText = "Account Code"
        Me.DGCode1.Name = "DGCode1"
        Me.DGCode1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName1
        '
        Me.DGName1.HeaderText = "Account Name"
        Me.DGName1.Name = "DGName1"
        Me.DGName1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.HeaderText = "Center Code"
        Me.Column7.Name = "Column7"
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Visible = False
        '
        'Column8
        '
        Me.Column8.HeaderText = "Cost Center Name"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Visible = False
        '
        'DGNote1
        '
        Me.DGNote1.HeaderText = "Description"
        Me.DGNote1.Name = "DGNote1"
        Me.DGNote1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMoney
        '
        Me.DGMoney.HeaderText = "Currency"
        Me.DGMoney.Name = "DGMoney"
        Me.DGMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSolM
        '
        Me.DGSolM.HeaderText = "Exchange Rate"
        Me.DGSolM.Name = "DGSolM"
        Me.DGSolM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGRMoney
        '
        Me.DGRMoney.HeaderText = "Date"
        Me.DGRMoney.Name = "DGRMoney"
        Me.DGRMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGRMoney.Visible = False
        '
        'DGNumDoc
        '
        Me.DGNumDoc.HeaderText = "SNumDoc"
        Me.DGNumDoc.Name = "DGNumDoc"
        Me.DGNumDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGNumDoc.Visible = False
        '
        'Column2
        '
        Me.Column2.HeaderText = "NumDoc"
        Me.Column2.Name = "Column2"
        Me.Column2.Visible = False
        '
        'Column3
        '
        Me.Column3.HeaderText = "Type"
        Me.Column3.Name = "Column3"
        Me.Column3.Visible = False
        '
        'Column9
        '
        Me.Column9.HeaderText = "RMoney"
        Me.Column9.Name = "Column9"
        Me.Column9.Visible = False
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(74, 465)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(789, 23)
        Me.Note.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(6, 469)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(66, 13)
        Me.Label38.TabIndex = 54
        Me.Label38.Tag = "18"
        Me.Label38.Text = "Notes : "
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdMaster
        '
        Me.CmdMaster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(445, 497)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(100, 28)
        Me.CmdMaster.TabIndex = 7
        Me.CmdMaster.Text = "Voucher"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(657, 497)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(100, 28)
        Me.CmdNew.TabIndex = 5
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(582, 115)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 55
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
        'Timer1
        '
        Me.Timer1.Interval = 700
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
        'FrmBNE3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(877, 534)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.Note)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(893, 573)
        Me.Name = "FrmBNE3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "First Period Inventory ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.PopMnu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
