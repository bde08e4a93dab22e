Partial Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVELLANO50))
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle62 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle63 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.TPay = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SSend = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.TSale = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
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
        Me.DGDiscount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGUPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.CmdXls1 = New System.Windows.Forms.Button()
        Me.CmdQty = New System.Windows.Forms.Button()
        Me.CmdCMoney = New System.Windows.Forms.Button()
        Me.CmdXls = New System.Windows.Forms.Button()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.CmdCDiscount = New System.Windows.Forms.Button()
        Me.SolNet = New System.Windows.Forms.Label()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.SumLines = New System.Windows.Forms.TextBox()
        Me.SumKg = New System.Windows.Forms.TextBox()
        Me.MVAT = New System.Windows.Forms.TextBox()
        Me.TotalCost = New System.Windows.Forms.TextBox()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PayTime = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Discount = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Customer = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TDG1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TDate1 = New System.Windows.Forms.DateTimePicker()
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
        Me.CmdChange = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SalesMan = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SolH = New System.Windows.Forms.TextBox()
        Me.SolOther = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ContType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CmdExp = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst1 = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ContractNo = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CmdBillPrint = New System.Windows.Forms.Button()
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSaleE2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopMnu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TDG1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumInv)
        Me.GroupBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(239, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Card No "
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "Invoices & Orders Table")
        '
        'NumInv
        '
        Me.NumInv.AccessibleDescription = "S"
        Me.NumInv.BackColor = System.Drawing.Color.White
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.ForeColor = System.Drawing.Color.Red
        Me.NumInv.Location = New System.Drawing.Point(11, 31)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumInv.Size = New System.Drawing.Size(218, 23)
        Me.NumInv.TabIndex = 0
        Me.NumInv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TPay
        '
        Me.TPay.AccessibleDescription = "S"
        Me.TPay.AccessibleName = "K"
        Me.TPay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPay.FormattingEnabled = True
        Me.TPay.Location = New System.Drawing.Point(332, 47)
        Me.TPay.Name = "TPay"
        Me.TPay.Size = New System.Drawing.Size(134, 24)
        Me.TPay.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(233, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 13)
        Me.Label7.TabIndex = 61
        Me.Label7.Tag = "24"
        Me.Label7.Text = "Method Of Pay : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSend
        '
        Me.SSend.AccessibleDescription = "S"
        Me.SSend.AccessibleName = "K"
        Me.SSend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SSend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SSend.FormattingEnabled = True
        Me.SSend.Location = New System.Drawing.Point(573, 18)
        Me.SSend.Name = "SSend"
        Me.SSend.Size = New System.Drawing.Size(78, 24)
        Me.SSend.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(468, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 13)
        Me.Label4.TabIndex = 59
        Me.Label4.Tag = "3"
        Me.Label4.Text = "Products Status : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(376, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(110, 23)
        Me.SDate.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(291, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Card Date : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(111, 18)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(120, 24)
        Me.SMoney.TabIndex = 0
        '
        'Label40
        '
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(6, 22)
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
        Me.Label39.Location = New System.Drawing.Point(233, 22)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(97, 13)
        Me.Label39.TabIndex = 55
        Me.Label39.Text = "Exchange Rate : "
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SolM
        '
        Me.SolM.AccessibleDescription = "R"
        Me.SolM.AccessibleName = "K"
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(332, 18)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(134, 23)
        Me.SolM.TabIndex = 1
        '
        'TSale
        '
        Me.TSale.AccessibleDescription = "S"
        Me.TSale.AccessibleName = "K"
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(111, 47)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(120, 24)
        Me.TSale.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(6, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "25"
        Me.Label1.Text = "Price Type : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label1, "Repricing")
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 511)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
        Me.CmdExit.TabIndex = 13
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(658, 511)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(100, 28)
        Me.CmdSave.TabIndex = 7
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle58.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle58
        Me.DG1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle59.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle59.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle59.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle59.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle59.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle59.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle59.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle59
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGMensure, Me.DGColor, Me.DGSerial, Me.DGQty, Me.DGType, Me.DGDiscount, Me.DGUPrice, Me.DGVAT, Me.DGMVAT, Me.Column6, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column4, Me.Column5, Me.Column1, Me.Column10, Me.Column11, Me.Column12})
        DataGridViewCellStyle60.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle60.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle60.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle60.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle60.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle60.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle60.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle60
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(9, 12)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle61.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle61.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle61.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle61.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle61.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle61.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle61.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle61
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(933, 160)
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
        DataGridViewCellStyle62.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle62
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
        'DGDiscount
        '
        Me.DGDiscount.HeaderText = "Discount"
        Me.DGDiscount.Name = "DGDiscount"
        Me.DGDiscount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGUPrice
        '
        Me.DGUPrice.HeaderText = "Unit Price"
        Me.DGUPrice.Name = "DGUPrice"
        Me.DGUPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGVAT
        '
        Me.DGVAT.HeaderText = "VAT"
        Me.DGVAT.Name = "DGVAT"
        Me.DGVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMVAT
        '
        Me.DGMVAT.HeaderText = "VAT Total"
        Me.DGMVAT.Name = "DGMVAT"
        Me.DGMVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGMVAT.Visible = False
        '
        'Column6
        '
        Me.Column6.HeaderText = "Without VAT"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'Column4
        '
        Me.Column4.HeaderText = "Qty Now"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 60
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
        'Column10
        '
        Me.Column10.HeaderText = "Cost"
        Me.Column10.Name = "Column10"
        Me.Column10.Visible = False
        '
        'Column11
        '
        Me.Column11.HeaderText = "TypeE"
        Me.Column11.Name = "Column11"
        Me.Column11.Visible = False
        '
        'Column12
        '
        Me.Column12.HeaderText = "Packing"
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Visible = False
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(816, 57)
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
        Me.ACombo1.Location = New System.Drawing.Point(816, 114)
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
        Me.CmdInsert.Location = New System.Drawing.Point(901, 180)
        Me.CmdInsert.Name = "CmdInsert"
        Me.CmdInsert.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmdInsert, "إدراج سطر جديد")
        Me.CmdInsert.UseVisualStyleBackColor = True
        '
        'CmdCopy
        '
        Me.CmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy.Image = CType(resources.GetObject("CmdCopy.Image"), System.Drawing.Image)
        Me.CmdCopy.Location = New System.Drawing.Point(854, 180)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmdCopy, "نسخ سطر - F5")
        Me.CmdCopy.UseVisualStyleBackColor = True
        '
        'CmdCut
        '
        Me.CmdCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut.Image = CType(resources.GetObject("CmdCut.Image"), System.Drawing.Image)
        Me.CmdCut.Location = New System.Drawing.Point(807, 180)
        Me.CmdCut.Name = "CmdCut"
        Me.CmdCut.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CmdCut, "قص سطر - F6")
        Me.CmdCut.UseVisualStyleBackColor = True
        '
        'CmdPast
        '
        Me.CmdPast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast.Image = CType(resources.GetObject("CmdPast.Image"), System.Drawing.Image)
        Me.CmdPast.Location = New System.Drawing.Point(760, 180)
        Me.CmdPast.Name = "CmdPast"
        Me.CmdPast.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.CmdPast, "لصق سطر - F7")
        Me.CmdPast.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(713, 180)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdDel, "حذف سطر - F8")
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'CmdFind
        '
        Me.CmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind.Image = CType(resources.GetObject("CmdFind.Image"), System.Drawing.Image)
        Me.CmdFind.Location = New System.Drawing.Point(666, 180)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind, "بحث - بحث عن التالي - F11")
        Me.CmdFind.UseVisualStyleBackColor = True
        '
        'Total
        '
        Me.Total.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Total.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total.ForeColor = System.Drawing.Color.Purple
        Me.Total.Location = New System.Drawing.Point(9, 183)
        Me.Total.MaxLength = 12
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        Me.Total.Size = New System.Drawing.Size(105, 23)
        Me.Total.TabIndex = 19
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
        Me.SumNum.Location = New System.Drawing.Point(120, 183)
        Me.SumNum.MaxLength = 12
        Me.SumNum.Name = "SumNum"
        Me.SumNum.ReadOnly = True
        Me.SumNum.Size = New System.Drawing.Size(100, 23)
        Me.SumNum.TabIndex = 18
        Me.SumNum.TabStop = False
        Me.SumNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum, "Total Qty")
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(870, 511)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdPrint.TabIndex = 5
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
        'CmdXls1
        '
        Me.CmdXls1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(431, 180)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "تصدير إلى إكسيل")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'CmdQty
        '
        Me.CmdQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty.Image = CType(resources.GetObject("CmdQty.Image"), System.Drawing.Image)
        Me.CmdQty.Location = New System.Drawing.Point(572, 180)
        Me.CmdQty.Name = "CmdQty"
        Me.CmdQty.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdQty, "جداء الكميات بعدد")
        Me.CmdQty.UseVisualStyleBackColor = True
        '
        'CmdCMoney
        '
        Me.CmdCMoney.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCMoney.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCMoney.Image = CType(resources.GetObject("CmdCMoney.Image"), System.Drawing.Image)
        Me.CmdCMoney.Location = New System.Drawing.Point(619, 180)
        Me.CmdCMoney.Name = "CmdCMoney"
        Me.CmdCMoney.Size = New System.Drawing.Size(41, 28)
        Me.CmdCMoney.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdCMoney, "تغيير أسعار المواد حسب العملة المحددة")
        Me.CmdCMoney.UseVisualStyleBackColor = True
        '
        'CmdXls
        '
        Me.CmdXls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdXls.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls.Image = CType(resources.GetObject("CmdXls.Image"), System.Drawing.Image)
        Me.CmdXls.Location = New System.Drawing.Point(478, 180)
        Me.CmdXls.Name = "CmdXls"
        Me.CmdXls.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdXls, "استيراد من إكسيل")
        Me.CmdXls.UseVisualStyleBackColor = True
        '
        'CmdFields
        '
        Me.CmdFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Image = CType(resources.GetObject("CmdFields.Image"), System.Drawing.Image)
        Me.CmdFields.Location = New System.Drawing.Point(384, 180)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CmdFields, "ضبط الحقول")
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'CmdCDiscount
        '
        Me.CmdCDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCDiscount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCDiscount.Image = CType(resources.GetObject("CmdCDiscount.Image"), System.Drawing.Image)
        Me.CmdCDiscount.Location = New System.Drawing.Point(525, 180)
        Me.CmdCDiscount.Name = "CmdCDiscount"
        Me.CmdCDiscount.Size = New System.Drawing.Size(41, 28)
        Me.CmdCDiscount.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CmdCDiscount, "تغيير أسعار المواد حسب نسبة الحسم")
        Me.CmdCDiscount.UseVisualStyleBackColor = True
        '
        'SolNet
        '
        Me.SolNet.BackColor = System.Drawing.Color.Black
        Me.SolNet.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SolNet.ForeColor = System.Drawing.Color.Lime
        Me.SolNet.Location = New System.Drawing.Point(12, 11)
        Me.SolNet.Name = "SolNet"
        Me.SolNet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SolNet.Size = New System.Drawing.Size(238, 77)
        Me.SolNet.TabIndex = 67
        Me.SolNet.Text = "0.00"
        Me.SolNet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.SolNet, "Net Card")
        '
        'CmdRef
        '
        Me.CmdRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRef.BackgroundImage = CType(resources.GetObject("CmdRef.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef.Location = New System.Drawing.Point(337, 180)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.CmdRef, "فرز المواد")
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'SumLines
        '
        Me.SumLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SumLines.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumLines.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumLines.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumLines.ForeColor = System.Drawing.Color.Purple
        Me.SumLines.Location = New System.Drawing.Point(226, 183)
        Me.SumLines.MaxLength = 12
        Me.SumLines.Name = "SumLines"
        Me.SumLines.ReadOnly = True
        Me.SumLines.Size = New System.Drawing.Size(100, 23)
        Me.SumLines.TabIndex = 17
        Me.SumLines.TabStop = False
        Me.SumLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumLines, "Total Lines")
        '
        'SumKg
        '
        Me.SumKg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SumKg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumKg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumKg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumKg.ForeColor = System.Drawing.Color.Purple
        Me.SumKg.Location = New System.Drawing.Point(332, 183)
        Me.SumKg.MaxLength = 12
        Me.SumKg.Name = "SumKg"
        Me.SumKg.ReadOnly = True
        Me.SumKg.Size = New System.Drawing.Size(105, 23)
        Me.SumKg.TabIndex = 73
        Me.SumKg.TabStop = False
        Me.SumKg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumKg, "Total Weight")
        '
        'MVAT
        '
        Me.MVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MVAT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MVAT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MVAT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.MVAT.ForeColor = System.Drawing.Color.Purple
        Me.MVAT.Location = New System.Drawing.Point(443, 183)
        Me.MVAT.MaxLength = 12
        Me.MVAT.Name = "MVAT"
        Me.MVAT.ReadOnly = True
        Me.MVAT.Size = New System.Drawing.Size(105, 23)
        Me.MVAT.TabIndex = 17
        Me.MVAT.TabStop = False
        Me.MVAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.MVAT, "Total VAT")
        '
        'TotalCost
        '
        Me.TotalCost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalCost.BackColor = System.Drawing.Color.Black
        Me.TotalCost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TotalCost.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TotalCost.ForeColor = System.Drawing.Color.White
        Me.TotalCost.Location = New System.Drawing.Point(554, 183)
        Me.TotalCost.MaxLength = 12
        Me.TotalCost.Name = "TotalCost"
        Me.TotalCost.ReadOnly = True
        Me.TotalCost.Size = New System.Drawing.Size(105, 23)
        Me.TotalCost.TabIndex = 18
        Me.TotalCost.TabStop = False
        Me.TotalCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TotalCost, "Total Cost")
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
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TPay)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.SSend)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.PayTime)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TSale)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.SMoney)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.SolM)
        Me.GroupBox2.Controls.Add(Me.Audit)
        Me.GroupBox2.Controls.Add(Me.SP)
        Me.GroupBox2.Location = New System.Drawing.Point(257, 91)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(713, 80)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Purple
        Me.Label14.Location = New System.Drawing.Point(627, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "Day"
        '
        'PayTime
        '
        Me.PayTime.AccessibleDescription = "N"
        Me.PayTime.AccessibleName = ""
        Me.PayTime.BackColor = System.Drawing.SystemColors.Window
        Me.PayTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PayTime.Location = New System.Drawing.Point(573, 47)
        Me.PayTime.MaxLength = 9
        Me.PayTime.Name = "PayTime"
        Me.PayTime.Size = New System.Drawing.Size(50, 23)
        Me.PayTime.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(468, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 13)
        Me.Label12.TabIndex = 63
        Me.Label12.Tag = "26"
        Me.Label12.Text = "Payment Period : "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Audit
        '
        Me.Audit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(597, 51)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(100, 17)
        Me.Audit.TabIndex = 7
        Me.Audit.TabStop = False
        Me.Audit.Text = "Add VAT"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(597, 22)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(100, 17)
        Me.SP.TabIndex = 6
        Me.SP.TabStop = False
        Me.SP.Text = "Special Card"
        Me.SP.UseVisualStyleBackColor = True
        '
        'TPayE
        '
        Me.TPayE.AccessibleDescription = "S"
        Me.TPayE.AccessibleName = "K"
        Me.TPayE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TPayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPayE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Location = New System.Drawing.Point(376, 50)
        Me.TPayE.MaxLength = 20
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Size = New System.Drawing.Size(110, 24)
        Me.TPayE.Sorted = True
        Me.TPayE.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(291, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 68
        Me.Label5.Text = "Department : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(202, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(18, 13)
        Me.Label13.TabIndex = 64
        Me.Label13.Text = "%"
        '
        'Discount
        '
        Me.Discount.AccessibleDescription = "R"
        Me.Discount.AccessibleName = "K"
        Me.Discount.BackColor = System.Drawing.SystemColors.Window
        Me.Discount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Discount.Location = New System.Drawing.Point(113, 18)
        Me.Discount.MaxLength = 9
        Me.Discount.Name = "Discount"
        Me.Discount.Size = New System.Drawing.Size(83, 23)
        Me.Discount.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(6, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 13)
        Me.Label10.TabIndex = 61
        Me.Label10.Tag = "50"
        Me.Label10.Text = "Discount Rate : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CCode
        '
        Me.CCode.AccessibleDescription = "S"
        Me.CCode.BackColor = System.Drawing.SystemColors.Window
        Me.CCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CCode.Location = New System.Drawing.Point(106, 50)
        Me.CCode.MaxLength = 20
        Me.CCode.Name = "CCode"
        Me.CCode.Size = New System.Drawing.Size(110, 23)
        Me.CCode.TabIndex = 2
        '
        'Customer
        '
        Me.Customer.AccessibleDescription = "S"
        Me.Customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.Location = New System.Drawing.Point(222, 50)
        Me.Customer.MaxLength = 255
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(56, 23)
        Me.Customer.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(6, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 58
        Me.Label9.Text = "Cost Center : "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "N"
        Me.SCode.BackColor = System.Drawing.SystemColors.Window
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(106, 18)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(110, 23)
        Me.SCode.TabIndex = 0
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(222, 18)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(56, 23)
        Me.SName.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(6, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Customer Name : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 180)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(958, 242)
        Me.TabControl1.TabIndex = 3
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TDG1)
        Me.TabPage1.Controls.Add(Me.TDate1)
        Me.TabPage1.Controls.Add(Me.DG2)
        Me.TabPage1.Controls.Add(Me.CmdRef)
        Me.TabPage1.Controls.Add(Me.CmdFields)
        Me.TabPage1.Controls.Add(Me.CmdXls)
        Me.TabPage1.Controls.Add(Me.CmdXls1)
        Me.TabPage1.Controls.Add(Me.CmdCDiscount)
        Me.TabPage1.Controls.Add(Me.CmdQty)
        Me.TabPage1.Controls.Add(Me.CmdCMoney)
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
        Me.TabPage1.Controls.Add(Me.DG1)
        Me.TabPage1.Controls.Add(Me.SumLines)
        Me.TabPage1.Controls.Add(Me.SumKg)
        Me.TabPage1.Controls.Add(Me.MVAT)
        Me.TabPage1.Controls.Add(Me.TotalCost)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(950, 216)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " Card Information "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TDG1
        '
        Me.TDG1.AllowUserToAddRows = False
        Me.TDG1.AllowUserToDeleteRows = False
        Me.TDG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle63.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle63
        Me.TDG1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TDG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.TDG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TDG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn48, Me.Column14})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.DefaultCellStyle = DataGridViewCellStyle12
        Me.TDG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.TDG1.EnableHeadersVisualStyles = False
        Me.TDG1.Location = New System.Drawing.Point(169, 68)
        Me.TDG1.MultiSelect = False
        Me.TDG1.Name = "TDG1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.TDG1.RowHeadersWidth = 50
        Me.TDG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.RowTemplate.ReadOnly = True
        Me.TDG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TDG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.TDG1.Size = New System.Drawing.Size(157, 40)
        Me.TDG1.StandardTab = True
        Me.TDG1.TabIndex = 75
        Me.TDG1.Visible = False
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.HeaderText = "Warehouse"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "Group"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "Product Code"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "Product Name"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.HeaderText = "Barcode"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.HeaderText = "Size"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "Color"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn30
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn30.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn30.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "Qty"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "Unit"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.HeaderText = "Discount"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.HeaderText = "Unit Price"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.HeaderText = "VAT"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.HeaderText = "VAT Total"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn38.Visible = False
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.HeaderText = "Without VAT"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.HeaderText = "Total Amount"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.HeaderText = "Note"
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.HeaderText = "Production"
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.HeaderText = "Expiry Date"
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.HeaderText = "Qty Now"
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn44.Width = 60
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.HeaderText = "Second Product Name"
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        Me.DataGridViewTextBoxColumn45.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn45.Width = 140
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.HeaderText = "KG"
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        Me.DataGridViewTextBoxColumn46.Visible = False
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.HeaderText = "Cost"
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.Visible = False
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.HeaderText = "TypeE"
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        Me.DataGridViewTextBoxColumn48.Visible = False
        '
        'Column14
        '
        Me.Column14.HeaderText = "Packing"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Visible = False
        '
        'TDate1
        '
        Me.TDate1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate1.Location = New System.Drawing.Point(816, 85)
        Me.TDate1.Name = "TDate1"
        Me.TDate1.Size = New System.Drawing.Size(106, 23)
        Me.TDate1.TabIndex = 74
        Me.TDate1.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.Column7, Me.Column8, Me.DGNote1, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.Column2, Me.Column3, Me.Column9})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle7
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(20, 68)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(133, 39)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 0
        Me.DG2.Visible = False
        '
        'DGMaden
        '
        Me.DGMaden.HeaderText = "مدين"
        Me.DGMaden.Name = "DGMaden"
        Me.DGMaden.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDaen
        '
        Me.DGDaen.HeaderText = "دائن"
        Me.DGDaen.Name = "DGDaen"
        Me.DGDaen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode1
        '
        Me.DGCode1.HeaderText = "رمز الحساب"
        Me.DGCode1.Name = "DGCode1"
        Me.DGCode1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName1
        '
        Me.DGName1.HeaderText = "إسم الحساب"
        Me.DGName1.Name = "DGName1"
        Me.DGName1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.HeaderText = "رمز المركز"
        Me.Column7.Name = "Column7"
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        Me.Column8.HeaderText = "إسم المركز التكلفة"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote1
        '
        Me.DGNote1.HeaderText = "البيــــــــان"
        Me.DGNote1.Name = "DGNote1"
        Me.DGNote1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMoney
        '
        Me.DGMoney.HeaderText = "إسم العملة"
        Me.DGMoney.Name = "DGMoney"
        Me.DGMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSolM
        '
        Me.DGSolM.HeaderText = "سعر التعادل"
        Me.DGSolM.Name = "DGSolM"
        Me.DGSolM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGRMoney
        '
        Me.DGRMoney.HeaderText = "التاريخ"
        Me.DGRMoney.Name = "DGRMoney"
        Me.DGRMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        Me.Note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(567, 47)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(382, 23)
        Me.Note.TabIndex = 8
        '
        'CmdChange
        '
        Me.CmdChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdChange.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdChange.Image = CType(resources.GetObject("CmdChange.Image"), System.Drawing.Image)
        Me.CmdChange.Location = New System.Drawing.Point(446, 511)
        Me.CmdChange.Name = "CmdChange"
        Me.CmdChange.Size = New System.Drawing.Size(100, 28)
        Me.CmdChange.TabIndex = 9
        Me.CmdChange.Text = "Change To"
        Me.CmdChange.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdChange.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.SalesMan)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.SolH)
        Me.GroupBox3.Controls.Add(Me.SolOther)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Controls.Add(Me.Discount)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 422)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(958, 80)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        '
        'SalesMan
        '
        Me.SalesMan.AccessibleDescription = "S"
        Me.SalesMan.AccessibleName = "K"
        Me.SalesMan.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SalesMan.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SalesMan.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SalesMan.FormattingEnabled = True
        Me.SalesMan.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SalesMan.Location = New System.Drawing.Point(357, 18)
        Me.SalesMan.MaxLength = 50
        Me.SalesMan.Name = "SalesMan"
        Me.SalesMan.Size = New System.Drawing.Size(110, 24)
        Me.SalesMan.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(490, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 13)
        Me.Label17.TabIndex = 63
        Me.Label17.Tag = "6"
        Me.Label17.Text = "Notes : "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(247, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 13)
        Me.Label18.TabIndex = 61
        Me.Label18.Tag = "9"
        Me.Label18.Text = "Accountable : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(247, 51)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 13)
        Me.Label19.TabIndex = 59
        Me.Label19.Tag = "52"
        Me.Label19.Text = "Expenses Amount : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SolH
        '
        Me.SolH.AccessibleDescription = "R"
        Me.SolH.AccessibleName = "K"
        Me.SolH.BackColor = System.Drawing.SystemColors.Window
        Me.SolH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolH.Location = New System.Drawing.Point(113, 47)
        Me.SolH.MaxLength = 12
        Me.SolH.Name = "SolH"
        Me.SolH.Size = New System.Drawing.Size(110, 23)
        Me.SolH.TabIndex = 1
        '
        'SolOther
        '
        Me.SolOther.AccessibleDescription = "R"
        Me.SolOther.AccessibleName = "K"
        Me.SolOther.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolOther.Location = New System.Drawing.Point(357, 47)
        Me.SolOther.MaxLength = 12
        Me.SolOther.Name = "SolOther"
        Me.SolOther.Size = New System.Drawing.Size(110, 23)
        Me.SolOther.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(6, 51)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(105, 13)
        Me.Label20.TabIndex = 58
        Me.Label20.Tag = "51"
        Me.Label20.Text = "Discount Amount : "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ContType
        '
        Me.ContType.AccessibleDescription = "S"
        Me.ContType.AccessibleName = "K"
        Me.ContType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContType.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ContType.FormattingEnabled = True
        Me.ContType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ContType.Location = New System.Drawing.Point(594, 18)
        Me.ContType.MaxLength = 50
        Me.ContType.Name = "ContType"
        Me.ContType.Size = New System.Drawing.Size(110, 24)
        Me.ContType.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(503, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 13)
        Me.Label8.TabIndex = 69
        Me.Label8.Tag = ""
        Me.Label8.Text = "Contract Type : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(764, 511)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(100, 28)
        Me.CmdNew.TabIndex = 6
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdExp
        '
        Me.CmdExp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExp.Image = CType(resources.GetObject("CmdExp.Image"), System.Drawing.Image)
        Me.CmdExp.Location = New System.Drawing.Point(552, 511)
        Me.CmdExp.Name = "CmdExp"
        Me.CmdExp.Size = New System.Drawing.Size(100, 28)
        Me.CmdExp.TabIndex = 8
        Me.CmdExp.Text = "Expenses"
        Me.CmdExp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExp.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst1)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(689, 172)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 16
        '
        'MoveFirst1
        '
        Me.MoveFirst1.BackgroundImage = CType(resources.GetObject("MoveFirst1.BackgroundImage"), System.Drawing.Image)
        Me.MoveFirst1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveFirst1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst1.Location = New System.Drawing.Point(3, 3)
        Me.MoveFirst1.Name = "MoveFirst1"
        Me.MoveFirst1.Size = New System.Drawing.Size(40, 22)
        Me.MoveFirst1.TabIndex = 3
        Me.MoveFirst1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveFirst1.UseVisualStyleBackColor = True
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
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Black
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Lime
        Me.Label22.Location = New System.Drawing.Point(12, 69)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(238, 19)
        Me.Label22.TabIndex = 68
        Me.Label22.Text = "Total Due"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ContType)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.ContractNo)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.CCode)
        Me.GroupBox4.Controls.Add(Me.TPayE)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Customer)
        Me.GroupBox4.Controls.Add(Me.SCode)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.SName)
        Me.GroupBox4.Controls.Add(Me.SDate)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(257, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(713, 84)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'ContractNo
        '
        Me.ContractNo.AccessibleDescription = "S"
        Me.ContractNo.AccessibleName = ""
        Me.ContractNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContractNo.BackColor = System.Drawing.Color.White
        Me.ContractNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ContractNo.Location = New System.Drawing.Point(594, 50)
        Me.ContractNo.MaxLength = 15
        Me.ContractNo.Name = "ContractNo"
        Me.ContractNo.ReadOnly = True
        Me.ContractNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ContractNo.Size = New System.Drawing.Size(110, 23)
        Me.ContractNo.TabIndex = 7
        Me.ContractNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(503, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 13)
        Me.Label16.TabIndex = 72
        Me.Label16.Tag = ""
        Me.Label16.Text = "Contract No : "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdBillPrint
        '
        Me.CmdBillPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdBillPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdBillPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBillPrint.Image = CType(resources.GetObject("CmdBillPrint.Image"), System.Drawing.Image)
        Me.CmdBillPrint.Location = New System.Drawing.Point(340, 511)
        Me.CmdBillPrint.Name = "CmdBillPrint"
        Me.CmdBillPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdBillPrint.TabIndex = 10
        Me.CmdBillPrint.Text = "Card Print"
        Me.CmdBillPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdBillPrint.UseVisualStyleBackColor = True
        '
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(117, 511)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(100, 28)
        Me.CmdImage.TabIndex = 12
        Me.CmdImage.Text = "Attached Docs"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 700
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
        'TSaleE2
        '
        Me.TSaleE2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TSaleE2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TSaleE2.ForeColor = System.Drawing.Color.Purple
        Me.TSaleE2.Location = New System.Drawing.Point(583, 179)
        Me.TSaleE2.Name = "TSaleE2"
        Me.TSaleE2.Size = New System.Drawing.Size(100, 17)
        Me.TSaleE2.TabIndex = 74
        Me.TSaleE2.TabStop = False
        Me.TSaleE2.Text = "Without VAT"
        Me.TSaleE2.UseVisualStyleBackColor = True
        '
        'FrmVELLANO50
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(984, 548)
        Me.Controls.Add(Me.TSaleE2)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.CmdBillPrint)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CmdExp)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdChange)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.SolNet)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(893, 587)
        Me.Name = "FrmVELLANO50"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchase Order & Quote ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopMnu.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TDG1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
