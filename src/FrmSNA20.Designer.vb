Partial Class FrmSNA20
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSNA20))
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SolNet = New System.Windows.Forms.Label()
        Me.CmdSearch = New System.Windows.Forms.Button()
        Me.CmdCustomer = New System.Windows.Forms.Button()
        Me.CmdAddOrder = New System.Windows.Forms.Button()
        Me.CmdInvList = New System.Windows.Forms.Button()
        Me.CmdDraftList = New System.Windows.Forms.Button()
        Me.CmdPCash = New System.Windows.Forms.Button()
        Me.CmdPCredit = New System.Windows.Forms.Button()
        Me.CmdPOther = New System.Windows.Forms.Button()
        Me.CmdDraftSave = New System.Windows.Forms.Button()
        Me.CmdPrint3 = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdCashDrawer = New System.Windows.Forms.Button()
        Me.CmdDelOrder = New System.Windows.Forms.Button()
        Me.CmdPrint2 = New System.Windows.Forms.Button()
        Me.CmdPrint1 = New System.Windows.Forms.Button()
        Me.CmdRound = New System.Windows.Forms.Button()
        Me.CmdCalc = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.CmdFind = New System.Windows.Forms.Button()
        Me.CmdPast = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.CmdCut = New System.Windows.Forms.Button()
        Me.CmdCopy = New System.Windows.Forms.Button()
        Me.CmdInsert = New System.Windows.Forms.Button()
        Me.CmdQty = New System.Windows.Forms.Button()
        Me.CmdPrice = New System.Windows.Forms.Button()
        Me.CmdShift = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmdSaveNew = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel0 = New System.Windows.Forms.Panel()
        Me.SUser = New System.Windows.Forms.Label()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.Option0 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RMoney10 = New System.Windows.Forms.CheckBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.BBarCode = New System.Windows.Forms.TextBox()
        Me.TSaleE = New System.Windows.Forms.Label()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.GroupBox0 = New System.Windows.Forms.GroupBox()
        Me.FPay = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CmdACCB = New System.Windows.Forms.Button()
        Me.CmdACCA = New System.Windows.Forms.Button()
        Me.CustomerBalance = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CustomerMobile = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SalesMan = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.SolOther = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MVAT = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SolH = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TSale = New System.Windows.Forms.ComboBox()
        Me.NumOrder = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DG0 = New System.Windows.Forms.DataGridView()
        Me.DG0_C1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DG0_C2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumCode = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Customer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.PayTime = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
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
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.OldDG = New System.Windows.Forms.DataGridView()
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
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.STotal = New System.Windows.Forms.TextBox()
        Me.SSumNum = New System.Windows.Forms.TextBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.CmdNote = New System.Windows.Forms.Button()
        Me.CmdKg = New System.Windows.Forms.Button()
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.Panel0.SuspendLayout()
        Me.GroupBox0.SuspendLayout()
        CType(Me.DG0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OldDG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'SolNet
        '
        Me.SolNet.BackColor = System.Drawing.Color.Black
        Me.SolNet.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SolNet.ForeColor = System.Drawing.Color.Lime
        Me.SolNet.Location = New System.Drawing.Point(9, 9)
        Me.SolNet.Name = "SolNet"
        Me.SolNet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SolNet.Size = New System.Drawing.Size(238, 77)
        Me.SolNet.TabIndex = 69
        Me.SolNet.Text = "0.00"
        Me.SolNet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.SolNet, "صافي الفاتورة")
        '
        'CmdSearch
        '
        Me.CmdSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSearch.Location = New System.Drawing.Point(255, 29)
        Me.CmdSearch.Name = "CmdSearch"
        Me.CmdSearch.Size = New System.Drawing.Size(234, 28)
        Me.CmdSearch.TabIndex = 1
        Me.CmdSearch.Text = "بحث عن مادة"
        Me.CmdSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.CmdSearch, "بحث عن مادة")
        Me.CmdSearch.UseVisualStyleBackColor = True
        '
        'CmdCustomer
        '
        Me.CmdCustomer.BackColor = System.Drawing.Color.White
        Me.CmdCustomer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdCustomer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCustomer.ForeColor = System.Drawing.Color.Black
        Me.CmdCustomer.Image = CType(resources.GetObject("CmdCustomer.Image"), System.Drawing.Image)
        Me.CmdCustomer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdCustomer.Location = New System.Drawing.Point(6, 403)
        Me.CmdCustomer.Name = "CmdCustomer"
        Me.CmdCustomer.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdCustomer.Size = New System.Drawing.Size(126, 40)
        Me.CmdCustomer.TabIndex = 9
        Me.CmdCustomer.Tag = "10"
        Me.CmdCustomer.Text = "إسم الزبون"
        Me.CmdCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdCustomer, "إسم العميل")
        Me.CmdCustomer.UseVisualStyleBackColor = False
        '
        'CmdAddOrder
        '
        Me.CmdAddOrder.BackColor = System.Drawing.Color.White
        Me.CmdAddOrder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdAddOrder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdAddOrder.Image = CType(resources.GetObject("CmdAddOrder.Image"), System.Drawing.Image)
        Me.CmdAddOrder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdAddOrder.Location = New System.Drawing.Point(6, 491)
        Me.CmdAddOrder.Name = "CmdAddOrder"
        Me.CmdAddOrder.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdAddOrder.Size = New System.Drawing.Size(126, 40)
        Me.CmdAddOrder.TabIndex = 11
        Me.CmdAddOrder.Tag = "12"
        Me.CmdAddOrder.Text = "إضافة طلبات"
        Me.CmdAddOrder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdAddOrder, "إضافة طلبات جديدة للفاتورة")
        Me.CmdAddOrder.UseVisualStyleBackColor = False
        '
        'CmdInvList
        '
        Me.CmdInvList.BackColor = System.Drawing.Color.White
        Me.CmdInvList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdInvList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInvList.ForeColor = System.Drawing.Color.Black
        Me.CmdInvList.Image = CType(resources.GetObject("CmdInvList.Image"), System.Drawing.Image)
        Me.CmdInvList.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdInvList.Location = New System.Drawing.Point(6, 535)
        Me.CmdInvList.Name = "CmdInvList"
        Me.CmdInvList.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdInvList.Size = New System.Drawing.Size(126, 40)
        Me.CmdInvList.TabIndex = 12
        Me.CmdInvList.Tag = "13"
        Me.CmdInvList.Text = "قائمة الفواتير"
        Me.CmdInvList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdInvList, "قائمة الفواتير")
        Me.CmdInvList.UseVisualStyleBackColor = False
        '
        'CmdDraftList
        '
        Me.CmdDraftList.BackColor = System.Drawing.Color.White
        Me.CmdDraftList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdDraftList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDraftList.ForeColor = System.Drawing.Color.Black
        Me.CmdDraftList.Image = CType(resources.GetObject("CmdDraftList.Image"), System.Drawing.Image)
        Me.CmdDraftList.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdDraftList.Location = New System.Drawing.Point(6, 579)
        Me.CmdDraftList.Name = "CmdDraftList"
        Me.CmdDraftList.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdDraftList.Size = New System.Drawing.Size(126, 40)
        Me.CmdDraftList.TabIndex = 13
        Me.CmdDraftList.Tag = "14"
        Me.CmdDraftList.Text = "قائمة الطلبات"
        Me.CmdDraftList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdDraftList, "قائمة الطلبات")
        Me.CmdDraftList.UseVisualStyleBackColor = False
        '
        'CmdPCash
        '
        Me.CmdPCash.BackColor = System.Drawing.Color.White
        Me.CmdPCash.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPCash.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPCash.ForeColor = System.Drawing.Color.Black
        Me.CmdPCash.Image = CType(resources.GetObject("CmdPCash.Image"), System.Drawing.Image)
        Me.CmdPCash.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPCash.Location = New System.Drawing.Point(6, 51)
        Me.CmdPCash.Name = "CmdPCash"
        Me.CmdPCash.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPCash.Size = New System.Drawing.Size(126, 40)
        Me.CmdPCash.TabIndex = 1
        Me.CmdPCash.Tag = "2"
        Me.CmdPCash.Text = "تسديد نقداً"
        Me.CmdPCash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPCash, "تسديد نقداً")
        Me.CmdPCash.UseVisualStyleBackColor = False
        '
        'CmdPCredit
        '
        Me.CmdPCredit.BackColor = System.Drawing.Color.White
        Me.CmdPCredit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPCredit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPCredit.ForeColor = System.Drawing.Color.Black
        Me.CmdPCredit.Image = CType(resources.GetObject("CmdPCredit.Image"), System.Drawing.Image)
        Me.CmdPCredit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPCredit.Location = New System.Drawing.Point(6, 95)
        Me.CmdPCredit.Name = "CmdPCredit"
        Me.CmdPCredit.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPCredit.Size = New System.Drawing.Size(126, 40)
        Me.CmdPCredit.TabIndex = 2
        Me.CmdPCredit.Tag = "3"
        Me.CmdPCredit.Text = "بطاقة إئتمان"
        Me.CmdPCredit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPCredit, "تسديد بطاقة إئتمان")
        Me.CmdPCredit.UseVisualStyleBackColor = False
        '
        'CmdPOther
        '
        Me.CmdPOther.BackColor = System.Drawing.Color.White
        Me.CmdPOther.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPOther.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPOther.ForeColor = System.Drawing.Color.Black
        Me.CmdPOther.Image = CType(resources.GetObject("CmdPOther.Image"), System.Drawing.Image)
        Me.CmdPOther.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPOther.Location = New System.Drawing.Point(6, 139)
        Me.CmdPOther.Name = "CmdPOther"
        Me.CmdPOther.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPOther.Size = New System.Drawing.Size(126, 40)
        Me.CmdPOther.TabIndex = 3
        Me.CmdPOther.Tag = "4"
        Me.CmdPOther.Text = "تسديد مختلف"
        Me.CmdPOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPOther, "تسديد مختلف")
        Me.CmdPOther.UseVisualStyleBackColor = False
        '
        'CmdDraftSave
        '
        Me.CmdDraftSave.BackColor = System.Drawing.Color.White
        Me.CmdDraftSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdDraftSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDraftSave.ForeColor = System.Drawing.Color.Black
        Me.CmdDraftSave.Image = CType(resources.GetObject("CmdDraftSave.Image"), System.Drawing.Image)
        Me.CmdDraftSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdDraftSave.Location = New System.Drawing.Point(6, 183)
        Me.CmdDraftSave.Name = "CmdDraftSave"
        Me.CmdDraftSave.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdDraftSave.Size = New System.Drawing.Size(126, 40)
        Me.CmdDraftSave.TabIndex = 4
        Me.CmdDraftSave.Tag = "5"
        Me.CmdDraftSave.Text = "حفظ الطلب"
        Me.CmdDraftSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdDraftSave, "حفظ الطلب")
        Me.CmdDraftSave.UseVisualStyleBackColor = False
        '
        'CmdPrint3
        '
        Me.CmdPrint3.BackColor = System.Drawing.Color.White
        Me.CmdPrint3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPrint3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint3.Image = CType(resources.GetObject("CmdPrint3.Image"), System.Drawing.Image)
        Me.CmdPrint3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPrint3.Location = New System.Drawing.Point(6, 447)
        Me.CmdPrint3.Name = "CmdPrint3"
        Me.CmdPrint3.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPrint3.Size = New System.Drawing.Size(126, 40)
        Me.CmdPrint3.TabIndex = 10
        Me.CmdPrint3.Tag = "11"
        Me.CmdPrint3.Text = "طباعة A4"
        Me.CmdPrint3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPrint3, "طباعة A4")
        Me.CmdPrint3.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.Color.White
        Me.CmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdExit.Location = New System.Drawing.Point(6, 711)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdExit.Size = New System.Drawing.Size(126, 40)
        Me.CmdExit.TabIndex = 16
        Me.CmdExit.Tag = "17"
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdExit, "إغلاق")
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'CmdCashDrawer
        '
        Me.CmdCashDrawer.BackColor = System.Drawing.Color.White
        Me.CmdCashDrawer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdCashDrawer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCashDrawer.Image = CType(resources.GetObject("CmdCashDrawer.Image"), System.Drawing.Image)
        Me.CmdCashDrawer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdCashDrawer.Location = New System.Drawing.Point(6, 359)
        Me.CmdCashDrawer.Name = "CmdCashDrawer"
        Me.CmdCashDrawer.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdCashDrawer.Size = New System.Drawing.Size(126, 40)
        Me.CmdCashDrawer.TabIndex = 8
        Me.CmdCashDrawer.Tag = "9"
        Me.CmdCashDrawer.Text = "فتح الصندوق"
        Me.CmdCashDrawer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdCashDrawer, "فتح الصندوق")
        Me.CmdCashDrawer.UseVisualStyleBackColor = False
        '
        'CmdDelOrder
        '
        Me.CmdDelOrder.BackColor = System.Drawing.Color.White
        Me.CmdDelOrder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdDelOrder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDelOrder.Image = CType(resources.GetObject("CmdDelOrder.Image"), System.Drawing.Image)
        Me.CmdDelOrder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdDelOrder.Location = New System.Drawing.Point(6, 623)
        Me.CmdDelOrder.Name = "CmdDelOrder"
        Me.CmdDelOrder.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdDelOrder.Size = New System.Drawing.Size(126, 40)
        Me.CmdDelOrder.TabIndex = 14
        Me.CmdDelOrder.Tag = "15"
        Me.CmdDelOrder.Text = "إلغاء الطلب"
        Me.CmdDelOrder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdDelOrder, "إلغاء الطلب")
        Me.CmdDelOrder.UseVisualStyleBackColor = False
        '
        'CmdPrint2
        '
        Me.CmdPrint2.BackColor = System.Drawing.Color.White
        Me.CmdPrint2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPrint2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint2.Image = CType(resources.GetObject("CmdPrint2.Image"), System.Drawing.Image)
        Me.CmdPrint2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPrint2.Location = New System.Drawing.Point(6, 667)
        Me.CmdPrint2.Name = "CmdPrint2"
        Me.CmdPrint2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPrint2.Size = New System.Drawing.Size(126, 40)
        Me.CmdPrint2.TabIndex = 15
        Me.CmdPrint2.Tag = "16"
        Me.CmdPrint2.Text = "طباعة الطلب"
        Me.CmdPrint2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPrint2, "طباعة الطلب")
        Me.CmdPrint2.UseVisualStyleBackColor = False
        '
        'CmdPrint1
        '
        Me.CmdPrint1.BackColor = System.Drawing.Color.White
        Me.CmdPrint1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdPrint1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint1.Image = CType(resources.GetObject("CmdPrint1.Image"), System.Drawing.Image)
        Me.CmdPrint1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPrint1.Location = New System.Drawing.Point(6, 227)
        Me.CmdPrint1.Name = "CmdPrint1"
        Me.CmdPrint1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPrint1.Size = New System.Drawing.Size(126, 40)
        Me.CmdPrint1.TabIndex = 5
        Me.CmdPrint1.Tag = "6"
        Me.CmdPrint1.Text = "طباعة الفاتورة"
        Me.CmdPrint1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPrint1, "طباعة الفاتورة")
        Me.CmdPrint1.UseVisualStyleBackColor = False
        '
        'CmdRound
        '
        Me.CmdRound.BackColor = System.Drawing.Color.White
        Me.CmdRound.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdRound.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRound.Image = CType(resources.GetObject("CmdRound.Image"), System.Drawing.Image)
        Me.CmdRound.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdRound.Location = New System.Drawing.Point(6, 315)
        Me.CmdRound.Name = "CmdRound"
        Me.CmdRound.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdRound.Size = New System.Drawing.Size(126, 40)
        Me.CmdRound.TabIndex = 7
        Me.CmdRound.Tag = "8"
        Me.CmdRound.Text = "تقريب المجموع"
        Me.CmdRound.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdRound, "تقريب المجموع")
        Me.CmdRound.UseVisualStyleBackColor = False
        '
        'CmdCalc
        '
        Me.CmdCalc.BackColor = System.Drawing.Color.White
        Me.CmdCalc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCalc.Image = CType(resources.GetObject("CmdCalc.Image"), System.Drawing.Image)
        Me.CmdCalc.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdCalc.Location = New System.Drawing.Point(6, 271)
        Me.CmdCalc.Name = "CmdCalc"
        Me.CmdCalc.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdCalc.Size = New System.Drawing.Size(126, 40)
        Me.CmdCalc.TabIndex = 6
        Me.CmdCalc.Tag = "7"
        Me.CmdCalc.Text = "الحاسبة"
        Me.CmdCalc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdCalc, "الحاسبة")
        Me.CmdCalc.UseVisualStyleBackColor = False
        '
        'CmdNew
        '
        Me.CmdNew.BackColor = System.Drawing.Color.White
        Me.CmdNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdNew.Location = New System.Drawing.Point(6, 7)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdNew.Size = New System.Drawing.Size(126, 40)
        Me.CmdNew.TabIndex = 0
        Me.CmdNew.Tag = "1"
        Me.CmdNew.Text = "طلب جديد"
        Me.CmdNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdNew, "طلب جديد")
        Me.CmdNew.UseVisualStyleBackColor = False
        '
        'CmdRef
        '
        Me.CmdRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRef.BackColor = System.Drawing.Color.White
        Me.CmdRef.BackgroundImage = CType(resources.GetObject("CmdRef.BackgroundImage"), System.Drawing.Image)
        Me.CmdRef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdRef.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef.Location = New System.Drawing.Point(273, 539)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(41, 28)
        Me.CmdRef.TabIndex = 29
        Me.CmdRef.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdRef, "فرز المواد")
        Me.CmdRef.UseVisualStyleBackColor = False
        '
        'CmdFields
        '
        Me.CmdFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFields.BackColor = System.Drawing.Color.White
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Image = CType(resources.GetObject("CmdFields.Image"), System.Drawing.Image)
        Me.CmdFields.Location = New System.Drawing.Point(320, 539)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields.TabIndex = 28
        Me.CmdFields.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdFields, "ضبط الحقول")
        Me.CmdFields.UseVisualStyleBackColor = False
        '
        'CmdFind
        '
        Me.CmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFind.BackColor = System.Drawing.Color.White
        Me.CmdFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind.Image = CType(resources.GetObject("CmdFind.Image"), System.Drawing.Image)
        Me.CmdFind.Location = New System.Drawing.Point(367, 539)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind.TabIndex = 27
        Me.CmdFind.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdFind, "بحث")
        Me.CmdFind.UseVisualStyleBackColor = False
        '
        'CmdPast
        '
        Me.CmdPast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPast.BackColor = System.Drawing.Color.White
        Me.CmdPast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast.Image = CType(resources.GetObject("CmdPast.Image"), System.Drawing.Image)
        Me.CmdPast.Location = New System.Drawing.Point(461, 539)
        Me.CmdPast.Name = "CmdPast"
        Me.CmdPast.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast.TabIndex = 25
        Me.CmdPast.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdPast, "لصق سطر - F7")
        Me.CmdPast.UseVisualStyleBackColor = False
        '
        'CmdDel
        '
        Me.CmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDel.BackColor = System.Drawing.Color.White
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(414, 539)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel.TabIndex = 26
        Me.CmdDel.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdDel, "حذف سطر - F8")
        Me.CmdDel.UseVisualStyleBackColor = False
        '
        'CmdCut
        '
        Me.CmdCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCut.BackColor = System.Drawing.Color.White
        Me.CmdCut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut.Image = CType(resources.GetObject("CmdCut.Image"), System.Drawing.Image)
        Me.CmdCut.Location = New System.Drawing.Point(508, 539)
        Me.CmdCut.Name = "CmdCut"
        Me.CmdCut.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut.TabIndex = 24
        Me.CmdCut.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdCut, "قص سطر - F6")
        Me.CmdCut.UseVisualStyleBackColor = False
        '
        'CmdCopy
        '
        Me.CmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCopy.BackColor = System.Drawing.Color.White
        Me.CmdCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy.Image = CType(resources.GetObject("CmdCopy.Image"), System.Drawing.Image)
        Me.CmdCopy.Location = New System.Drawing.Point(555, 539)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy.TabIndex = 23
        Me.CmdCopy.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdCopy, "نسخ سطر - F5")
        Me.CmdCopy.UseVisualStyleBackColor = False
        '
        'CmdInsert
        '
        Me.CmdInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdInsert.BackColor = System.Drawing.Color.White
        Me.CmdInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert.Image = CType(resources.GetObject("CmdInsert.Image"), System.Drawing.Image)
        Me.CmdInsert.Location = New System.Drawing.Point(602, 539)
        Me.CmdInsert.Name = "CmdInsert"
        Me.CmdInsert.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert.TabIndex = 22
        Me.CmdInsert.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CmdInsert, "إدراج سطر جديد")
        Me.CmdInsert.UseVisualStyleBackColor = False
        '
        'CmdQty
        '
        Me.CmdQty.BackColor = System.Drawing.Color.White
        Me.CmdQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty.Image = CType(resources.GetObject("CmdQty.Image"), System.Drawing.Image)
        Me.CmdQty.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdQty.Location = New System.Drawing.Point(6, 799)
        Me.CmdQty.Name = "CmdQty"
        Me.CmdQty.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdQty.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CmdQty.Size = New System.Drawing.Size(126, 40)
        Me.CmdQty.TabIndex = 18
        Me.CmdQty.Tag = "19"
        Me.CmdQty.Text = "تعديل الكمية"
        Me.CmdQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdQty, "تعديل الكمية")
        Me.CmdQty.UseVisualStyleBackColor = False
        '
        'CmdPrice
        '
        Me.CmdPrice.BackColor = System.Drawing.Color.White
        Me.CmdPrice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrice.Image = CType(resources.GetObject("CmdPrice.Image"), System.Drawing.Image)
        Me.CmdPrice.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPrice.Location = New System.Drawing.Point(6, 843)
        Me.CmdPrice.Name = "CmdPrice"
        Me.CmdPrice.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdPrice.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CmdPrice.Size = New System.Drawing.Size(126, 40)
        Me.CmdPrice.TabIndex = 19
        Me.CmdPrice.Tag = "20"
        Me.CmdPrice.Text = "تعديل السعر"
        Me.CmdPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdPrice, "تعديل السعر")
        Me.CmdPrice.UseVisualStyleBackColor = False
        '
        'CmdShift
        '
        Me.CmdShift.BackColor = System.Drawing.Color.White
        Me.CmdShift.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdShift.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdShift.Image = CType(resources.GetObject("CmdShift.Image"), System.Drawing.Image)
        Me.CmdShift.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdShift.Location = New System.Drawing.Point(6, 755)
        Me.CmdShift.Name = "CmdShift"
        Me.CmdShift.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdShift.Size = New System.Drawing.Size(126, 40)
        Me.CmdShift.TabIndex = 17
        Me.CmdShift.Tag = "18"
        Me.CmdShift.Text = "وردية 4"
        Me.CmdShift.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdShift, "وردية 4")
        Me.CmdShift.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Purple
        Me.Label7.Location = New System.Drawing.Point(100, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 13)
        Me.Label7.TabIndex = 74
        Me.Label7.Tag = ""
        Me.Label7.Text = "طريقة التسعير : "
        Me.ToolTip1.SetToolTip(Me.Label7, "إعادة التسعير")
        '
        'CmdSaveNew
        '
        Me.CmdSaveNew.BackColor = System.Drawing.Color.White
        Me.CmdSaveNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdSaveNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSaveNew.Image = CType(resources.GetObject("CmdSaveNew.Image"), System.Drawing.Image)
        Me.CmdSaveNew.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdSaveNew.Location = New System.Drawing.Point(6, 887)
        Me.CmdSaveNew.Name = "CmdSaveNew"
        Me.CmdSaveNew.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.CmdSaveNew.Size = New System.Drawing.Size(126, 40)
        Me.CmdSaveNew.TabIndex = 20
        Me.CmdSaveNew.Tag = "21"
        Me.CmdSaveNew.Text = "حفظ وجديد"
        Me.CmdSaveNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.CmdSaveNew, "حفظ وجديد")
        Me.CmdSaveNew.UseVisualStyleBackColor = False
        '
        'MovePrevious
        '
        Me.MovePrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MovePrevious.BackColor = System.Drawing.Color.White
        Me.MovePrevious.BackgroundImage = CType(resources.GetObject("MovePrevious.BackgroundImage"), System.Drawing.Image)
        Me.MovePrevious.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MovePrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MovePrevious.Location = New System.Drawing.Point(73, 539)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(41, 28)
        Me.MovePrevious.TabIndex = 32
        Me.MovePrevious.TabStop = False
        Me.MovePrevious.UseVisualStyleBackColor = False
        Me.MovePrevious.Visible = False
        '
        'MoveNext
        '
        Me.MoveNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveNext.BackColor = System.Drawing.Color.White
        Me.MoveNext.BackgroundImage = CType(resources.GetObject("MoveNext.BackgroundImage"), System.Drawing.Image)
        Me.MoveNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MoveNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveNext.Location = New System.Drawing.Point(26, 539)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(41, 28)
        Me.MoveNext.TabIndex = 33
        Me.MoveNext.TabStop = False
        Me.MoveNext.UseVisualStyleBackColor = False
        Me.MoveNext.Visible = False
        '
        'MoveFirst
        '
        Me.MoveFirst.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveFirst.BackColor = System.Drawing.Color.White
        Me.MoveFirst.BackgroundImage = CType(resources.GetObject("MoveFirst.BackgroundImage"), System.Drawing.Image)
        Me.MoveFirst.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MoveFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst.Location = New System.Drawing.Point(120, 539)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(41, 28)
        Me.MoveFirst.TabIndex = 31
        Me.MoveFirst.TabStop = False
        Me.MoveFirst.UseVisualStyleBackColor = False
        Me.MoveFirst.Visible = False
        '
        'MoveLast
        '
        Me.MoveLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveLast.BackColor = System.Drawing.Color.White
        Me.MoveLast.BackgroundImage = CType(resources.GetObject("MoveLast.BackgroundImage"), System.Drawing.Image)
        Me.MoveLast.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MoveLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveLast.Location = New System.Drawing.Point(-21, 539)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(41, 28)
        Me.MoveLast.TabIndex = 34
        Me.MoveLast.TabStop = False
        Me.MoveLast.UseVisualStyleBackColor = False
        Me.MoveLast.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(574, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(311, 50)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "نقاط البيع النقدية"
        '
        'Panel0
        '
        Me.Panel0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel0.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel0.Controls.Add(Me.SUser)
        Me.Panel0.Controls.Add(Me.Label0)
        Me.Panel0.Controls.Add(Me.Option0)
        Me.Panel0.Controls.Add(Me.Label11)
        Me.Panel0.Controls.Add(Me.RMoney10)
        Me.Panel0.Controls.Add(Me.Send)
        Me.Panel0.Controls.Add(Me.Audit)
        Me.Panel0.Controls.Add(Me.SP)
        Me.Panel0.Controls.Add(Me.Option3)
        Me.Panel0.Controls.Add(Me.Option2)
        Me.Panel0.Controls.Add(Me.Option1)
        Me.Panel0.Controls.Add(Me.CmdSearch)
        Me.Panel0.Controls.Add(Me.Label22)
        Me.Panel0.Controls.Add(Me.SolNet)
        Me.Panel0.Controls.Add(Me.BBarCode)
        Me.Panel0.Controls.Add(Me.Label1)
        Me.Panel0.Controls.Add(Me.TSaleE)
        Me.Panel0.Controls.Add(Me.TPayE)
        Me.Panel0.Location = New System.Drawing.Point(0, 0)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(891, 96)
        Me.Panel0.TabIndex = 0
        '
        'SUser
        '
        Me.SUser.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SUser.ForeColor = System.Drawing.Color.Navy
        Me.SUser.Location = New System.Drawing.Point(496, 29)
        Me.SUser.Name = "SUser"
        Me.SUser.Size = New System.Drawing.Size(150, 28)
        Me.SUser.TabIndex = 83
        Me.SUser.Text = "إسم المستخدم"
        Me.SUser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label0
        '
        Me.Label0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label0.BackColor = System.Drawing.Color.Black
        Me.Label0.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label0.ForeColor = System.Drawing.Color.Lime
        Me.Label0.Location = New System.Drawing.Point(645, 57)
        Me.Label0.Name = "Label0"
        Me.Label0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label0.Size = New System.Drawing.Size(239, 33)
        Me.Label0.TabIndex = 80
        Me.Label0.Text = "0.00"
        Me.Label0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Option0
        '
        Me.Option0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option0.Location = New System.Drawing.Point(769, 66)
        Me.Option0.Name = "Option0"
        Me.Option0.Size = New System.Drawing.Size(85, 17)
        Me.Option0.TabIndex = 81
        Me.Option0.Text = "رقم الفاتورة"
        Me.Option0.UseVisualStyleBackColor = True
        Me.Option0.Visible = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(819, 66)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 13)
        Me.Label11.TabIndex = 79
        Me.Label11.Text = "إسم الفرع : "
        '
        'RMoney10
        '
        Me.RMoney10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RMoney10.ForeColor = System.Drawing.Color.Purple
        Me.RMoney10.Location = New System.Drawing.Point(259, 7)
        Me.RMoney10.Name = "RMoney10"
        Me.RMoney10.Size = New System.Drawing.Size(100, 17)
        Me.RMoney10.TabIndex = 77
        Me.RMoney10.TabStop = False
        Me.RMoney10.Text = "ترحيل الحسابات"
        Me.RMoney10.UseVisualStyleBackColor = True
        '
        'Send
        '
        Me.Send.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Send.ForeColor = System.Drawing.Color.Purple
        Me.Send.Location = New System.Drawing.Point(365, 7)
        Me.Send.Name = "Send"
        Me.Send.Size = New System.Drawing.Size(100, 17)
        Me.Send.TabIndex = 76
        Me.Send.TabStop = False
        Me.Send.Text = "ترحيل المواد"
        Me.Send.UseVisualStyleBackColor = True
        '
        'Audit
        '
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(471, 7)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(100, 17)
        Me.Audit.TabIndex = 75
        Me.Audit.TabStop = False
        Me.Audit.Text = "ضريبة مضافة"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(577, 7)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(100, 17)
        Me.SP.TabIndex = 74
        Me.SP.TabStop = False
        Me.SP.Text = "فاتورة خاصة"
        Me.SP.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(496, 66)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(85, 17)
        Me.Option3.TabIndex = 73
        Me.Option3.Text = "Serial No"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(587, 66)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(85, 17)
        Me.Option2.TabIndex = 72
        Me.Option2.Text = "رمز مادة"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(678, 66)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(85, 17)
        Me.Option1.TabIndex = 71
        Me.Option1.TabStop = True
        Me.Option1.Text = "باركود"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Black
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Lime
        Me.Label22.Location = New System.Drawing.Point(9, 67)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(238, 19)
        Me.Label22.TabIndex = 70
        Me.Label22.Text = "Total Due"
        '
        'BBarCode
        '
        Me.BBarCode.AccessibleDescription = "S"
        Me.BBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.BBarCode.Location = New System.Drawing.Point(255, 63)
        Me.BBarCode.MaxLength = 30
        Me.BBarCode.Name = "BBarCode"
        Me.BBarCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BBarCode.Size = New System.Drawing.Size(234, 23)
        Me.BBarCode.TabIndex = 0
        Me.BBarCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TSaleE
        '
        Me.TSaleE.AutoSize = True
        Me.TSaleE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TSaleE.ForeColor = System.Drawing.Color.Black
        Me.TSaleE.Location = New System.Drawing.Point(775, 68)
        Me.TSaleE.Name = "TSaleE"
        Me.TSaleE.Size = New System.Drawing.Size(66, 13)
        Me.TSaleE.TabIndex = 82
        Me.TSaleE.Text = "Invoice No"
        Me.TSaleE.Visible = False
        '
        'TPayE
        '
        Me.TPayE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TPayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPayE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Location = New System.Drawing.Point(706, 62)
        Me.TPayE.MaxLength = 20
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Size = New System.Drawing.Size(110, 24)
        Me.TPayE.Sorted = True
        Me.TPayE.TabIndex = 78
        Me.TPayE.TabStop = False
        '
        'GroupBox0
        '
        Me.GroupBox0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox0.Controls.Add(Me.FPay)
        Me.GroupBox0.Controls.Add(Me.Label15)
        Me.GroupBox0.Controls.Add(Me.CmdACCB)
        Me.GroupBox0.Controls.Add(Me.CmdACCA)
        Me.GroupBox0.Controls.Add(Me.CustomerBalance)
        Me.GroupBox0.Controls.Add(Me.Label13)
        Me.GroupBox0.Controls.Add(Me.CustomerMobile)
        Me.GroupBox0.Controls.Add(Me.Label14)
        Me.GroupBox0.Controls.Add(Me.SalesMan)
        Me.GroupBox0.Controls.Add(Me.Label18)
        Me.GroupBox0.Controls.Add(Me.Label17)
        Me.GroupBox0.Controls.Add(Me.Note)
        Me.GroupBox0.Controls.Add(Me.SolOther)
        Me.GroupBox0.Controls.Add(Me.Label9)
        Me.GroupBox0.Controls.Add(Me.MVAT)
        Me.GroupBox0.Controls.Add(Me.Label12)
        Me.GroupBox0.Controls.Add(Me.SolH)
        Me.GroupBox0.Controls.Add(Me.Label20)
        Me.GroupBox0.Controls.Add(Me.TSale)
        Me.GroupBox0.Controls.Add(Me.Label7)
        Me.GroupBox0.Controls.Add(Me.NumOrder)
        Me.GroupBox0.Controls.Add(Me.Label4)
        Me.GroupBox0.Controls.Add(Me.SDate)
        Me.GroupBox0.Controls.Add(Me.Label6)
        Me.GroupBox0.Controls.Add(Me.DG0)
        Me.GroupBox0.Controls.Add(Me.Label10)
        Me.GroupBox0.Controls.Add(Me.NumCode)
        Me.GroupBox0.Controls.Add(Me.Label8)
        Me.GroupBox0.Controls.Add(Me.Customer)
        Me.GroupBox0.Controls.Add(Me.Label5)
        Me.GroupBox0.Controls.Add(Me.SName)
        Me.GroupBox0.Controls.Add(Me.PayTime)
        Me.GroupBox0.Controls.Add(Me.Label2)
        Me.GroupBox0.Controls.Add(Me.NumInv)
        Me.GroupBox0.Controls.Add(Me.Label3)
        Me.GroupBox0.Location = New System.Drawing.Point(7, 99)
        Me.GroupBox0.Name = "GroupBox0"
        Me.GroupBox0.Size = New System.Drawing.Size(239, 471)
        Me.GroupBox0.TabIndex = 1
        Me.GroupBox0.TabStop = False
        '
        'FPay
        '
        Me.FPay.AccessibleName = "K"
        Me.FPay.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FPay.CalendarForeColor = System.Drawing.Color.Navy
        Me.FPay.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FPay.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FPay.Location = New System.Drawing.Point(123, 329)
        Me.FPay.Name = "FPay"
        Me.FPay.Size = New System.Drawing.Size(108, 23)
        Me.FPay.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(123, 313)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 93
        Me.Label15.Text = "تاريخ التسليم : "
        '
        'CmdACCB
        '
        Me.CmdACCB.BackColor = System.Drawing.Color.White
        Me.CmdACCB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdACCB.Image = CType(resources.GetObject("CmdACCB.Image"), System.Drawing.Image)
        Me.CmdACCB.Location = New System.Drawing.Point(8, 200)
        Me.CmdACCB.Name = "CmdACCB"
        Me.CmdACCB.Size = New System.Drawing.Size(23, 23)
        Me.CmdACCB.TabIndex = 91
        Me.CmdACCB.TabStop = False
        Me.CmdACCB.UseVisualStyleBackColor = False
        '
        'CmdACCA
        '
        Me.CmdACCA.BackColor = System.Drawing.Color.White
        Me.CmdACCA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdACCA.Image = CType(resources.GetObject("CmdACCA.Image"), System.Drawing.Image)
        Me.CmdACCA.Location = New System.Drawing.Point(8, 157)
        Me.CmdACCA.Name = "CmdACCA"
        Me.CmdACCA.Size = New System.Drawing.Size(23, 23)
        Me.CmdACCA.TabIndex = 90
        Me.CmdACCA.TabStop = False
        Me.CmdACCA.UseVisualStyleBackColor = False
        '
        'CustomerBalance
        '
        Me.CustomerBalance.AccessibleDescription = "R"
        Me.CustomerBalance.AccessibleName = "K"
        Me.CustomerBalance.BackColor = System.Drawing.Color.White
        Me.CustomerBalance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CustomerBalance.Location = New System.Drawing.Point(8, 243)
        Me.CustomerBalance.MaxLength = 12
        Me.CustomerBalance.Name = "CustomerBalance"
        Me.CustomerBalance.ReadOnly = True
        Me.CustomerBalance.Size = New System.Drawing.Size(108, 23)
        Me.CustomerBalance.TabIndex = 9
        '
        'Label13
        '
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(8, 227)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 13)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "قيمة المبيعات : "
        '
        'CustomerMobile
        '
        Me.CustomerMobile.AccessibleDescription = "S"
        Me.CustomerMobile.AccessibleName = "K"
        Me.CustomerMobile.BackColor = System.Drawing.Color.White
        Me.CustomerMobile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CustomerMobile.Location = New System.Drawing.Point(123, 243)
        Me.CustomerMobile.MaxLength = 15
        Me.CustomerMobile.Name = "CustomerMobile"
        Me.CustomerMobile.Size = New System.Drawing.Size(108, 23)
        Me.CustomerMobile.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Purple
        Me.Label14.Location = New System.Drawing.Point(123, 227)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 13)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "رقم الهاتف : "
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
        Me.SalesMan.Location = New System.Drawing.Point(8, 329)
        Me.SalesMan.MaxLength = 50
        Me.SalesMan.Name = "SalesMan"
        Me.SalesMan.Size = New System.Drawing.Size(108, 24)
        Me.SalesMan.TabIndex = 14
        '
        'Label18
        '
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Purple
        Me.Label18.Location = New System.Drawing.Point(8, 313)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(105, 13)
        Me.Label18.TabIndex = 85
        Me.Label18.Text = "إسم البائع : "
        '
        'Label17
        '
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Purple
        Me.Label17.Location = New System.Drawing.Point(8, 356)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(220, 13)
        Me.Label17.TabIndex = 83
        Me.Label17.Text = "ملاحظات : "
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.BackColor = System.Drawing.Color.White
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(8, 372)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(223, 23)
        Me.Note.TabIndex = 15
        '
        'SolOther
        '
        Me.SolOther.AccessibleDescription = "R"
        Me.SolOther.AccessibleName = "K"
        Me.SolOther.BackColor = System.Drawing.Color.White
        Me.SolOther.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolOther.Location = New System.Drawing.Point(8, 286)
        Me.SolOther.MaxLength = 12
        Me.SolOther.Name = "SolOther"
        Me.SolOther.Size = New System.Drawing.Size(70, 23)
        Me.SolOther.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Purple
        Me.Label9.Location = New System.Drawing.Point(8, 270)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 81
        Me.Label9.Text = "الإضافي : "
        '
        'MVAT
        '
        Me.MVAT.AccessibleDescription = "R"
        Me.MVAT.AccessibleName = "K"
        Me.MVAT.BackColor = System.Drawing.Color.White
        Me.MVAT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.MVAT.Location = New System.Drawing.Point(84, 286)
        Me.MVAT.MaxLength = 12
        Me.MVAT.Name = "MVAT"
        Me.MVAT.Size = New System.Drawing.Size(70, 23)
        Me.MVAT.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Purple
        Me.Label12.Location = New System.Drawing.Point(84, 270)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 13)
        Me.Label12.TabIndex = 79
        Me.Label12.Text = "الضريبة : "
        '
        'SolH
        '
        Me.SolH.AccessibleDescription = "R"
        Me.SolH.AccessibleName = "K"
        Me.SolH.BackColor = System.Drawing.Color.White
        Me.SolH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolH.Location = New System.Drawing.Point(161, 286)
        Me.SolH.MaxLength = 12
        Me.SolH.Name = "SolH"
        Me.SolH.Size = New System.Drawing.Size(70, 23)
        Me.SolH.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Purple
        Me.Label20.Location = New System.Drawing.Point(161, 270)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(68, 13)
        Me.Label20.TabIndex = 77
        Me.Label20.Text = "الحسم : "
        '
        'TSale
        '
        Me.TSale.AccessibleDescription = "S"
        Me.TSale.AccessibleName = "K"
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(100, 114)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(131, 24)
        Me.TSale.TabIndex = 4
        '
        'NumOrder
        '
        Me.NumOrder.AccessibleDescription = "S"
        Me.NumOrder.AccessibleName = "K"
        Me.NumOrder.BackColor = System.Drawing.Color.White
        Me.NumOrder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumOrder.Location = New System.Drawing.Point(8, 71)
        Me.NumOrder.MaxLength = 15
        Me.NumOrder.Name = "NumOrder"
        Me.NumOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumOrder.Size = New System.Drawing.Size(86, 23)
        Me.NumOrder.TabIndex = 3
        Me.NumOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(8, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 73
        Me.Label4.Tag = ""
        Me.Label4.Text = "الوقت : "
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(100, 71)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(131, 23)
        Me.SDate.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(100, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 71
        Me.Label6.Text = "تاريخ الفاتورة : "
        '
        'DG0
        '
        Me.DG0.AllowUserToAddRows = False
        Me.DG0.AllowUserToDeleteRows = False
        Me.DG0.AllowUserToOrderColumns = True
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.DG0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DG0.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG0.ColumnHeadersVisible = False
        Me.DG0.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DG0_C1, Me.DG0_C2})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.DefaultCellStyle = DataGridViewCellStyle21
        Me.DG0.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG0.EnableHeadersVisualStyles = False
        Me.DG0.Location = New System.Drawing.Point(6, 401)
        Me.DG0.MultiSelect = False
        Me.DG0.Name = "DG0"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DG0.RowHeadersVisible = False
        Me.DG0.RowHeadersWidth = 50
        Me.DG0.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG0.RowTemplate.ReadOnly = True
        Me.DG0.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG0.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG0.Size = New System.Drawing.Size(226, 63)
        Me.DG0.StandardTab = True
        Me.DG0.TabIndex = 15
        '
        'DG0_C1
        '
        Me.DG0_C1.HeaderText = "الشرح"
        Me.DG0_C1.Name = "DG0_C1"
        Me.DG0_C1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DG0_C2
        '
        Me.DG0_C2.HeaderText = "القيمة"
        Me.DG0_C2.Name = "DG0_C2"
        Me.DG0_C2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DG0_C2.Width = 70
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(8, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 66
        Me.Label10.Text = "رقم الوردية : "
        '
        'NumCode
        '
        Me.NumCode.AccessibleDescription = "S"
        Me.NumCode.AccessibleName = "K"
        Me.NumCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NumCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.NumCode.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NumCode.FormattingEnabled = True
        Me.NumCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NumCode.Location = New System.Drawing.Point(8, 114)
        Me.NumCode.Name = "NumCode"
        Me.NumCode.Size = New System.Drawing.Size(86, 24)
        Me.NumCode.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Purple
        Me.Label8.Location = New System.Drawing.Point(8, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(220, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "إسم العميل : "
        '
        'Customer
        '
        Me.Customer.AccessibleDescription = "S"
        Me.Customer.AccessibleName = "K"
        Me.Customer.BackColor = System.Drawing.Color.White
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.Location = New System.Drawing.Point(37, 200)
        Me.Customer.MaxLength = 255
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(194, 23)
        Me.Customer.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Purple
        Me.Label5.Location = New System.Drawing.Point(8, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(220, 13)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "إسم الزبون : "
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.AccessibleName = "K"
        Me.SName.BackColor = System.Drawing.Color.White
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(37, 157)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(194, 23)
        Me.SName.TabIndex = 6
        '
        'PayTime
        '
        Me.PayTime.AccessibleDescription = "N"
        Me.PayTime.AccessibleName = "K"
        Me.PayTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PayTime.Location = New System.Drawing.Point(8, 28)
        Me.PayTime.MaxLength = 15
        Me.PayTime.Name = "PayTime"
        Me.PayTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PayTime.Size = New System.Drawing.Size(86, 23)
        Me.PayTime.TabIndex = 1
        Me.PayTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(8, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Tag = ""
        Me.Label2.Text = "رقم يومي : "
        '
        'NumInv
        '
        Me.NumInv.AccessibleDescription = "S"
        Me.NumInv.AccessibleName = "K"
        Me.NumInv.BackColor = System.Drawing.Color.White
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.ForeColor = System.Drawing.Color.Red
        Me.NumInv.Location = New System.Drawing.Point(100, 28)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumInv.Size = New System.Drawing.Size(131, 23)
        Me.NumInv.TabIndex = 0
        Me.NumInv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(100, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "رقم الفاتورة : "
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle23
        Me.DG1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGMensure, Me.DGColor, Me.DGSerial, Me.DGQty, Me.DGType, Me.DGDiscount, Me.DGUPrice, Me.DGVAT, Me.DGMVAT, Me.Column6, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column4, Me.Column5, Me.Column1, Me.Column10, Me.Column11, Me.Column12})
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle25
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(392, 199)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle26.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(344, 332)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 4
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
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle27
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
        'DGDiscount
        '
        Me.DGDiscount.HeaderText = "الحسم"
        Me.DGDiscount.Name = "DGDiscount"
        Me.DGDiscount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGUPrice
        '
        Me.DGUPrice.HeaderText = "السعر الإفرادي"
        Me.DGUPrice.Name = "DGUPrice"
        Me.DGUPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGVAT
        '
        Me.DGVAT.HeaderText = "الضريبة"
        Me.DGVAT.Name = "DGVAT"
        Me.DGVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMVAT
        '
        Me.DGMVAT.HeaderText = "مجموع الضريبة"
        Me.DGMVAT.Name = "DGMVAT"
        Me.DGMVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGMVAT.Visible = False
        '
        'Column6
        '
        Me.Column6.HeaderText = "بدون ضريبة"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'Column4
        '
        Me.Column4.HeaderText = "الكمية المتبقية"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 60
        '
        'Column5
        '
        Me.Column5.HeaderText = "إسم المادة الثاني"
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
        Me.Column12.HeaderText = "عامل تحويل"
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.AutoScroll = True
        Me.Panel3.AutoScrollMargin = New System.Drawing.Size(0, 5)
        Me.Panel3.BackColor = System.Drawing.Color.Lavender
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel3.Controls.Add(Me.CmdSaveNew)
        Me.Panel3.Controls.Add(Me.CmdPrice)
        Me.Panel3.Controls.Add(Me.CmdShift)
        Me.Panel3.Controls.Add(Me.CmdQty)
        Me.Panel3.Controls.Add(Me.CmdNew)
        Me.Panel3.Controls.Add(Me.CmdCalc)
        Me.Panel3.Controls.Add(Me.CmdRound)
        Me.Panel3.Controls.Add(Me.CmdPrint1)
        Me.Panel3.Controls.Add(Me.CmdPrint2)
        Me.Panel3.Controls.Add(Me.CmdDelOrder)
        Me.Panel3.Controls.Add(Me.CmdCustomer)
        Me.Panel3.Controls.Add(Me.CmdAddOrder)
        Me.Panel3.Controls.Add(Me.CmdInvList)
        Me.Panel3.Controls.Add(Me.CmdDraftList)
        Me.Panel3.Controls.Add(Me.CmdPCash)
        Me.Panel3.Controls.Add(Me.CmdPCredit)
        Me.Panel3.Controls.Add(Me.CmdPOther)
        Me.Panel3.Controls.Add(Me.CmdDraftSave)
        Me.Panel3.Controls.Add(Me.CmdPrint3)
        Me.Panel3.Controls.Add(Me.CmdExit)
        Me.Panel3.Controls.Add(Me.CmdCashDrawer)
        Me.Panel3.Location = New System.Drawing.Point(743, 97)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Panel3.Size = New System.Drawing.Size(149, 478)
        Me.Panel3.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Location = New System.Drawing.Point(252, 99)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(134, 432)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoScrollMargin = New System.Drawing.Size(0, 5)
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel2.Location = New System.Drawing.Point(3, 14)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel2.Size = New System.Drawing.Size(128, 415)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Panel1)
        Me.GroupBox4.Location = New System.Drawing.Point(392, 99)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(345, 94)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 5)
        Me.Panel1.Location = New System.Drawing.Point(3, 14)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel1.Size = New System.Drawing.Size(339, 77)
        Me.Panel1.TabIndex = 0
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PopMnu.Size = New System.Drawing.Size(160, 54)
        '
        'EditAC
        '
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(159, 22)
        Me.EditAC.Text = "فتح بطاقة المادة"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(156, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(159, 22)
        Me.MoveAC.Text = "إظهار حركة المادة"
        '
        'Timer1
        '
        Me.Timer1.Interval = 700
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle28
        Me.DG2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle29.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.Column7, Me.Column8, Me.DGNote1, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.Column2, Me.Column3, Me.Column9})
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle30
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(392, 320)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle31.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(181, 40)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 34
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
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(402, 387)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 35
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AccessibleDescription = "S"
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(402, 362)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 36
        Me.ACombo1.Visible = False
        '
        'OldDG
        '
        Me.OldDG.AllowUserToAddRows = False
        Me.OldDG.AllowUserToDeleteRows = False
        Me.OldDG.AllowUserToOrderColumns = True
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OldDG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle32
        Me.OldDG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OldDG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OldDG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.OldDG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OldDG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24, Me.Column13})
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OldDG.DefaultCellStyle = DataGridViewCellStyle34
        Me.OldDG.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.OldDG.EnableHeadersVisualStyles = False
        Me.OldDG.Location = New System.Drawing.Point(577, 320)
        Me.OldDG.MultiSelect = False
        Me.OldDG.Name = "OldDG"
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OldDG.RowHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.OldDG.RowHeadersWidth = 50
        Me.OldDG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OldDG.RowTemplate.ReadOnly = True
        Me.OldDG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OldDG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.OldDG.Size = New System.Drawing.Size(157, 40)
        Me.OldDG.StandardTab = True
        Me.OldDG.TabIndex = 37
        Me.OldDG.Visible = False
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
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle36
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
        Me.DataGridViewTextBoxColumn11.HeaderText = "الحسم"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "السعر الإفرادي"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "الضريبة"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "مجموع الضريبة"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn14.Visible = False
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "بدون ضريبة"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "السعر الإجمالي"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "ملاحظات"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "تاريخ الإنتاج"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "تاريخ الصلاحية"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "الكمية المتبقية"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn20.Width = 60
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "إسم المادة الثاني"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn21.Width = 140
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.HeaderText = "KG"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.Visible = False
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.HeaderText = "Cost"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.Visible = False
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.HeaderText = "TypeE"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.Visible = False
        '
        'Column13
        '
        Me.Column13.HeaderText = "عامل تحويل"
        Me.Column13.Name = "Column13"
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Visible = False
        '
        'TDG1
        '
        Me.TDG1.AllowUserToAddRows = False
        Me.TDG1.AllowUserToDeleteRows = False
        Me.TDG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle37
        Me.TDG1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TDG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.TDG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TDG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn48, Me.Column14})
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.DefaultCellStyle = DataGridViewCellStyle39
        Me.TDG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.TDG1.EnableHeadersVisualStyles = False
        Me.TDG1.Location = New System.Drawing.Point(577, 365)
        Me.TDG1.MultiSelect = False
        Me.TDG1.Name = "TDG1"
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle40.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle40
        Me.TDG1.RowHeadersWidth = 50
        Me.TDG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDG1.RowTemplate.ReadOnly = True
        Me.TDG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TDG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.TDG1.Size = New System.Drawing.Size(157, 40)
        Me.TDG1.StandardTab = True
        Me.TDG1.TabIndex = 38
        Me.TDG1.Visible = False
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.HeaderText = "المستودع"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "المجموعة"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "رمز المادة"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "إسم المادة"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.HeaderText = "الباركود"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.HeaderText = "القياس"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "اللون"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn30
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn30.DefaultCellStyle = DataGridViewCellStyle41
        Me.DataGridViewTextBoxColumn30.HeaderText = "Serial No"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "الكمية"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "الوحدة"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.HeaderText = "الحسم"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.HeaderText = "السعر الإفرادي"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.HeaderText = "الضريبة"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.HeaderText = "مجموع الضريبة"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn38.Visible = False
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.HeaderText = "بدون ضريبة"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.HeaderText = "السعر الإجمالي"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.HeaderText = "ملاحظات"
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.HeaderText = "تاريخ الإنتاج"
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.HeaderText = "تاريخ الصلاحية"
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.HeaderText = "الكمية المتبقية"
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn44.Width = 60
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.HeaderText = "إسم المادة الثاني"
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
        Me.Column14.HeaderText = "عامل تحويل"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Visible = False
        '
        'STotal
        '
        Me.STotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.STotal.BackColor = System.Drawing.Color.Black
        Me.STotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.STotal.ForeColor = System.Drawing.Color.White
        Me.STotal.Location = New System.Drawing.Point(346, 541)
        Me.STotal.MaxLength = 12
        Me.STotal.Name = "STotal"
        Me.STotal.ReadOnly = True
        Me.STotal.Size = New System.Drawing.Size(90, 23)
        Me.STotal.TabIndex = 35
        Me.STotal.TabStop = False
        Me.STotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SSumNum
        '
        Me.SSumNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SSumNum.BackColor = System.Drawing.Color.Black
        Me.SSumNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SSumNum.ForeColor = System.Drawing.Color.White
        Me.SSumNum.Location = New System.Drawing.Point(250, 541)
        Me.SSumNum.MaxLength = 12
        Me.SSumNum.Name = "SSumNum"
        Me.SSumNum.ReadOnly = True
        Me.SSumNum.Size = New System.Drawing.Size(90, 23)
        Me.SSumNum.TabIndex = 36
        Me.SSumNum.TabStop = False
        Me.SSumNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdNote
        '
        Me.CmdNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNote.BackColor = System.Drawing.Color.White
        Me.CmdNote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNote.Image = CType(resources.GetObject("CmdNote.Image"), System.Drawing.Image)
        Me.CmdNote.Location = New System.Drawing.Point(696, 539)
        Me.CmdNote.Name = "CmdNote"
        Me.CmdNote.Size = New System.Drawing.Size(41, 28)
        Me.CmdNote.TabIndex = 20
        Me.CmdNote.TabStop = False
        Me.CmdNote.UseVisualStyleBackColor = False
        '
        'CmdKg
        '
        Me.CmdKg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdKg.BackColor = System.Drawing.Color.White
        Me.CmdKg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdKg.Image = CType(resources.GetObject("CmdKg.Image"), System.Drawing.Image)
        Me.CmdKg.Location = New System.Drawing.Point(649, 539)
        Me.CmdKg.Name = "CmdKg"
        Me.CmdKg.Size = New System.Drawing.Size(41, 28)
        Me.CmdKg.TabIndex = 21
        Me.CmdKg.TabStop = False
        Me.CmdKg.UseVisualStyleBackColor = False
        '
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(167, 539)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(100, 28)
        Me.CmdImage.TabIndex = 30
        Me.CmdImage.TabStop = False
        Me.CmdImage.Text = "مستندات مرفقة"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'FrmSNA20
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(893, 576)
        Me.Controls.Add(Me.GroupBox0)
        Me.Controls.Add(Me.CmdNote)
        Me.Controls.Add(Me.CmdKg)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SSumNum)
        Me.Controls.Add(Me.STotal)
        Me.Controls.Add(Me.TDG1)
        Me.Controls.Add(Me.OldDG)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.ACombo1)
        Me.Controls.Add(Me.DG2)
        Me.Controls.Add(Me.CmdFind)
        Me.Controls.Add(Me.CmdPast)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.CmdCut)
        Me.Controls.Add(Me.CmdCopy)
        Me.Controls.Add(Me.CmdInsert)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.CmdFields)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.CmdRef)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.CmdImage)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(893, 576)
        Me.Name = "FrmSNA20"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "نقاط البيع النقدية ..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel0.ResumeLayout(False)
        Me.Panel0.PerformLayout()
        Me.GroupBox0.ResumeLayout(False)
        Me.GroupBox0.PerformLayout()
        CType(Me.DG0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.PopMnu.ResumeLayout(False)
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OldDG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
