Partial Class FrmSNA30
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSNA30))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.DGUPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.CmdInsert1 = New System.Windows.Forms.Button()
        Me.CmdCopy1 = New System.Windows.Forms.Button()
        Me.CmdCut1 = New System.Windows.Forms.Button()
        Me.CmdPast1 = New System.Windows.Forms.Button()
        Me.CmdDel1 = New System.Windows.Forms.Button()
        Me.CmdFind1 = New System.Windows.Forms.Button()
        Me.Total1 = New System.Windows.Forms.TextBox()
        Me.SumNum1 = New System.Windows.Forms.TextBox()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdXls1_1 = New System.Windows.Forms.Button()
        Me.CmdQty1 = New System.Windows.Forms.Button()
        Me.CmdXls1 = New System.Windows.Forms.Button()
        Me.CmdFields1 = New System.Windows.Forms.Button()
        Me.CmdFields2 = New System.Windows.Forms.Button()
        Me.CmdXls2 = New System.Windows.Forms.Button()
        Me.CmdXls2_1 = New System.Windows.Forms.Button()
        Me.CmdQty2 = New System.Windows.Forms.Button()
        Me.CmdInsert2 = New System.Windows.Forms.Button()
        Me.CmdCopy2 = New System.Windows.Forms.Button()
        Me.CmdCut2 = New System.Windows.Forms.Button()
        Me.CmdPast2 = New System.Windows.Forms.Button()
        Me.CmdDel2 = New System.Windows.Forms.Button()
        Me.CmdFind2 = New System.Windows.Forms.Button()
        Me.Total2 = New System.Windows.Forms.TextBox()
        Me.SumNum2 = New System.Windows.Forms.TextBox()
        Me.CmdFields3 = New System.Windows.Forms.Button()
        Me.CmdXls3 = New System.Windows.Forms.Button()
        Me.CmdXls3_1 = New System.Windows.Forms.Button()
        Me.CmdQty3 = New System.Windows.Forms.Button()
        Me.CmdInsert3 = New System.Windows.Forms.Button()
        Me.CmdCopy3 = New System.Windows.Forms.Button()
        Me.CmdCut3 = New System.Windows.Forms.Button()
        Me.CmdPast3 = New System.Windows.Forms.Button()
        Me.CmdDel3 = New System.Windows.Forms.Button()
        Me.CmdFind3 = New System.Windows.Forms.Button()
        Me.Total3 = New System.Windows.Forms.TextBox()
        Me.SumNum3 = New System.Windows.Forms.TextBox()
        Me.CmdMake = New System.Windows.Forms.Button()
        Me.CmdRef1 = New System.Windows.Forms.Button()
        Me.CmdRef2 = New System.Windows.Forms.Button()
        Me.SumLines2 = New System.Windows.Forms.TextBox()
        Me.SumLines1 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.SumKg1 = New System.Windows.Forms.TextBox()
        Me.SumKg2 = New System.Windows.Forms.TextBox()
        Me.SumKg3 = New System.Windows.Forms.TextBox()
        Me.SumLines3 = New System.Windows.Forms.TextBox()
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Betwen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.CmdRef3 = New System.Windows.Forms.Button()
        Me.CmdPrice = New System.Windows.Forms.Button()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.RMoney10 = New System.Windows.Forms.CheckBox()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Customer = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TDate1 = New System.Windows.Forms.DateTimePicker()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TDate2 = New System.Windows.Forms.DateTimePicker()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.ACombo2 = New System.Windows.Forms.ComboBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TDate0 = New System.Windows.Forms.DateTimePicker()
        Me.ACombo0 = New System.Windows.Forms.ComboBox()
        Me.Text0 = New System.Windows.Forms.TextBox()
        Me.DG0 = New System.Windows.Forms.DataGridView()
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
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ACombo3 = New System.Windows.Forms.ComboBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.DG3 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.CmdCorrection = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SalesMan = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SolOther = New System.Windows.Forms.TextBox()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.CmdExp = New System.Windows.Forms.Button()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.CmdExp1 = New System.Windows.Forms.Button()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopMnu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DG0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(740, 47)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(110, 23)
        Me.SDate.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(853, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "تاريخ البطاقة : "
        '
        'NumInv
        '
        Me.NumInv.AccessibleDescription = "S"
        Me.NumInv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.ForeColor = System.Drawing.Color.Red
        Me.NumInv.Location = New System.Drawing.Point(740, 18)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumInv.Size = New System.Drawing.Size(110, 23)
        Me.NumInv.TabIndex = 0
        Me.NumInv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(853, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "رقم البطاقة : "
        '
        'TSale
        '
        Me.TSale.AccessibleDescription = "S"
        Me.TSale.AccessibleName = ""
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(118, 47)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(97, 24)
        Me.TSale.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(218, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "24"
        Me.Label1.Text = "طريقة التسعير : "
        Me.ToolTip1.SetToolTip(Me.Label1, "إعادة التسعير")
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 511)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
        Me.CmdExit.TabIndex = 12
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(631, 511)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(100, 28)
        Me.CmdSave.TabIndex = 5
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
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
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGMensure, Me.DGColor, Me.DGSerial, Me.DGQty, Me.DGType, Me.DGUPrice, Me.DGTotal, Me.DGNote, Me.Column2, Me.DGDate1, Me.DGDate2, Me.Column11, Me.Column10, Me.Column1, Me.Column18, Me.Column19, Me.Column21, Me.Column23})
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
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(905, 275)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 0
        Me.DG1.Tag = "1"
        '
        'DGStock
        '
        Me.DGStock.HeaderText = "المستودع"
        Me.DGStock.Name = "DGStock"
        Me.DGStock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGGroup
        '
        Me.DGGroup.HeaderText = "المجموعة"
        Me.DGGroup.Name = "DGGroup"
        Me.DGGroup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode
        '
        Me.DGCode.HeaderText = "رمز المادة"
        Me.DGCode.Name = "DGCode"
        Me.DGCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName
        '
        Me.DGName.HeaderText = "إسم المادة"
        Me.DGName.Name = "DGName"
        Me.DGName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGBarCode
        '
        Me.DGBarCode.HeaderText = "الباركود"
        Me.DGBarCode.Name = "DGBarCode"
        Me.DGBarCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMensure
        '
        Me.DGMensure.HeaderText = "القياس"
        Me.DGMensure.Name = "DGMensure"
        Me.DGMensure.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGColor
        '
        Me.DGColor.HeaderText = "اللون"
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
        Me.DGQty.HeaderText = "الكمية"
        Me.DGQty.Name = "DGQty"
        Me.DGQty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGType
        '
        Me.DGType.HeaderText = "الوحدة"
        Me.DGType.Name = "DGType"
        Me.DGType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGUPrice
        '
        Me.DGUPrice.HeaderText = "السعر الإفرادي"
        Me.DGUPrice.Name = "DGUPrice"
        Me.DGUPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTotal
        '
        Me.DGTotal.HeaderText = "السعر الإجمالي"
        Me.DGTotal.Name = "DGTotal"
        Me.DGTotal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote
        '
        Me.DGNote.HeaderText = "ملاحظات"
        Me.DGNote.Name = "DGNote"
        Me.DGNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.HeaderText = "حالة المواد"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate1
        '
        Me.DGDate1.HeaderText = "تاريخ الإنتاج"
        Me.DGDate1.Name = "DGDate1"
        Me.DGDate1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate2
        '
        Me.DGDate2.HeaderText = "تاريخ الصلاحية"
        Me.DGDate2.Name = "DGDate2"
        Me.DGDate2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column11
        '
        Me.Column11.HeaderText = "الكمية المتبقية"
        Me.Column11.Name = "Column11"
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column10
        '
        Me.Column10.HeaderText = "إسم المادة الثاني"
        Me.Column10.Name = "Column10"
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.HeaderText = "KG"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'Column18
        '
        Me.Column18.HeaderText = "Cost"
        Me.Column18.Name = "Column18"
        Me.Column18.Visible = False
        '
        'Column19
        '
        Me.Column19.HeaderText = "TypeE"
        Me.Column19.Name = "Column19"
        Me.Column19.Visible = False
        '
        'Column21
        '
        Me.Column21.HeaderText = "NumCode"
        Me.Column21.Name = "Column21"
        Me.Column21.Visible = False
        '
        'Column23
        '
        Me.Column23.HeaderText = "عامل تحويل"
        Me.Column23.Name = "Column23"
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Visible = False
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(789, 63)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 1
        Me.Text1.Tag = "1"
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AccessibleDescription = "S"
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(789, 91)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Tag = "1"
        Me.ACombo1.Visible = False
        '
        'CmdInsert1
        '
        Me.CmdInsert1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdInsert1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert1.Image = CType(resources.GetObject("CmdInsert1.Image"), System.Drawing.Image)
        Me.CmdInsert1.Location = New System.Drawing.Point(9, 295)
        Me.CmdInsert1.Name = "CmdInsert1"
        Me.CmdInsert1.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert1.TabIndex = 4
        Me.CmdInsert1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdInsert1, "إدراج سطر جديد")
        Me.CmdInsert1.UseVisualStyleBackColor = True
        '
        'CmdCopy1
        '
        Me.CmdCopy1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy1.Image = CType(resources.GetObject("CmdCopy1.Image"), System.Drawing.Image)
        Me.CmdCopy1.Location = New System.Drawing.Point(56, 295)
        Me.CmdCopy1.Name = "CmdCopy1"
        Me.CmdCopy1.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy1.TabIndex = 5
        Me.CmdCopy1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdCopy1, "نسخ سطر - F5")
        Me.CmdCopy1.UseVisualStyleBackColor = True
        '
        'CmdCut1
        '
        Me.CmdCut1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCut1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut1.Image = CType(resources.GetObject("CmdCut1.Image"), System.Drawing.Image)
        Me.CmdCut1.Location = New System.Drawing.Point(103, 295)
        Me.CmdCut1.Name = "CmdCut1"
        Me.CmdCut1.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut1.TabIndex = 6
        Me.CmdCut1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdCut1, "قص سطر - F6")
        Me.CmdCut1.UseVisualStyleBackColor = True
        '
        'CmdPast1
        '
        Me.CmdPast1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast1.Image = CType(resources.GetObject("CmdPast1.Image"), System.Drawing.Image)
        Me.CmdPast1.Location = New System.Drawing.Point(150, 295)
        Me.CmdPast1.Name = "CmdPast1"
        Me.CmdPast1.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast1.TabIndex = 7
        Me.CmdPast1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdPast1, "لصق سطر - F7")
        Me.CmdPast1.UseVisualStyleBackColor = True
        '
        'CmdDel1
        '
        Me.CmdDel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdDel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel1.Image = CType(resources.GetObject("CmdDel1.Image"), System.Drawing.Image)
        Me.CmdDel1.Location = New System.Drawing.Point(197, 295)
        Me.CmdDel1.Name = "CmdDel1"
        Me.CmdDel1.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel1.TabIndex = 8
        Me.CmdDel1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdDel1, "حذف سطر - F8")
        Me.CmdDel1.UseVisualStyleBackColor = True
        '
        'CmdFind1
        '
        Me.CmdFind1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFind1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind1.Image = CType(resources.GetObject("CmdFind1.Image"), System.Drawing.Image)
        Me.CmdFind1.Location = New System.Drawing.Point(244, 295)
        Me.CmdFind1.Name = "CmdFind1"
        Me.CmdFind1.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind1.TabIndex = 9
        Me.CmdFind1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdFind1, "بحث")
        Me.CmdFind1.UseVisualStyleBackColor = True
        '
        'Total1
        '
        Me.Total1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Total1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total1.ForeColor = System.Drawing.Color.Purple
        Me.Total1.Location = New System.Drawing.Point(810, 298)
        Me.Total1.MaxLength = 12
        Me.Total1.Name = "Total1"
        Me.Total1.ReadOnly = True
        Me.Total1.Size = New System.Drawing.Size(105, 23)
        Me.Total1.TabIndex = 20
        Me.Total1.TabStop = False
        Me.Total1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total1, "القيمة الإجمالية")
        '
        'SumNum1
        '
        Me.SumNum1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumNum1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum1.ForeColor = System.Drawing.Color.Purple
        Me.SumNum1.Location = New System.Drawing.Point(699, 298)
        Me.SumNum1.MaxLength = 12
        Me.SumNum1.Name = "SumNum1"
        Me.SumNum1.ReadOnly = True
        Me.SumNum1.Size = New System.Drawing.Size(105, 23)
        Me.SumNum1.TabIndex = 19
        Me.SumNum1.TabStop = False
        Me.SumNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum1, "مجموع الكميات")
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(843, 511)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdPrint.TabIndex = 3
        Me.CmdPrint.Text = "طباعة"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'CmdXls1_1
        '
        Me.CmdXls1_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls1_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1_1.Image = CType(resources.GetObject("CmdXls1_1.Image"), System.Drawing.Image)
        Me.CmdXls1_1.Location = New System.Drawing.Point(441, 295)
        Me.CmdXls1_1.Name = "CmdXls1_1"
        Me.CmdXls1_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1_1.TabIndex = 14
        Me.CmdXls1_1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdXls1_1, "تصدير إلى إكسيل")
        Me.CmdXls1_1.UseVisualStyleBackColor = True
        '
        'CmdQty1
        '
        Me.CmdQty1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdQty1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty1.Location = New System.Drawing.Point(291, 295)
        Me.CmdQty1.Name = "CmdQty1"
        Me.CmdQty1.Size = New System.Drawing.Size(97, 28)
        Me.CmdQty1.TabIndex = 11
        Me.CmdQty1.Tag = "1"
        Me.CmdQty1.Text = "جداء الكميات بعدد"
        Me.ToolTip1.SetToolTip(Me.CmdQty1, "جداء الكميات بعدد")
        Me.CmdQty1.UseVisualStyleBackColor = True
        '
        'CmdXls1
        '
        Me.CmdXls1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(394, 295)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 13
        Me.CmdXls1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "استيراد من إكسيل")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'CmdFields1
        '
        Me.CmdFields1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFields1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields1.Image = CType(resources.GetObject("CmdFields1.Image"), System.Drawing.Image)
        Me.CmdFields1.Location = New System.Drawing.Point(488, 295)
        Me.CmdFields1.Name = "CmdFields1"
        Me.CmdFields1.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields1.TabIndex = 15
        Me.CmdFields1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdFields1, "ضبط الحقول")
        Me.CmdFields1.UseVisualStyleBackColor = True
        '
        'CmdFields2
        '
        Me.CmdFields2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFields2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields2.Image = CType(resources.GetObject("CmdFields2.Image"), System.Drawing.Image)
        Me.CmdFields2.Location = New System.Drawing.Point(488, 295)
        Me.CmdFields2.Name = "CmdFields2"
        Me.CmdFields2.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields2.TabIndex = 13
        Me.CmdFields2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdFields2, "ضبط الحقول")
        Me.CmdFields2.UseVisualStyleBackColor = True
        '
        'CmdXls2
        '
        Me.CmdXls2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls2.Image = CType(resources.GetObject("CmdXls2.Image"), System.Drawing.Image)
        Me.CmdXls2.Location = New System.Drawing.Point(394, 295)
        Me.CmdXls2.Name = "CmdXls2"
        Me.CmdXls2.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls2.TabIndex = 11
        Me.CmdXls2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdXls2, "استيراد من إكسيل")
        Me.CmdXls2.UseVisualStyleBackColor = True
        '
        'CmdXls2_1
        '
        Me.CmdXls2_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls2_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls2_1.Image = CType(resources.GetObject("CmdXls2_1.Image"), System.Drawing.Image)
        Me.CmdXls2_1.Location = New System.Drawing.Point(441, 295)
        Me.CmdXls2_1.Name = "CmdXls2_1"
        Me.CmdXls2_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls2_1.TabIndex = 12
        Me.CmdXls2_1.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdXls2_1, "تصدير إلى إكسيل")
        Me.CmdXls2_1.UseVisualStyleBackColor = True
        '
        'CmdQty2
        '
        Me.CmdQty2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdQty2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty2.Location = New System.Drawing.Point(291, 295)
        Me.CmdQty2.Name = "CmdQty2"
        Me.CmdQty2.Size = New System.Drawing.Size(97, 28)
        Me.CmdQty2.TabIndex = 10
        Me.CmdQty2.Tag = "2"
        Me.CmdQty2.Text = "جداء الكميات بعدد"
        Me.ToolTip1.SetToolTip(Me.CmdQty2, "جداء الكميات بعدد")
        Me.CmdQty2.UseVisualStyleBackColor = True
        '
        'CmdInsert2
        '
        Me.CmdInsert2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdInsert2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert2.Image = CType(resources.GetObject("CmdInsert2.Image"), System.Drawing.Image)
        Me.CmdInsert2.Location = New System.Drawing.Point(9, 295)
        Me.CmdInsert2.Name = "CmdInsert2"
        Me.CmdInsert2.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert2.TabIndex = 4
        Me.CmdInsert2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdInsert2, "إدراج سطر جديد")
        Me.CmdInsert2.UseVisualStyleBackColor = True
        '
        'CmdCopy2
        '
        Me.CmdCopy2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy2.Image = CType(resources.GetObject("CmdCopy2.Image"), System.Drawing.Image)
        Me.CmdCopy2.Location = New System.Drawing.Point(56, 295)
        Me.CmdCopy2.Name = "CmdCopy2"
        Me.CmdCopy2.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy2.TabIndex = 5
        Me.CmdCopy2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdCopy2, "نسخ سطر - F5")
        Me.CmdCopy2.UseVisualStyleBackColor = True
        '
        'CmdCut2
        '
        Me.CmdCut2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCut2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut2.Image = CType(resources.GetObject("CmdCut2.Image"), System.Drawing.Image)
        Me.CmdCut2.Location = New System.Drawing.Point(103, 295)
        Me.CmdCut2.Name = "CmdCut2"
        Me.CmdCut2.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut2.TabIndex = 6
        Me.CmdCut2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdCut2, "قص سطر - F6")
        Me.CmdCut2.UseVisualStyleBackColor = True
        '
        'CmdPast2
        '
        Me.CmdPast2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPast2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast2.Image = CType(resources.GetObject("CmdPast2.Image"), System.Drawing.Image)
        Me.CmdPast2.Location = New System.Drawing.Point(150, 295)
        Me.CmdPast2.Name = "CmdPast2"
        Me.CmdPast2.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast2.TabIndex = 7
        Me.CmdPast2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdPast2, "لصق سطر - F7")
        Me.CmdPast2.UseVisualStyleBackColor = True
        '
        'CmdDel2
        '
        Me.CmdDel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdDel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel2.Image = CType(resources.GetObject("CmdDel2.Image"), System.Drawing.Image)
        Me.CmdDel2.Location = New System.Drawing.Point(197, 295)
        Me.CmdDel2.Name = "CmdDel2"
        Me.CmdDel2.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel2.TabIndex = 8
        Me.CmdDel2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdDel2, "حذف سطر - F8")
        Me.CmdDel2.UseVisualStyleBackColor = True
        '
        'CmdFind2
        '
        Me.CmdFind2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFind2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind2.Image = CType(resources.GetObject("CmdFind2.Image"), System.Drawing.Image)
        Me.CmdFind2.Location = New System.Drawing.Point(244, 295)
        Me.CmdFind2.Name = "CmdFind2"
        Me.CmdFind2.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind2.TabIndex = 9
        Me.CmdFind2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdFind2, "بحث")
        Me.CmdFind2.UseVisualStyleBackColor = True
        '
        'Total2
        '
        Me.Total2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Total2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total2.ForeColor = System.Drawing.Color.Purple
        Me.Total2.Location = New System.Drawing.Point(810, 298)
        Me.Total2.MaxLength = 12
        Me.Total2.Name = "Total2"
        Me.Total2.ReadOnly = True
        Me.Total2.Size = New System.Drawing.Size(105, 23)
        Me.Total2.TabIndex = 19
        Me.Total2.TabStop = False
        Me.Total2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total2, "القيمة الإجمالية")
        '
        'SumNum2
        '
        Me.SumNum2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumNum2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum2.ForeColor = System.Drawing.Color.Purple
        Me.SumNum2.Location = New System.Drawing.Point(699, 298)
        Me.SumNum2.MaxLength = 12
        Me.SumNum2.Name = "SumNum2"
        Me.SumNum2.ReadOnly = True
        Me.SumNum2.Size = New System.Drawing.Size(105, 23)
        Me.SumNum2.TabIndex = 18
        Me.SumNum2.TabStop = False
        Me.SumNum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum2, "مجموع الكميات")
        '
        'CmdFields3
        '
        Me.CmdFields3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFields3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields3.Image = CType(resources.GetObject("CmdFields3.Image"), System.Drawing.Image)
        Me.CmdFields3.Location = New System.Drawing.Point(432, 295)
        Me.CmdFields3.Name = "CmdFields3"
        Me.CmdFields3.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields3.TabIndex = 17
        Me.CmdFields3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdFields3, "ضبط الحقول")
        Me.CmdFields3.UseVisualStyleBackColor = True
        '
        'CmdXls3
        '
        Me.CmdXls3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls3.Image = CType(resources.GetObject("CmdXls3.Image"), System.Drawing.Image)
        Me.CmdXls3.Location = New System.Drawing.Point(338, 295)
        Me.CmdXls3.Name = "CmdXls3"
        Me.CmdXls3.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls3.TabIndex = 15
        Me.CmdXls3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdXls3, "استيراد من إكسيل")
        Me.CmdXls3.UseVisualStyleBackColor = True
        '
        'CmdXls3_1
        '
        Me.CmdXls3_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdXls3_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls3_1.Image = CType(resources.GetObject("CmdXls3_1.Image"), System.Drawing.Image)
        Me.CmdXls3_1.Location = New System.Drawing.Point(385, 295)
        Me.CmdXls3_1.Name = "CmdXls3_1"
        Me.CmdXls3_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls3_1.TabIndex = 16
        Me.CmdXls3_1.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdXls3_1, "تصدير إلى إكسيل")
        Me.CmdXls3_1.UseVisualStyleBackColor = True
        '
        'CmdQty3
        '
        Me.CmdQty3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdQty3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty3.Image = CType(resources.GetObject("CmdQty3.Image"), System.Drawing.Image)
        Me.CmdQty3.Location = New System.Drawing.Point(291, 295)
        Me.CmdQty3.Name = "CmdQty3"
        Me.CmdQty3.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty3.TabIndex = 14
        Me.CmdQty3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdQty3, "جداء الكميات بعدد")
        Me.CmdQty3.UseVisualStyleBackColor = True
        '
        'CmdInsert3
        '
        Me.CmdInsert3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdInsert3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert3.Image = CType(resources.GetObject("CmdInsert3.Image"), System.Drawing.Image)
        Me.CmdInsert3.Location = New System.Drawing.Point(9, 295)
        Me.CmdInsert3.Name = "CmdInsert3"
        Me.CmdInsert3.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert3.TabIndex = 8
        Me.CmdInsert3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdInsert3, "إدراج سطر جديد")
        Me.CmdInsert3.UseVisualStyleBackColor = True
        '
        'CmdCopy3
        '
        Me.CmdCopy3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy3.Image = CType(resources.GetObject("CmdCopy3.Image"), System.Drawing.Image)
        Me.CmdCopy3.Location = New System.Drawing.Point(56, 295)
        Me.CmdCopy3.Name = "CmdCopy3"
        Me.CmdCopy3.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy3.TabIndex = 9
        Me.CmdCopy3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdCopy3, "نسخ سطر - F5")
        Me.CmdCopy3.UseVisualStyleBackColor = True
        '
        'CmdCut3
        '
        Me.CmdCut3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCut3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut3.Image = CType(resources.GetObject("CmdCut3.Image"), System.Drawing.Image)
        Me.CmdCut3.Location = New System.Drawing.Point(103, 295)
        Me.CmdCut3.Name = "CmdCut3"
        Me.CmdCut3.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut3.TabIndex = 10
        Me.CmdCut3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdCut3, "قص سطر - F6")
        Me.CmdCut3.UseVisualStyleBackColor = True
        '
        'CmdPast3
        '
        Me.CmdPast3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPast3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast3.Image = CType(resources.GetObject("CmdPast3.Image"), System.Drawing.Image)
        Me.CmdPast3.Location = New System.Drawing.Point(150, 295)
        Me.CmdPast3.Name = "CmdPast3"
        Me.CmdPast3.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast3.TabIndex = 11
        Me.CmdPast3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdPast3, "لصق سطر - F7")
        Me.CmdPast3.UseVisualStyleBackColor = True
        '
        'CmdDel3
        '
        Me.CmdDel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdDel3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel3.Image = CType(resources.GetObject("CmdDel3.Image"), System.Drawing.Image)
        Me.CmdDel3.Location = New System.Drawing.Point(197, 295)
        Me.CmdDel3.Name = "CmdDel3"
        Me.CmdDel3.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel3.TabIndex = 12
        Me.CmdDel3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdDel3, "حذف سطر - F8")
        Me.CmdDel3.UseVisualStyleBackColor = True
        '
        'CmdFind3
        '
        Me.CmdFind3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFind3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind3.Image = CType(resources.GetObject("CmdFind3.Image"), System.Drawing.Image)
        Me.CmdFind3.Location = New System.Drawing.Point(244, 295)
        Me.CmdFind3.Name = "CmdFind3"
        Me.CmdFind3.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind3.TabIndex = 13
        Me.CmdFind3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdFind3, "بحث")
        Me.CmdFind3.UseVisualStyleBackColor = True
        '
        'Total3
        '
        Me.Total3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Total3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total3.ForeColor = System.Drawing.Color.Purple
        Me.Total3.Location = New System.Drawing.Point(810, 298)
        Me.Total3.MaxLength = 12
        Me.Total3.Name = "Total3"
        Me.Total3.ReadOnly = True
        Me.Total3.Size = New System.Drawing.Size(105, 23)
        Me.Total3.TabIndex = 21
        Me.Total3.TabStop = False
        Me.Total3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total3, "القيمة الإجمالية")
        '
        'SumNum3
        '
        Me.SumNum3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumNum3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum3.ForeColor = System.Drawing.Color.Purple
        Me.SumNum3.Location = New System.Drawing.Point(699, 298)
        Me.SumNum3.MaxLength = 12
        Me.SumNum3.Name = "SumNum3"
        Me.SumNum3.ReadOnly = True
        Me.SumNum3.Size = New System.Drawing.Size(105, 23)
        Me.SumNum3.TabIndex = 20
        Me.SumNum3.TabStop = False
        Me.SumNum3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum3, "مجموع الكميات")
        '
        'CmdMake
        '
        Me.CmdMake.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMake.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMake.Image = CType(resources.GetObject("CmdMake.Image"), System.Drawing.Image)
        Me.CmdMake.Location = New System.Drawing.Point(223, 511)
        Me.CmdMake.Name = "CmdMake"
        Me.CmdMake.Size = New System.Drawing.Size(100, 28)
        Me.CmdMake.TabIndex = 10
        Me.CmdMake.Text = "إنشاء"
        Me.CmdMake.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.CmdMake, "إنشاء بطاقة تصنيع من النموذج الحالي")
        Me.CmdMake.UseVisualStyleBackColor = True
        '
        'CmdRef1
        '
        Me.CmdRef1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRef1.BackgroundImage = CType(resources.GetObject("CmdRef1.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef1.Location = New System.Drawing.Point(535, 295)
        Me.CmdRef1.Name = "CmdRef1"
        Me.CmdRef1.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef1.TabIndex = 16
        Me.CmdRef1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.CmdRef1, "فرز المواد")
        Me.CmdRef1.UseVisualStyleBackColor = True
        '
        'CmdRef2
        '
        Me.CmdRef2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRef2.BackgroundImage = CType(resources.GetObject("CmdRef2.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef2.Location = New System.Drawing.Point(535, 295)
        Me.CmdRef2.Name = "CmdRef2"
        Me.CmdRef2.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef2.TabIndex = 14
        Me.CmdRef2.Tag = "2"
        Me.ToolTip1.SetToolTip(Me.CmdRef2, "فرز المواد")
        Me.CmdRef2.UseVisualStyleBackColor = True
        '
        'SumLines2
        '
        Me.SumLines2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumLines2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumLines2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumLines2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumLines2.ForeColor = System.Drawing.Color.Purple
        Me.SumLines2.Location = New System.Drawing.Point(588, 298)
        Me.SumLines2.MaxLength = 12
        Me.SumLines2.Name = "SumLines2"
        Me.SumLines2.ReadOnly = True
        Me.SumLines2.Size = New System.Drawing.Size(105, 23)
        Me.SumLines2.TabIndex = 17
        Me.SumLines2.TabStop = False
        Me.SumLines2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumLines2, "مجموع السطور")
        '
        'SumLines1
        '
        Me.SumLines1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumLines1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumLines1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumLines1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumLines1.ForeColor = System.Drawing.Color.Purple
        Me.SumLines1.Location = New System.Drawing.Point(588, 298)
        Me.SumLines1.MaxLength = 12
        Me.SumLines1.Name = "SumLines1"
        Me.SumLines1.ReadOnly = True
        Me.SumLines1.Size = New System.Drawing.Size(105, 23)
        Me.SumLines1.TabIndex = 18
        Me.SumLines1.TabStop = False
        Me.SumLines1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumLines1, "مجموع السطور")
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(418, 22)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(69, 13)
        Me.Label40.TabIndex = 78
        Me.Label40.Text = "نوع العملة : "
        Me.ToolTip1.SetToolTip(Me.Label40, "قائمة العملات")
        '
        'SumKg1
        '
        Me.SumKg1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumKg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumKg1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumKg1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumKg1.ForeColor = System.Drawing.Color.Purple
        Me.SumKg1.Location = New System.Drawing.Point(477, 298)
        Me.SumKg1.MaxLength = 12
        Me.SumKg1.Name = "SumKg1"
        Me.SumKg1.ReadOnly = True
        Me.SumKg1.Size = New System.Drawing.Size(105, 23)
        Me.SumKg1.TabIndex = 17
        Me.SumKg1.TabStop = False
        Me.SumKg1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumKg1, "إجمالي الوزن")
        '
        'SumKg2
        '
        Me.SumKg2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumKg2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumKg2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumKg2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumKg2.ForeColor = System.Drawing.Color.Purple
        Me.SumKg2.Location = New System.Drawing.Point(477, 298)
        Me.SumKg2.MaxLength = 12
        Me.SumKg2.Name = "SumKg2"
        Me.SumKg2.ReadOnly = True
        Me.SumKg2.Size = New System.Drawing.Size(105, 23)
        Me.SumKg2.TabIndex = 16
        Me.SumKg2.TabStop = False
        Me.SumKg2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumKg2, "إجمالي الوزن")
        '
        'SumKg3
        '
        Me.SumKg3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumKg3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumKg3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumKg3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumKg3.ForeColor = System.Drawing.Color.Purple
        Me.SumKg3.Location = New System.Drawing.Point(477, 298)
        Me.SumKg3.MaxLength = 12
        Me.SumKg3.Name = "SumKg3"
        Me.SumKg3.ReadOnly = True
        Me.SumKg3.Size = New System.Drawing.Size(105, 23)
        Me.SumKg3.TabIndex = 18
        Me.SumKg3.TabStop = False
        Me.SumKg3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumKg3, "إجمالي الوزن")
        '
        'SumLines3
        '
        Me.SumLines3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumLines3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumLines3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumLines3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumLines3.ForeColor = System.Drawing.Color.Purple
        Me.SumLines3.Location = New System.Drawing.Point(588, 298)
        Me.SumLines3.MaxLength = 12
        Me.SumLines3.Name = "SumLines3"
        Me.SumLines3.ReadOnly = True
        Me.SumLines3.Size = New System.Drawing.Size(105, 23)
        Me.SumLines3.TabIndex = 19
        Me.SumLines3.TabStop = False
        Me.SumLines3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumLines3, "مجموع السطور")
        '
        'Daen
        '
        Me.Daen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(669, 298)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(120, 23)
        Me.Daen.TabIndex = 12
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Daen, "مجموع دائن")
        '
        'Betwen
        '
        Me.Betwen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Betwen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Betwen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Betwen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Betwen.ForeColor = System.Drawing.Color.Purple
        Me.Betwen.Location = New System.Drawing.Point(543, 298)
        Me.Betwen.MaxLength = 12
        Me.Betwen.Name = "Betwen"
        Me.Betwen.ReadOnly = True
        Me.Betwen.Size = New System.Drawing.Size(120, 23)
        Me.Betwen.TabIndex = 13
        Me.Betwen.TabStop = False
        Me.Betwen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Betwen, "الفرق")
        '
        'Maden
        '
        Me.Maden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(795, 298)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(120, 23)
        Me.Maden.TabIndex = 11
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Maden, "مجموع مدين")
        '
        'CmdRef3
        '
        Me.CmdRef3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRef3.BackgroundImage = CType(resources.GetObject("CmdRef3.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef3.Location = New System.Drawing.Point(479, 295)
        Me.CmdRef3.Name = "CmdRef3"
        Me.CmdRef3.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef3.TabIndex = 18
        Me.CmdRef3.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.CmdRef3, "فرز المواد")
        Me.CmdRef3.UseVisualStyleBackColor = True
        '
        'CmdPrice
        '
        Me.CmdPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPrice.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdPrice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrice.Location = New System.Drawing.Point(582, 295)
        Me.CmdPrice.Name = "CmdPrice"
        Me.CmdPrice.Size = New System.Drawing.Size(84, 28)
        Me.CmdPrice.TabIndex = 15
        Me.CmdPrice.Tag = "2"
        Me.CmdPrice.Text = "تسعير المواد"
        Me.ToolTip1.SetToolTip(Me.CmdPrice, "إعادة تسعير المواد")
        Me.CmdPrice.UseVisualStyleBackColor = True
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripMenuItem2, Me.MoveAC})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PopMnu.Size = New System.Drawing.Size(165, 54)
        '
        'EditAC
        '
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(164, 22)
        Me.EditAC.Text = "فتح بطاقة الحساب"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(161, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(164, 22)
        Me.MoveAC.Text = "حركة حساب محدد"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.SolM)
        Me.GroupBox2.Controls.Add(Me.SMoney)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.RMoney10)
        Me.GroupBox2.Controls.Add(Me.CCode)
        Me.GroupBox2.Controls.Add(Me.Send)
        Me.GroupBox2.Controls.Add(Me.TSale)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Customer)
        Me.GroupBox2.Controls.Add(Me.SCode)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.SName)
        Me.GroupBox2.Controls.Add(Me.TPayE)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.SDate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Audit)
        Me.GroupBox2.Controls.Add(Me.SP)
        Me.GroupBox2.Controls.Add(Me.NumInv)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(931, 80)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(418, 51)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(73, 13)
        Me.Label39.TabIndex = 80
        Me.Label39.Text = "سعر التعادل : "
        '
        'SolM
        '
        Me.SolM.AccessibleDescription = "R"
        Me.SolM.AccessibleName = "K"
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(315, 47)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(100, 23)
        Me.SolM.TabIndex = 7
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(315, 18)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(100, 24)
        Me.SMoney.TabIndex = 6
        '
        'RMoney10
        '
        Me.RMoney10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RMoney10.ForeColor = System.Drawing.Color.Purple
        Me.RMoney10.Location = New System.Drawing.Point(6, 61)
        Me.RMoney10.Name = "RMoney10"
        Me.RMoney10.Size = New System.Drawing.Size(100, 17)
        Me.RMoney10.TabIndex = 13
        Me.RMoney10.TabStop = False
        Me.RMoney10.Text = "ترحيل الحسابات"
        Me.RMoney10.UseVisualStyleBackColor = True
        '
        'CCode
        '
        Me.CCode.AccessibleDescription = "S"
        Me.CCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CCode.BackColor = System.Drawing.SystemColors.Window
        Me.CCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CCode.Location = New System.Drawing.Point(539, 47)
        Me.CCode.MaxLength = 20
        Me.CCode.Name = "CCode"
        Me.CCode.Size = New System.Drawing.Size(110, 23)
        Me.CCode.TabIndex = 4
        '
        'Send
        '
        Me.Send.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Send.ForeColor = System.Drawing.Color.Purple
        Me.Send.Location = New System.Drawing.Point(6, 44)
        Me.Send.Name = "Send"
        Me.Send.Size = New System.Drawing.Size(100, 17)
        Me.Send.TabIndex = 12
        Me.Send.TabStop = False
        Me.Send.Text = "ترحيل المواد"
        Me.Send.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(652, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "مركز التكلفة : "
        '
        'Customer
        '
        Me.Customer.AccessibleDescription = "S"
        Me.Customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.Location = New System.Drawing.Point(499, 47)
        Me.Customer.MaxLength = 255
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(34, 23)
        Me.Customer.TabIndex = 5
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "N"
        Me.SCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCode.BackColor = System.Drawing.SystemColors.Window
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(539, 18)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(110, 23)
        Me.SCode.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(652, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 13)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "حساب وسيط : "
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(499, 18)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(34, 23)
        Me.SName.TabIndex = 3
        '
        'TPayE
        '
        Me.TPayE.AccessibleDescription = "S"
        Me.TPayE.AccessibleName = "K"
        Me.TPayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPayE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Location = New System.Drawing.Point(118, 18)
        Me.TPayE.MaxLength = 20
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Size = New System.Drawing.Size(97, 24)
        Me.TPayE.Sorted = True
        Me.TPayE.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(218, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "إسم الفرع : "
        '
        'Audit
        '
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(6, 27)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(100, 17)
        Me.Audit.TabIndex = 11
        Me.Audit.TabStop = False
        Me.Audit.Text = "بطاقة مدققة"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(6, 10)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(100, 17)
        Me.SP.TabIndex = 10
        Me.SP.TabStop = False
        Me.SP.Text = "بطاقة خاصة"
        Me.SP.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 93)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(931, 357)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CmdRef1)
        Me.TabPage1.Controls.Add(Me.CmdFields1)
        Me.TabPage1.Controls.Add(Me.CmdXls1)
        Me.TabPage1.Controls.Add(Me.CmdXls1_1)
        Me.TabPage1.Controls.Add(Me.CmdQty1)
        Me.TabPage1.Controls.Add(Me.TDate1)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Controls.Add(Me.ACombo1)
        Me.TabPage1.Controls.Add(Me.CmdInsert1)
        Me.TabPage1.Controls.Add(Me.CmdCopy1)
        Me.TabPage1.Controls.Add(Me.CmdCut1)
        Me.TabPage1.Controls.Add(Me.CmdPast1)
        Me.TabPage1.Controls.Add(Me.CmdDel1)
        Me.TabPage1.Controls.Add(Me.CmdFind1)
        Me.TabPage1.Controls.Add(Me.Total1)
        Me.TabPage1.Controls.Add(Me.SumNum1)
        Me.TabPage1.Controls.Add(Me.DG1)
        Me.TabPage1.Controls.Add(Me.SumLines1)
        Me.TabPage1.Controls.Add(Me.SumKg1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(923, 331)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " معلومات المواد المصنعة "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TDate1
        '
        Me.TDate1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate1.Location = New System.Drawing.Point(789, 119)
        Me.TDate1.Name = "TDate1"
        Me.TDate1.Size = New System.Drawing.Size(106, 23)
        Me.TDate1.TabIndex = 3
        Me.TDate1.Tag = "1"
        Me.TDate1.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TDate2)
        Me.TabPage2.Controls.Add(Me.CmdPrice)
        Me.TabPage2.Controls.Add(Me.CmdRef2)
        Me.TabPage2.Controls.Add(Me.CmdFields2)
        Me.TabPage2.Controls.Add(Me.CmdXls2)
        Me.TabPage2.Controls.Add(Me.CmdXls2_1)
        Me.TabPage2.Controls.Add(Me.CmdQty2)
        Me.TabPage2.Controls.Add(Me.Text2)
        Me.TabPage2.Controls.Add(Me.ACombo2)
        Me.TabPage2.Controls.Add(Me.CmdInsert2)
        Me.TabPage2.Controls.Add(Me.CmdCopy2)
        Me.TabPage2.Controls.Add(Me.CmdCut2)
        Me.TabPage2.Controls.Add(Me.CmdPast2)
        Me.TabPage2.Controls.Add(Me.CmdDel2)
        Me.TabPage2.Controls.Add(Me.CmdFind2)
        Me.TabPage2.Controls.Add(Me.Total2)
        Me.TabPage2.Controls.Add(Me.SumNum2)
        Me.TabPage2.Controls.Add(Me.DG2)
        Me.TabPage2.Controls.Add(Me.SumLines2)
        Me.TabPage2.Controls.Add(Me.SumKg2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(923, 331)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " معلومات المواد الأولية "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TDate2
        '
        Me.TDate2.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate2.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate2.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate2.Location = New System.Drawing.Point(789, 119)
        Me.TDate2.Name = "TDate2"
        Me.TDate2.Size = New System.Drawing.Size(106, 23)
        Me.TDate2.TabIndex = 20
        Me.TDate2.Tag = "2"
        Me.TDate2.Visible = False
        '
        'Text2
        '
        Me.Text2.AccessibleDescription = "S"
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(789, 63)
        Me.Text2.MaxLength = 50
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(106, 22)
        Me.Text2.TabIndex = 1
        Me.Text2.Tag = "2"
        Me.Text2.Visible = False
        '
        'ACombo2
        '
        Me.ACombo2.AccessibleDescription = "S"
        Me.ACombo2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo2.FormattingEnabled = True
        Me.ACombo2.Location = New System.Drawing.Point(789, 91)
        Me.ACombo2.Name = "ACombo2"
        Me.ACombo2.Size = New System.Drawing.Size(106, 22)
        Me.ACombo2.Sorted = True
        Me.ACombo2.TabIndex = 3
        Me.ACombo2.Tag = "2"
        Me.ACombo2.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DG2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.Column3, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.Column13, Me.Column12, Me.DataGridViewTextBoxColumn16, Me.Column16, Me.Column17, Me.Column22, Me.Column24})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle8
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(9, 12)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DG2.RowHeadersWidth = 50
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(905, 275)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 0
        Me.DG2.Tag = "2"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "المستودع"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "المجموعة"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "رمز المادة"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "إسم المادة"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "الباركود"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "القياس"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "اللون"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn6.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "الكمية"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "الوحدة"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "السعر الإفرادي"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "السعر الإجمالي"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "ملاحظات"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.HeaderText = "حالة المواد"
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "تاريخ الإنتاج"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "تاريخ الصلاحية"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column13
        '
        Me.Column13.HeaderText = "الكمية المتبقية"
        Me.Column13.Name = "Column13"
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column12
        '
        Me.Column12.HeaderText = "إسم المادة الثاني"
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "KG"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.Visible = False
        '
        'Column16
        '
        Me.Column16.HeaderText = "Cost"
        Me.Column16.Name = "Column16"
        Me.Column16.Visible = False
        '
        'Column17
        '
        Me.Column17.HeaderText = "TypeE"
        Me.Column17.Name = "Column17"
        Me.Column17.Visible = False
        '
        'Column22
        '
        Me.Column22.HeaderText = "NumCode"
        Me.Column22.Name = "Column22"
        Me.Column22.Visible = False
        '
        'Column24
        '
        Me.Column24.HeaderText = "عامل تحويل"
        Me.Column24.Name = "Column24"
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TDate0)
        Me.TabPage3.Controls.Add(Me.Daen)
        Me.TabPage3.Controls.Add(Me.Betwen)
        Me.TabPage3.Controls.Add(Me.Maden)
        Me.TabPage3.Controls.Add(Me.ACombo0)
        Me.TabPage3.Controls.Add(Me.Text0)
        Me.TabPage3.Controls.Add(Me.DG0)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(923, 331)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = " سند القيد المحاسبي "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TDate0
        '
        Me.TDate0.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate0.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate0.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate0.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate0.Location = New System.Drawing.Point(789, 119)
        Me.TDate0.Name = "TDate0"
        Me.TDate0.Size = New System.Drawing.Size(106, 23)
        Me.TDate0.TabIndex = 14
        Me.TDate0.Visible = False
        '
        'ACombo0
        '
        Me.ACombo0.AccessibleDescription = "S"
        Me.ACombo0.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo0.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo0.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo0.FormattingEnabled = True
        Me.ACombo0.Location = New System.Drawing.Point(789, 91)
        Me.ACombo0.Name = "ACombo0"
        Me.ACombo0.Size = New System.Drawing.Size(106, 22)
        Me.ACombo0.Sorted = True
        Me.ACombo0.TabIndex = 9
        Me.ACombo0.Visible = False
        '
        'Text0
        '
        Me.Text0.AccessibleDescription = "S"
        Me.Text0.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text0.Location = New System.Drawing.Point(789, 63)
        Me.Text0.MaxLength = 50
        Me.Text0.Name = "Text0"
        Me.Text0.Size = New System.Drawing.Size(106, 22)
        Me.Text0.TabIndex = 10
        Me.Text0.Visible = False
        '
        'DG0
        '
        Me.DG0.AllowUserToAddRows = False
        Me.DG0.AllowUserToDeleteRows = False
        Me.DG0.AllowUserToOrderColumns = True
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DG0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DG0.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG0.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.Column7, Me.Column8, Me.DGNote1, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.Column9})
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.DefaultCellStyle = DataGridViewCellStyle13
        Me.DG0.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG0.EnableHeadersVisualStyles = False
        Me.DG0.Location = New System.Drawing.Point(9, 12)
        Me.DG0.MultiSelect = False
        Me.DG0.Name = "DG0"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DG0.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.RowTemplate.ReadOnly = True
        Me.DG0.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG0.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG0.Size = New System.Drawing.Size(905, 275)
        Me.DG0.StandardTab = True
        Me.DG0.TabIndex = 0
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
        Me.DGMoney.HeaderText = "نوع العملة"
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
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "NumDoc"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.Visible = False
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "Type"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.Visible = False
        '
        'Column9
        '
        Me.Column9.HeaderText = "RMoney"
        Me.Column9.Name = "Column9"
        Me.Column9.Visible = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ACombo3)
        Me.TabPage4.Controls.Add(Me.CmdRef3)
        Me.TabPage4.Controls.Add(Me.SumLines3)
        Me.TabPage4.Controls.Add(Me.SumKg3)
        Me.TabPage4.Controls.Add(Me.Text3)
        Me.TabPage4.Controls.Add(Me.CmdXls3)
        Me.TabPage4.Controls.Add(Me.CmdFind3)
        Me.TabPage4.Controls.Add(Me.CmdFields3)
        Me.TabPage4.Controls.Add(Me.Total3)
        Me.TabPage4.Controls.Add(Me.SumNum3)
        Me.TabPage4.Controls.Add(Me.CmdDel3)
        Me.TabPage4.Controls.Add(Me.CmdPast3)
        Me.TabPage4.Controls.Add(Me.CmdXls3_1)
        Me.TabPage4.Controls.Add(Me.CmdCut3)
        Me.TabPage4.Controls.Add(Me.CmdQty3)
        Me.TabPage4.Controls.Add(Me.CmdCopy3)
        Me.TabPage4.Controls.Add(Me.CmdInsert3)
        Me.TabPage4.Controls.Add(Me.DG3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(923, 331)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = " معلومات تصحيح المواد "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ACombo3
        '
        Me.ACombo3.AccessibleDescription = "S"
        Me.ACombo3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo3.FormattingEnabled = True
        Me.ACombo3.Location = New System.Drawing.Point(789, 91)
        Me.ACombo3.Name = "ACombo3"
        Me.ACombo3.Size = New System.Drawing.Size(106, 22)
        Me.ACombo3.Sorted = True
        Me.ACombo3.TabIndex = 22
        Me.ACombo3.Tag = "3"
        Me.ACombo3.Visible = False
        '
        'Text3
        '
        Me.Text3.AccessibleDescription = "S"
        Me.Text3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text3.Location = New System.Drawing.Point(789, 63)
        Me.Text3.MaxLength = 50
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(106, 22)
        Me.Text3.TabIndex = 2
        Me.Text3.Tag = "3"
        Me.Text3.Visible = False
        '
        'DG3
        '
        Me.DG3.AllowUserToAddRows = False
        Me.DG3.AllowUserToDeleteRows = False
        Me.DG3.AllowUserToOrderColumns = True
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle15
        Me.DG3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DG3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.Column4, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.Column5, Me.Column6, Me.DataGridViewTextBoxColumn32, Me.Column14, Me.Column15, Me.Column20, Me.Column25})
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.DefaultCellStyle = DataGridViewCellStyle17
        Me.DG3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG3.EnableHeadersVisualStyles = False
        Me.DG3.Location = New System.Drawing.Point(9, 12)
        Me.DG3.MultiSelect = False
        Me.DG3.Name = "DG3"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DG3.RowHeadersWidth = 50
        Me.DG3.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowTemplate.ReadOnly = True
        Me.DG3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG3.Size = New System.Drawing.Size(905, 275)
        Me.DG3.StandardTab = True
        Me.DG3.TabIndex = 1
        Me.DG3.Tag = "3"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "المستودع"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "المجموعة"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "رمز المادة"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "إسم المادة"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "الباركود"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.HeaderText = "القياس"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.HeaderText = "اللون"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn22
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewTextBoxColumn22.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.HeaderText = "الكمية"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "الوحدة"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "السعر الإفرادي"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "السعر الإجمالي"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.HeaderText = "ملاحظات"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.HeaderText = "حالة المواد"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.HeaderText = "تاريخ الإنتاج"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.HeaderText = "تاريخ الصلاحية"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "الكمية المتبقية"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.HeaderText = "إسم المادة الثاني"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "KG"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.Visible = False
        '
        'Column14
        '
        Me.Column14.HeaderText = "Cost"
        Me.Column14.Name = "Column14"
        Me.Column14.Visible = False
        '
        'Column15
        '
        Me.Column15.HeaderText = "TypeE"
        Me.Column15.Name = "Column15"
        Me.Column15.Visible = False
        '
        'Column20
        '
        Me.Column20.HeaderText = "NumCode"
        Me.Column20.Name = "Column20"
        Me.Column20.Visible = False
        '
        'Column25
        '
        Me.Column25.HeaderText = "عامل تحويل"
        Me.Column25.Name = "Column25"
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Visible = False
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(11, 18)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(381, 23)
        Me.Note.TabIndex = 2
        '
        'CmdCorrection
        '
        Me.CmdCorrection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCorrection.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCorrection.Image = CType(resources.GetObject("CmdCorrection.Image"), System.Drawing.Image)
        Me.CmdCorrection.Location = New System.Drawing.Point(223, 511)
        Me.CmdCorrection.Name = "CmdCorrection"
        Me.CmdCorrection.Size = New System.Drawing.Size(100, 28)
        Me.CmdCorrection.TabIndex = 9
        Me.CmdCorrection.Text = "تصحيح المواد"
        Me.CmdCorrection.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdCorrection.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.SalesMan)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.SolOther)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 450)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(931, 52)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'SalesMan
        '
        Me.SalesMan.AccessibleDescription = "S"
        Me.SalesMan.AccessibleName = "K"
        Me.SalesMan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SalesMan.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SalesMan.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SalesMan.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SalesMan.FormattingEnabled = True
        Me.SalesMan.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SalesMan.Location = New System.Drawing.Point(485, 18)
        Me.SalesMan.MaxLength = 50
        Me.SalesMan.Name = "SalesMan"
        Me.SalesMan.Size = New System.Drawing.Size(152, 24)
        Me.SalesMan.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(640, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 65
        Me.Label18.Tag = "8"
        Me.Label18.Text = "المسؤول : "
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(395, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 63
        Me.Label17.Tag = "3"
        Me.Label17.Text = "ملاحظات : "
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(844, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 13)
        Me.Label19.TabIndex = 59
        Me.Label19.Tag = "50"
        Me.Label19.Text = "مبلغ المصاريف : "
        '
        'SolOther
        '
        Me.SolOther.AccessibleDescription = "R"
        Me.SolOther.AccessibleName = "K"
        Me.SolOther.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolOther.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolOther.Location = New System.Drawing.Point(731, 18)
        Me.SolOther.MaxLength = 12
        Me.SolOther.Name = "SolOther"
        Me.SolOther.Size = New System.Drawing.Size(110, 23)
        Me.SolOther.TabIndex = 0
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(737, 511)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(100, 28)
        Me.CmdNew.TabIndex = 4
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(662, 85)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 20
        '
        'MoveLast
        '
        Me.MoveLast.BackgroundImage = CType(resources.GetObject("MoveLast.BackgroundImage"), System.Drawing.Image)
        Me.MoveLast.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveLast.Location = New System.Drawing.Point(238, 3)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(40, 22)
        Me.MoveLast.TabIndex = 3
        Me.MoveLast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.BackgroundImage = CType(resources.GetObject("MoveNext.BackgroundImage"), System.Drawing.Image)
        Me.MoveNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveNext.Location = New System.Drawing.Point(192, 3)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(40, 22)
        Me.MoveNext.TabIndex = 2
        Me.MoveNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveNext.UseVisualStyleBackColor = True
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
        'MovePrevious
        '
        Me.MovePrevious.BackgroundImage = CType(resources.GetObject("MovePrevious.BackgroundImage"), System.Drawing.Image)
        Me.MovePrevious.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MovePrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MovePrevious.Location = New System.Drawing.Point(49, 3)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(40, 22)
        Me.MovePrevious.TabIndex = 1
        Me.MovePrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.BackgroundImage = CType(resources.GetObject("MoveFirst.BackgroundImage"), System.Drawing.Image)
        Me.MoveFirst.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MoveFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst.Location = New System.Drawing.Point(3, 3)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(40, 22)
        Me.MoveFirst.TabIndex = 0
        Me.MoveFirst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'CMnu
        '
        Me.CMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditLabel})
        Me.CMnu.Name = "ContextMenuStrip1"
        Me.CMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CMnu.Size = New System.Drawing.Size(153, 26)
        '
        'EditLabel
        '
        Me.EditLabel.Name = "EditLabel"
        Me.EditLabel.Size = New System.Drawing.Size(152, 22)
        Me.EditLabel.Text = "تغيير إسم الحقل"
        '
        'Timer1
        '
        Me.Timer1.Interval = 700
        '
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(117, 511)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(100, 28)
        Me.CmdImage.TabIndex = 11
        Me.CmdImage.Text = "مستندات مرفقة"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'CmdExp
        '
        Me.CmdExp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExp.Image = CType(resources.GetObject("CmdExp.Image"), System.Drawing.Image)
        Me.CmdExp.Location = New System.Drawing.Point(419, 511)
        Me.CmdExp.Name = "CmdExp"
        Me.CmdExp.Size = New System.Drawing.Size(100, 28)
        Me.CmdExp.TabIndex = 7
        Me.CmdExp.Text = "المصاريف"
        Me.CmdExp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExp.UseVisualStyleBackColor = True
        '
        'CmdMaster
        '
        Me.CmdMaster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(525, 511)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(100, 28)
        Me.CmdMaster.TabIndex = 6
        Me.CmdMaster.Text = "سند القيد"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'CmdExp1
        '
        Me.CmdExp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExp1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExp1.Location = New System.Drawing.Point(313, 511)
        Me.CmdExp1.Name = "CmdExp1"
        Me.CmdExp1.Size = New System.Drawing.Size(100, 28)
        Me.CmdExp1.TabIndex = 8
        Me.CmdExp1.Text = "قيد المصاريف"
        Me.CmdExp1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExp1.UseVisualStyleBackColor = True
        '
        'FrmSNA30
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(957, 548)
        Me.Controls.Add(Me.CmdExp1)
        Me.Controls.Add(Me.CmdExp)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdMake)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdCorrection)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(973, 587)
        Me.Name = "FrmSNA30"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تصنيع وتفكيك المواد ..."
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopMnu.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.DG0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
