Partial Class FrmSN3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSN3))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.NoInv = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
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
        Me.DGSerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMensure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGUPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Edit_E = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Move_E = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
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
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SolOther = New System.Windows.Forms.TextBox()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.TDate3 = New System.Windows.Forms.DateTimePicker()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.ACombo3 = New System.Windows.Forms.ComboBox()
        Me.DG3 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopMnu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NoInv
        '
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Items.AddRange(New Object() {"تجميع", "تفكيك", "تصحيح", "نموذج صنع"})
        Me.NoInv.Location = New System.Drawing.Point(647, 47)
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(110, 24)
        Me.NoInv.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(759, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 14)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "نوع البطاقة : "
        '
        'SDate
        '
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(136, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(110, 23)
        Me.SDate.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(248, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 14)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "تاريخ البطاقة : "
        '
        'NumInv
        '
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.Location = New System.Drawing.Point(647, 18)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.Size = New System.Drawing.Size(110, 23)
        Me.NumInv.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(759, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "رقم البطاقة : "
        '
        'TSale
        '
        Me.TSale.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TSale.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(136, 47)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(110, 24)
        Me.TSale.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(248, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "نوع التسـعير : "
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 495)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
        Me.CmdExit.TabIndex = 7
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(551, 495)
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
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGSerial, Me.DGMensure, Me.DGColor, Me.DGQty, Me.DGType, Me.DGUPrice, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column1})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(9, 12)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(826, 265)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 0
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
        'DGSerial
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGSerial.HeaderText = "Serial No"
        Me.DGSerial.Name = "DGSerial"
        Me.DGSerial.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(722, 54)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 1
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(722, 111)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Visible = False
        '
        'CmdInsert1
        '
        Me.CmdInsert1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert1.Image = CType(resources.GetObject("CmdInsert1.Image"), System.Drawing.Image)
        Me.CmdInsert1.Location = New System.Drawing.Point(9, 283)
        Me.CmdInsert1.Name = "CmdInsert1"
        Me.CmdInsert1.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert1.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmdInsert1, "إدراج سطر جديد")
        Me.CmdInsert1.UseVisualStyleBackColor = True
        '
        'CmdCopy1
        '
        Me.CmdCopy1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy1.Image = CType(resources.GetObject("CmdCopy1.Image"), System.Drawing.Image)
        Me.CmdCopy1.Location = New System.Drawing.Point(56, 283)
        Me.CmdCopy1.Name = "CmdCopy1"
        Me.CmdCopy1.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy1.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmdCopy1, "نسخ سطر - F5")
        Me.CmdCopy1.UseVisualStyleBackColor = True
        '
        'CmdCut1
        '
        Me.CmdCut1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut1.Image = CType(resources.GetObject("CmdCut1.Image"), System.Drawing.Image)
        Me.CmdCut1.Location = New System.Drawing.Point(103, 283)
        Me.CmdCut1.Name = "CmdCut1"
        Me.CmdCut1.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut1.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CmdCut1, "قص سطر - F6")
        Me.CmdCut1.UseVisualStyleBackColor = True
        '
        'CmdPast1
        '
        Me.CmdPast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast1.Image = CType(resources.GetObject("CmdPast1.Image"), System.Drawing.Image)
        Me.CmdPast1.Location = New System.Drawing.Point(150, 283)
        Me.CmdPast1.Name = "CmdPast1"
        Me.CmdPast1.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast1.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.CmdPast1, "لصق سطر - F7")
        Me.CmdPast1.UseVisualStyleBackColor = True
        '
        'CmdDel1
        '
        Me.CmdDel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel1.Image = CType(resources.GetObject("CmdDel1.Image"), System.Drawing.Image)
        Me.CmdDel1.Location = New System.Drawing.Point(197, 283)
        Me.CmdDel1.Name = "CmdDel1"
        Me.CmdDel1.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel1.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdDel1, "حذف سطر - F8")
        Me.CmdDel1.UseVisualStyleBackColor = True
        '
        'CmdFind1
        '
        Me.CmdFind1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind1.Image = CType(resources.GetObject("CmdFind1.Image"), System.Drawing.Image)
        Me.CmdFind1.Location = New System.Drawing.Point(244, 283)
        Me.CmdFind1.Name = "CmdFind1"
        Me.CmdFind1.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind1.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind1, "بحث")
        Me.CmdFind1.UseVisualStyleBackColor = True
        '
        'Total1
        '
        Me.Total1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total1.ForeColor = System.Drawing.Color.Purple
        Me.Total1.Location = New System.Drawing.Point(715, 286)
        Me.Total1.MaxLength = 12
        Me.Total1.Name = "Total1"
        Me.Total1.ReadOnly = True
        Me.Total1.Size = New System.Drawing.Size(120, 23)
        Me.Total1.TabIndex = 18
        Me.Total1.TabStop = False
        Me.Total1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total1, "القيمة الإجمالية")
        '
        'SumNum1
        '
        Me.SumNum1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum1.ForeColor = System.Drawing.Color.Purple
        Me.SumNum1.Location = New System.Drawing.Point(589, 286)
        Me.SumNum1.MaxLength = 12
        Me.SumNum1.Name = "SumNum1"
        Me.SumNum1.ReadOnly = True
        Me.SumNum1.Size = New System.Drawing.Size(120, 23)
        Me.SumNum1.TabIndex = 17
        Me.SumNum1.TabStop = False
        Me.SumNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum1, "مجموع الكميات")
        '
        'CmdPrint
        '
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(763, 495)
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
        Me.CmdXls1_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1_1.Image = CType(resources.GetObject("CmdXls1_1.Image"), System.Drawing.Image)
        Me.CmdXls1_1.Location = New System.Drawing.Point(385, 283)
        Me.CmdXls1_1.Name = "CmdXls1_1"
        Me.CmdXls1_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1_1.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdXls1_1, "تصدير إلى إكسيل")
        Me.CmdXls1_1.UseVisualStyleBackColor = True
        '
        'CmdQty1
        '
        Me.CmdQty1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty1.Image = CType(resources.GetObject("CmdQty1.Image"), System.Drawing.Image)
        Me.CmdQty1.Location = New System.Drawing.Point(291, 283)
        Me.CmdQty1.Name = "CmdQty1"
        Me.CmdQty1.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdQty1, "جداء الكميات بعدد")
        Me.CmdQty1.UseVisualStyleBackColor = True
        '
        'CmdXls1
        '
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(338, 283)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "استيراد من إكسيل")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'CmdFields1
        '
        Me.CmdFields1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields1.Image = CType(resources.GetObject("CmdFields1.Image"), System.Drawing.Image)
        Me.CmdFields1.Location = New System.Drawing.Point(432, 283)
        Me.CmdFields1.Name = "CmdFields1"
        Me.CmdFields1.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields1.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CmdFields1, "ضبط الحقول")
        Me.CmdFields1.UseVisualStyleBackColor = True
        '
        'CmdFields2
        '
        Me.CmdFields2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields2.Image = CType(resources.GetObject("CmdFields2.Image"), System.Drawing.Image)
        Me.CmdFields2.Location = New System.Drawing.Point(432, 283)
        Me.CmdFields2.Name = "CmdFields2"
        Me.CmdFields2.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields2.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdFields2, "ضبط الحقول")
        Me.CmdFields2.UseVisualStyleBackColor = True
        '
        'CmdXls2
        '
        Me.CmdXls2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls2.Image = CType(resources.GetObject("CmdXls2.Image"), System.Drawing.Image)
        Me.CmdXls2.Location = New System.Drawing.Point(338, 283)
        Me.CmdXls2.Name = "CmdXls2"
        Me.CmdXls2.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls2.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdXls2, "استيراد من إكسيل")
        Me.CmdXls2.UseVisualStyleBackColor = True
        '
        'CmdXls2_1
        '
        Me.CmdXls2_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls2_1.Image = CType(resources.GetObject("CmdXls2_1.Image"), System.Drawing.Image)
        Me.CmdXls2_1.Location = New System.Drawing.Point(385, 283)
        Me.CmdXls2_1.Name = "CmdXls2_1"
        Me.CmdXls2_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls2_1.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CmdXls2_1, "تصدير إلى إكسيل")
        Me.CmdXls2_1.UseVisualStyleBackColor = True
        '
        'CmdQty2
        '
        Me.CmdQty2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty2.Image = CType(resources.GetObject("CmdQty2.Image"), System.Drawing.Image)
        Me.CmdQty2.Location = New System.Drawing.Point(291, 283)
        Me.CmdQty2.Name = "CmdQty2"
        Me.CmdQty2.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty2.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdQty2, "جداء الكميات بعدد")
        Me.CmdQty2.UseVisualStyleBackColor = True
        '
        'CmdInsert2
        '
        Me.CmdInsert2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert2.Image = CType(resources.GetObject("CmdInsert2.Image"), System.Drawing.Image)
        Me.CmdInsert2.Location = New System.Drawing.Point(9, 283)
        Me.CmdInsert2.Name = "CmdInsert2"
        Me.CmdInsert2.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert2.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmdInsert2, "إدراج سطر جديد")
        Me.CmdInsert2.UseVisualStyleBackColor = True
        '
        'CmdCopy2
        '
        Me.CmdCopy2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy2.Image = CType(resources.GetObject("CmdCopy2.Image"), System.Drawing.Image)
        Me.CmdCopy2.Location = New System.Drawing.Point(56, 283)
        Me.CmdCopy2.Name = "CmdCopy2"
        Me.CmdCopy2.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmdCopy2, "نسخ سطر - F5")
        Me.CmdCopy2.UseVisualStyleBackColor = True
        '
        'CmdCut2
        '
        Me.CmdCut2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut2.Image = CType(resources.GetObject("CmdCut2.Image"), System.Drawing.Image)
        Me.CmdCut2.Location = New System.Drawing.Point(103, 283)
        Me.CmdCut2.Name = "CmdCut2"
        Me.CmdCut2.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut2.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CmdCut2, "قص سطر - F6")
        Me.CmdCut2.UseVisualStyleBackColor = True
        '
        'CmdPast2
        '
        Me.CmdPast2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast2.Image = CType(resources.GetObject("CmdPast2.Image"), System.Drawing.Image)
        Me.CmdPast2.Location = New System.Drawing.Point(150, 283)
        Me.CmdPast2.Name = "CmdPast2"
        Me.CmdPast2.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast2.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.CmdPast2, "لصق سطر - F7")
        Me.CmdPast2.UseVisualStyleBackColor = True
        '
        'CmdDel2
        '
        Me.CmdDel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel2.Image = CType(resources.GetObject("CmdDel2.Image"), System.Drawing.Image)
        Me.CmdDel2.Location = New System.Drawing.Point(197, 283)
        Me.CmdDel2.Name = "CmdDel2"
        Me.CmdDel2.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel2.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdDel2, "حذف سطر - F8")
        Me.CmdDel2.UseVisualStyleBackColor = True
        '
        'CmdFind2
        '
        Me.CmdFind2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind2.Image = CType(resources.GetObject("CmdFind2.Image"), System.Drawing.Image)
        Me.CmdFind2.Location = New System.Drawing.Point(244, 283)
        Me.CmdFind2.Name = "CmdFind2"
        Me.CmdFind2.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind2.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind2, "بحث")
        Me.CmdFind2.UseVisualStyleBackColor = True
        '
        'Total2
        '
        Me.Total2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total2.ForeColor = System.Drawing.Color.Purple
        Me.Total2.Location = New System.Drawing.Point(715, 286)
        Me.Total2.MaxLength = 12
        Me.Total2.Name = "Total2"
        Me.Total2.ReadOnly = True
        Me.Total2.Size = New System.Drawing.Size(120, 23)
        Me.Total2.TabIndex = 15
        Me.Total2.TabStop = False
        Me.Total2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total2, "القيمة الإجمالية")
        '
        'SumNum2
        '
        Me.SumNum2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum2.ForeColor = System.Drawing.Color.Purple
        Me.SumNum2.Location = New System.Drawing.Point(589, 286)
        Me.SumNum2.MaxLength = 12
        Me.SumNum2.Name = "SumNum2"
        Me.SumNum2.ReadOnly = True
        Me.SumNum2.Size = New System.Drawing.Size(120, 23)
        Me.SumNum2.TabIndex = 14
        Me.SumNum2.TabStop = False
        Me.SumNum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum2, "مجموع الكميات")
        '
        'CmdFields3
        '
        Me.CmdFields3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields3.Image = CType(resources.GetObject("CmdFields3.Image"), System.Drawing.Image)
        Me.CmdFields3.Location = New System.Drawing.Point(399, 410)
        Me.CmdFields3.Name = "CmdFields3"
        Me.CmdFields3.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields3.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.CmdFields3, "ضبط الحقول")
        Me.CmdFields3.UseVisualStyleBackColor = True
        '
        'CmdXls3
        '
        Me.CmdXls3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls3.Image = CType(resources.GetObject("CmdXls3.Image"), System.Drawing.Image)
        Me.CmdXls3.Location = New System.Drawing.Point(493, 410)
        Me.CmdXls3.Name = "CmdXls3"
        Me.CmdXls3.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls3.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CmdXls3, "استيراد من إكسيل")
        Me.CmdXls3.UseVisualStyleBackColor = True
        '
        'CmdXls3_1
        '
        Me.CmdXls3_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls3_1.Image = CType(resources.GetObject("CmdXls3_1.Image"), System.Drawing.Image)
        Me.CmdXls3_1.Location = New System.Drawing.Point(446, 410)
        Me.CmdXls3_1.Name = "CmdXls3_1"
        Me.CmdXls3_1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls3_1.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.CmdXls3_1, "تصدير إلى إكسيل")
        Me.CmdXls3_1.UseVisualStyleBackColor = True
        '
        'CmdQty3
        '
        Me.CmdQty3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty3.Image = CType(resources.GetObject("CmdQty3.Image"), System.Drawing.Image)
        Me.CmdQty3.Location = New System.Drawing.Point(540, 410)
        Me.CmdQty3.Name = "CmdQty3"
        Me.CmdQty3.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty3.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdQty3, "جداء الكميات بعدد")
        Me.CmdQty3.UseVisualStyleBackColor = True
        '
        'CmdInsert3
        '
        Me.CmdInsert3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert3.Image = CType(resources.GetObject("CmdInsert3.Image"), System.Drawing.Image)
        Me.CmdInsert3.Location = New System.Drawing.Point(822, 410)
        Me.CmdInsert3.Name = "CmdInsert3"
        Me.CmdInsert3.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert3.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdInsert3, "إدراج سطر جديد")
        Me.CmdInsert3.UseVisualStyleBackColor = True
        '
        'CmdCopy3
        '
        Me.CmdCopy3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy3.Image = CType(resources.GetObject("CmdCopy3.Image"), System.Drawing.Image)
        Me.CmdCopy3.Location = New System.Drawing.Point(775, 410)
        Me.CmdCopy3.Name = "CmdCopy3"
        Me.CmdCopy3.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy3.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdCopy3, "نسخ سطر - F5")
        Me.CmdCopy3.UseVisualStyleBackColor = True
        '
        'CmdCut3
        '
        Me.CmdCut3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut3.Image = CType(resources.GetObject("CmdCut3.Image"), System.Drawing.Image)
        Me.CmdCut3.Location = New System.Drawing.Point(728, 410)
        Me.CmdCut3.Name = "CmdCut3"
        Me.CmdCut3.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut3.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdCut3, "قص سطر - F6")
        Me.CmdCut3.UseVisualStyleBackColor = True
        '
        'CmdPast3
        '
        Me.CmdPast3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast3.Image = CType(resources.GetObject("CmdPast3.Image"), System.Drawing.Image)
        Me.CmdPast3.Location = New System.Drawing.Point(681, 410)
        Me.CmdPast3.Name = "CmdPast3"
        Me.CmdPast3.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast3.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdPast3, "لصق سطر - F7")
        Me.CmdPast3.UseVisualStyleBackColor = True
        '
        'CmdDel3
        '
        Me.CmdDel3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel3.Image = CType(resources.GetObject("CmdDel3.Image"), System.Drawing.Image)
        Me.CmdDel3.Location = New System.Drawing.Point(634, 410)
        Me.CmdDel3.Name = "CmdDel3"
        Me.CmdDel3.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel3.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CmdDel3, "حذف سطر - F8")
        Me.CmdDel3.UseVisualStyleBackColor = True
        '
        'CmdFind3
        '
        Me.CmdFind3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind3.Image = CType(resources.GetObject("CmdFind3.Image"), System.Drawing.Image)
        Me.CmdFind3.Location = New System.Drawing.Point(587, 410)
        Me.CmdFind3.Name = "CmdFind3"
        Me.CmdFind3.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind3.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdFind3, "بحث")
        Me.CmdFind3.UseVisualStyleBackColor = True
        '
        'Total3
        '
        Me.Total3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total3.ForeColor = System.Drawing.Color.Purple
        Me.Total3.Location = New System.Drawing.Point(12, 413)
        Me.Total3.MaxLength = 12
        Me.Total3.Name = "Total3"
        Me.Total3.ReadOnly = True
        Me.Total3.Size = New System.Drawing.Size(120, 23)
        Me.Total3.TabIndex = 19
        Me.Total3.TabStop = False
        Me.Total3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total3, "القيمة الإجمالية")
        '
        'SumNum3
        '
        Me.SumNum3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum3.ForeColor = System.Drawing.Color.Purple
        Me.SumNum3.Location = New System.Drawing.Point(138, 413)
        Me.SumNum3.MaxLength = 12
        Me.SumNum3.Name = "SumNum3"
        Me.SumNum3.ReadOnly = True
        Me.SumNum3.Size = New System.Drawing.Size(120, 23)
        Me.SumNum3.TabIndex = 18
        Me.SumNum3.TabStop = False
        Me.SumNum3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum3, "مجموع الكميات")
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Edit_E, Me.ToolStripMenuItem2, Me.Move_E})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PopMnu.Size = New System.Drawing.Size(156, 76)
        '
        'Edit_E
        '
        Me.Edit_E.Image = CType(resources.GetObject("Edit_E.Image"), System.Drawing.Image)
        Me.Edit_E.Name = "Edit_E"
        Me.Edit_E.Size = New System.Drawing.Size(155, 22)
        Me.Edit_E.Text = "فتح بطاقة المادة"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(152, 6)
        '
        'Move_E
        '
        Me.Move_E.Image = CType(resources.GetObject("Move_E.Image"), System.Drawing.Image)
        Me.Move_E.Name = "Move_E"
        Me.Move_E.Size = New System.Drawing.Size(155, 22)
        Me.Move_E.Text = "إظهار حركة المادة"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SDate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.NoInv)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Audit)
        Me.GroupBox2.Controls.Add(Me.SP)
        Me.GroupBox2.Controls.Add(Me.TSale)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.NumInv)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(851, 81)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'Audit
        '
        Me.Audit.AutoSize = True
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(10, 49)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(104, 20)
        Me.Audit.TabIndex = 5
        Me.Audit.TabStop = False
        Me.Audit.Text = "بطاقة مدققة"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.AutoSize = True
        Me.SP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(13, 22)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(101, 20)
        Me.SP.TabIndex = 4
        Me.SP.TabStop = False
        Me.SP.Text = "بطاقة خاصة"
        Me.SP.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(11, 91)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(852, 347)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CmdFields1)
        Me.TabPage1.Controls.Add(Me.CmdXls1)
        Me.TabPage1.Controls.Add(Me.CmdXls1_1)
        Me.TabPage1.Controls.Add(Me.CmdQty1)
        Me.TabPage1.Controls.Add(Me.TDate1)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Controls.Add(Me.ACombo1)
        Me.TabPage1.Controls.Add(Me.DG1)
        Me.TabPage1.Controls.Add(Me.CmdInsert1)
        Me.TabPage1.Controls.Add(Me.CmdCopy1)
        Me.TabPage1.Controls.Add(Me.CmdCut1)
        Me.TabPage1.Controls.Add(Me.CmdPast1)
        Me.TabPage1.Controls.Add(Me.CmdDel1)
        Me.TabPage1.Controls.Add(Me.CmdFind1)
        Me.TabPage1.Controls.Add(Me.Total1)
        Me.TabPage1.Controls.Add(Me.SumNum1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(844, 321)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " معلومات المواد الأصل "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TDate1
        '
        Me.TDate1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate1.Location = New System.Drawing.Point(722, 82)
        Me.TDate1.Name = "TDate1"
        Me.TDate1.Size = New System.Drawing.Size(106, 23)
        Me.TDate1.TabIndex = 3
        Me.TDate1.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CmdFields2)
        Me.TabPage2.Controls.Add(Me.CmdXls2)
        Me.TabPage2.Controls.Add(Me.CmdXls2_1)
        Me.TabPage2.Controls.Add(Me.CmdQty2)
        Me.TabPage2.Controls.Add(Me.TDate2)
        Me.TabPage2.Controls.Add(Me.Text2)
        Me.TabPage2.Controls.Add(Me.ACombo2)
        Me.TabPage2.Controls.Add(Me.DG2)
        Me.TabPage2.Controls.Add(Me.CmdInsert2)
        Me.TabPage2.Controls.Add(Me.CmdCopy2)
        Me.TabPage2.Controls.Add(Me.CmdCut2)
        Me.TabPage2.Controls.Add(Me.CmdPast2)
        Me.TabPage2.Controls.Add(Me.CmdDel2)
        Me.TabPage2.Controls.Add(Me.CmdFind2)
        Me.TabPage2.Controls.Add(Me.Total2)
        Me.TabPage2.Controls.Add(Me.SumNum2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(844, 321)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " معلومات المواد الجديدة "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TDate2
        '
        Me.TDate2.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate2.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate2.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate2.Location = New System.Drawing.Point(722, 82)
        Me.TDate2.Name = "TDate2"
        Me.TDate2.Size = New System.Drawing.Size(106, 23)
        Me.TDate2.TabIndex = 2
        Me.TDate2.Visible = False
        '
        'Text2
        '
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(722, 54)
        Me.Text2.MaxLength = 50
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(106, 22)
        Me.Text2.TabIndex = 1
        Me.Text2.Visible = False
        '
        'ACombo2
        '
        Me.ACombo2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo2.FormattingEnabled = True
        Me.ACombo2.Location = New System.Drawing.Point(722, 111)
        Me.ACombo2.Name = "ACombo2"
        Me.ACombo2.Size = New System.Drawing.Size(106, 22)
        Me.ACombo2.Sorted = True
        Me.ACombo2.TabIndex = 3
        Me.ACombo2.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16})
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle13
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(9, 12)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(826, 265)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 0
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
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn6.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.Visible = False
        '
        'Note
        '
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(13, 18)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(485, 23)
        Me.Note.TabIndex = 1
        '
        'CmdMaster
        '
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(445, 495)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(100, 28)
        Me.CmdMaster.TabIndex = 6
        Me.CmdMaster.Text = "تصحيح المواد"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.SolOther)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 437)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(851, 52)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(501, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 14)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "ملاحظـــات : "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(741, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(103, 14)
        Me.Label19.TabIndex = 59
        Me.Label19.Text = "مبلغ المصاريف : "
        '
        'SolOther
        '
        Me.SolOther.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolOther.Location = New System.Drawing.Point(628, 18)
        Me.SolOther.MaxLength = 12
        Me.SolOther.Name = "SolOther"
        Me.SolOther.Size = New System.Drawing.Size(110, 23)
        Me.SolOther.TabIndex = 0
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(657, 495)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(100, 28)
        Me.CmdNew.TabIndex = 4
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'TDate3
        '
        Me.TDate3.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate3.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate3.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate3.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate3.Location = New System.Drawing.Point(24, 161)
        Me.TDate3.Name = "TDate3"
        Me.TDate3.Size = New System.Drawing.Size(106, 23)
        Me.TDate3.TabIndex = 3
        Me.TDate3.Visible = False
        '
        'Text3
        '
        Me.Text3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text3.Location = New System.Drawing.Point(24, 133)
        Me.Text3.MaxLength = 50
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(106, 22)
        Me.Text3.TabIndex = 2
        Me.Text3.Visible = False
        '
        'ACombo3
        '
        Me.ACombo3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo3.FormattingEnabled = True
        Me.ACombo3.Location = New System.Drawing.Point(24, 190)
        Me.ACombo3.Name = "ACombo3"
        Me.ACombo3.Size = New System.Drawing.Size(106, 22)
        Me.ACombo3.Sorted = True
        Me.ACombo3.TabIndex = 4
        Me.ACombo3.Visible = False
        '
        'DG3
        '
        Me.DG3.AllowUserToAddRows = False
        Me.DG3.AllowUserToDeleteRows = False
        Me.DG3.AllowUserToOrderColumns = True
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DG3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DG3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.DefaultCellStyle = DataGridViewCellStyle15
        Me.DG3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG3.EnableHeadersVisualStyles = False
        Me.DG3.Location = New System.Drawing.Point(12, 91)
        Me.DG3.MultiSelect = False
        Me.DG3.Name = "DG3"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DG3.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowTemplate.ReadOnly = True
        Me.DG3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG3.Size = New System.Drawing.Size(851, 313)
        Me.DG3.StandardTab = True
        Me.DG3.TabIndex = 1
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
        'DataGridViewTextBoxColumn22
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn22.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.Visible = False
        '
        'FrmSN3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(877, 534)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdFields3)
        Me.Controls.Add(Me.CmdXls3)
        Me.Controls.Add(Me.CmdXls3_1)
        Me.Controls.Add(Me.CmdQty3)
        Me.Controls.Add(Me.TDate3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.ACombo3)
        Me.Controls.Add(Me.DG3)
        Me.Controls.Add(Me.CmdInsert3)
        Me.Controls.Add(Me.CmdCopy3)
        Me.Controls.Add(Me.CmdCut3)
        Me.Controls.Add(Me.CmdPast3)
        Me.Controls.Add(Me.CmdDel3)
        Me.Controls.Add(Me.CmdFind3)
        Me.Controls.Add(Me.Total3)
        Me.Controls.Add(Me.SumNum3)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(893, 572)
        Me.Name = "FrmSN3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تجميع وتفكيك المواد ..."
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
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
