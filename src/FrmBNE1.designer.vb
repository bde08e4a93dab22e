Partial Class FrmBNE1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBNE1))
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
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Stock = New System.Windows.Forms.ComboBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.DG3 = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.P_Status = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.FNum1 = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.B_SColor = New System.Windows.Forms.Label()
        Me.B_Color = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.NoTK = New System.Windows.Forms.ComboBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.DefType = New System.Windows.Forms.CheckBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LColor = New System.Windows.Forms.Label()
        Me.Cmd_Del = New System.Windows.Forms.Button()
        Me.Cmd_Photo = New System.Windows.Forms.Button()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.VAT = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.NH = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.NumHigh = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.NumLow = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.NoPec = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Origin = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SColor = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Maker = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Place = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Source = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Mensure = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SGroup = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Quality = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NameE = New System.Windows.Forms.TextBox()
        Me.NameA = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Picx1 = New System.Windows.Forms.PictureBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.NoPecE = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.NoTKE = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.CmdBar3 = New System.Windows.Forms.Button()
        Me.DefType3 = New System.Windows.Forms.RadioButton()
        Me.GCode = New System.Windows.Forms.ComboBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.CmdBar2 = New System.Windows.Forms.Button()
        Me.CmdBar1 = New System.Windows.Forms.Button()
        Me.DefType2 = New System.Windows.Forms.RadioButton()
        Me.DefType1 = New System.Windows.Forms.RadioButton()
        Me.Type2 = New System.Windows.Forms.ComboBox()
        Me.Serial2 = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Type1 = New System.Windows.Forms.ComboBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Serial1 = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.NumType = New System.Windows.Forms.TextBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.DG5 = New System.Windows.Forms.DataGridView()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DG6 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.B_NumNow1 = New System.Windows.Forms.TextBox()
        Me.B_NumOut1 = New System.Windows.Forms.TextBox()
        Me.B_NumIn1 = New System.Windows.Forms.TextBox()
        Me.NumNow2 = New System.Windows.Forms.TextBox()
        Me.NumNow1 = New System.Windows.Forms.TextBox()
        Me.NumIn2 = New System.Windows.Forms.TextBox()
        Me.NumOut2 = New System.Windows.Forms.TextBox()
        Me.B_FNum1 = New System.Windows.Forms.TextBox()
        Me.NumIn1 = New System.Windows.Forms.TextBox()
        Me.FNum2 = New System.Windows.Forms.TextBox()
        Me.NumOut1 = New System.Windows.Forms.TextBox()
        Me.Rased2 = New System.Windows.Forms.TextBox()
        Me.SolRet = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.CHK = New System.Windows.Forms.CheckBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Rased1 = New System.Windows.Forms.TextBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CmdXls1 = New System.Windows.Forms.Button()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.ACombo2 = New System.Windows.Forms.ComboBox()
        Me.Gather = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.B_SMensure = New System.Windows.Forms.Label()
        Me.B_Mensure = New System.Windows.Forms.TextBox()
        Me.TypeG2 = New System.Windows.Forms.ComboBox()
        Me.TypeG1 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.NameG = New System.Windows.Forms.TextBox()
        Me.Gift = New System.Windows.Forms.TextBox()
        Me.CodeG = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.NumT = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.ACombo4 = New System.Windows.Forms.ComboBox()
        Me.DG4 = New System.Windows.Forms.DataGridView()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdMove = New System.Windows.Forms.Button()
        Me.CmdPrice = New System.Windows.Forms.Button()
        Me.CmdBarCode = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.DG5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DG6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.DG4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'Stock
        '
        Me.Stock.AccessibleDescription = "S"
        Me.Stock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stock.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Stock.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Stock.FormattingEnabled = True
        Me.Stock.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Stock.Location = New System.Drawing.Point(88, 19)
        Me.Stock.MaxLength = 50
        Me.Stock.Name = "Stock"
        Me.Stock.Size = New System.Drawing.Size(132, 24)
        Me.Stock.Sorted = True
        Me.Stock.TabIndex = 0
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 475)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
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
        Me.CmdSave.Location = New System.Drawing.Point(551, 475)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(100, 28)
        Me.CmdSave.TabIndex = 3
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(657, 475)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(100, 28)
        Me.CmdNew.TabIndex = 2
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'DG3
        '
        Me.DG3.AllowUserToAddRows = False
        Me.DG3.AllowUserToDeleteRows = False
        Me.DG3.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG3.ColumnHeadersHeight = 50
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG3.EnableHeadersVisualStyles = False
        Me.DG3.Location = New System.Drawing.Point(11, 70)
        Me.DG3.MultiSelect = False
        Me.DG3.Name = "DG3"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DG3.RowHeadersWidth = 100
        Me.DG3.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DG3.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.RowTemplate.Height = 50
        Me.DG3.RowTemplate.ReadOnly = True
        Me.DG3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG3.Size = New System.Drawing.Size(822, 349)
        Me.DG3.StandardTab = True
        Me.DG3.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.P_Status)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Option4)
        Me.GroupBox3.Controls.Add(Me.Option3)
        Me.GroupBox3.Controls.Add(Me.Option2)
        Me.GroupBox3.Controls.Add(Me.Option1)
        Me.GroupBox3.Controls.Add(Me.Stock)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.GroupBox3.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(822, 56)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'P_Status
        '
        Me.P_Status.AccessibleDescription = "S"
        Me.P_Status.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.P_Status.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.P_Status.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.P_Status.FormattingEnabled = True
        Me.P_Status.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P_Status.Location = New System.Drawing.Point(343, 19)
        Me.P_Status.Name = "P_Status"
        Me.P_Status.Size = New System.Drawing.Size(87, 24)
        Me.P_Status.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(242, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Product Status : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option4
        '
        Me.Option4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Option4.Location = New System.Drawing.Point(735, 23)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(80, 17)
        Me.Option4.TabIndex = 5
        Me.Option4.Text = "Qty Now"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Option3.Location = New System.Drawing.Point(649, 23)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(80, 17)
        Me.Option3.TabIndex = 4
        Me.Option3.Text = "Qty Out"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Option2.Location = New System.Drawing.Point(563, 23)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(80, 17)
        Me.Option2.TabIndex = 3
        Me.Option2.Text = "Qty In"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Option1.Location = New System.Drawing.Point(467, 23)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(90, 17)
        Me.Option1.TabIndex = 2
        Me.Option1.TabStop = True
        Me.Option1.Text = "First Period"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Warehouse : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(763, 475)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdPrint.TabIndex = 1
        Me.CmdPrint.Text = "Print"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'FNum1
        '
        Me.FNum1.BackColor = System.Drawing.Color.White
        Me.FNum1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FNum1.Location = New System.Drawing.Point(11, 42)
        Me.FNum1.MaxLength = 12
        Me.FNum1.Name = "FNum1"
        Me.FNum1.ReadOnly = True
        Me.FNum1.Size = New System.Drawing.Size(167, 23)
        Me.FNum1.TabIndex = 0
        Me.FNum1.TabStop = False
        Me.FNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(11, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(852, 455)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.B_SColor)
        Me.TabPage1.Controls.Add(Me.B_Color)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label89)
        Me.TabPage1.Controls.Add(Me.Note)
        Me.TabPage1.Controls.Add(Me.NoTK)
        Me.TabPage1.Controls.Add(Me.Label88)
        Me.TabPage1.Controls.Add(Me.DefType)
        Me.TabPage1.Controls.Add(Me.Label85)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.LColor)
        Me.TabPage1.Controls.Add(Me.Cmd_Del)
        Me.TabPage1.Controls.Add(Me.Cmd_Photo)
        Me.TabPage1.Controls.Add(Me.SP)
        Me.TabPage1.Controls.Add(Me.VAT)
        Me.TabPage1.Controls.Add(Me.Label59)
        Me.TabPage1.Controls.Add(Me.NH)
        Me.TabPage1.Controls.Add(Me.Label58)
        Me.TabPage1.Controls.Add(Me.NumHigh)
        Me.TabPage1.Controls.Add(Me.Label57)
        Me.TabPage1.Controls.Add(Me.NumLow)
        Me.TabPage1.Controls.Add(Me.Label56)
        Me.TabPage1.Controls.Add(Me.SMoney)
        Me.TabPage1.Controls.Add(Me.Label55)
        Me.TabPage1.Controls.Add(Me.RMoney)
        Me.TabPage1.Controls.Add(Me.Label54)
        Me.TabPage1.Controls.Add(Me.NoPec)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Origin)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.SColor)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Maker)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Place)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Source)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Mensure)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.SGroup)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Quality)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.NameE)
        Me.TabPage1.Controls.Add(Me.NameA)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.SCode)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.Picx1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(844, 429)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " Background "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'B_SColor
        '
        Me.B_SColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SColor.ForeColor = System.Drawing.Color.Purple
        Me.B_SColor.Location = New System.Drawing.Point(521, 362)
        Me.B_SColor.Name = "B_SColor"
        Me.B_SColor.Size = New System.Drawing.Size(307, 13)
        Me.B_SColor.TabIndex = 119
        Me.B_SColor.Text = "First Period Account"
        '
        'B_Color
        '
        Me.B_Color.AccessibleDescription = "N"
        Me.B_Color.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_Color.Location = New System.Drawing.Point(399, 358)
        Me.B_Color.MaxLength = 9
        Me.B_Color.Name = "B_Color"
        Me.B_Color.Size = New System.Drawing.Size(116, 23)
        Me.B_Color.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(297, 362)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 118
        Me.Label10.Text = "First Period AC : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.ForeColor = System.Drawing.Color.Navy
        Me.Label89.Location = New System.Drawing.Point(6, 83)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(95, 13)
        Me.Label89.TabIndex = 116
        Me.Label89.Text = "Other Name : "
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(103, 389)
        Me.Note.MaxLength = 120
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(730, 23)
        Me.Note.TabIndex = 20
        '
        'NoTK
        '
        Me.NoTK.AccessibleDescription = "S"
        Me.NoTK.AccessibleName = "K"
        Me.NoTK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoTK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoTK.FormattingEnabled = True
        Me.NoTK.Location = New System.Drawing.Point(399, 141)
        Me.NoTK.MaxLength = 20
        Me.NoTK.Name = "NoTK"
        Me.NoTK.Size = New System.Drawing.Size(116, 24)
        Me.NoTK.Sorted = True
        Me.NoTK.TabIndex = 12
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.ForeColor = System.Drawing.Color.Navy
        Me.Label88.Location = New System.Drawing.Point(297, 145)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(100, 13)
        Me.Label88.TabIndex = 114
        Me.Label88.Text = "Department : "
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DefType
        '
        Me.DefType.AccessibleName = "K"
        Me.DefType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefType.ForeColor = System.Drawing.Color.Purple
        Me.DefType.Location = New System.Drawing.Point(417, 20)
        Me.DefType.Name = "DefType"
        Me.DefType.Size = New System.Drawing.Size(98, 17)
        Me.DefType.TabIndex = 112
        Me.DefType.TabStop = False
        Me.DefType.Text = "Not Available"
        Me.DefType.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.ForeColor = System.Drawing.Color.Purple
        Me.Label85.Location = New System.Drawing.Point(497, 331)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(18, 13)
        Me.Label85.TabIndex = 105
        Me.Label85.Text = "%"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Purple
        Me.Label17.Location = New System.Drawing.Point(497, 300)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(18, 13)
        Me.Label17.TabIndex = 104
        Me.Label17.Text = "%"
        '
        'LColor
        '
        Me.LColor.BackColor = System.Drawing.Color.White
        Me.LColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LColor.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LColor.ForeColor = System.Drawing.Color.DarkGreen
        Me.LColor.Location = New System.Drawing.Point(615, 325)
        Me.LColor.Name = "LColor"
        Me.LColor.Size = New System.Drawing.Size(122, 25)
        Me.LColor.TabIndex = 103
        Me.LColor.Tag = ""
        Me.LColor.Text = "Button Color"
        Me.LColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmd_Del
        '
        Me.Cmd_Del.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Del.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Del.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Del.Location = New System.Drawing.Point(687, 271)
        Me.Cmd_Del.Name = "Cmd_Del"
        Me.Cmd_Del.Size = New System.Drawing.Size(128, 27)
        Me.Cmd_Del.TabIndex = 96
        Me.Cmd_Del.Tag = ""
        Me.Cmd_Del.Text = "Delete Photo"
        Me.Cmd_Del.UseVisualStyleBackColor = True
        '
        'Cmd_Photo
        '
        Me.Cmd_Photo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Photo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Photo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Photo.Location = New System.Drawing.Point(542, 271)
        Me.Cmd_Photo.Name = "Cmd_Photo"
        Me.Cmd_Photo.Size = New System.Drawing.Size(128, 27)
        Me.Cmd_Photo.TabIndex = 95
        Me.Cmd_Photo.Tag = ""
        Me.Cmd_Photo.Text = "Add New Photo"
        Me.Cmd_Photo.UseVisualStyleBackColor = True
        '
        'SP
        '
        Me.SP.AccessibleName = "K"
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(306, 20)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(105, 17)
        Me.SP.TabIndex = 94
        Me.SP.TabStop = False
        Me.SP.Text = "Special Product"
        Me.SP.UseVisualStyleBackColor = True
        '
        'VAT
        '
        Me.VAT.AccessibleDescription = "R"
        Me.VAT.AccessibleName = "K"
        Me.VAT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.VAT.Location = New System.Drawing.Point(399, 327)
        Me.VAT.MaxLength = 8
        Me.VAT.Name = "VAT"
        Me.VAT.Size = New System.Drawing.Size(94, 23)
        Me.VAT.TabIndex = 18
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.Color.Navy
        Me.Label59.Location = New System.Drawing.Point(297, 331)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(100, 13)
        Me.Label59.TabIndex = 92
        Me.Label59.Text = "Sales VAT : "
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NH
        '
        Me.NH.AccessibleDescription = "R"
        Me.NH.AccessibleName = "K"
        Me.NH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NH.Location = New System.Drawing.Point(399, 296)
        Me.NH.MaxLength = 8
        Me.NH.Name = "NH"
        Me.NH.Size = New System.Drawing.Size(94, 23)
        Me.NH.TabIndex = 17
        '
        'Label58
        '
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.Color.Navy
        Me.Label58.Location = New System.Drawing.Point(297, 300)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(100, 13)
        Me.Label58.TabIndex = 90
        Me.Label58.Text = "Discount Rate : "
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label58, "Click Here")
        '
        'NumHigh
        '
        Me.NumHigh.AccessibleDescription = "R"
        Me.NumHigh.AccessibleName = "K"
        Me.NumHigh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumHigh.Location = New System.Drawing.Point(399, 265)
        Me.NumHigh.MaxLength = 8
        Me.NumHigh.Name = "NumHigh"
        Me.NumHigh.Size = New System.Drawing.Size(116, 23)
        Me.NumHigh.TabIndex = 16
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Navy
        Me.Label57.Location = New System.Drawing.Point(297, 269)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(100, 13)
        Me.Label57.TabIndex = 88
        Me.Label57.Text = "Qty Maximum : "
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumLow
        '
        Me.NumLow.AccessibleDescription = "R"
        Me.NumLow.AccessibleName = "K"
        Me.NumLow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumLow.Location = New System.Drawing.Point(399, 234)
        Me.NumLow.MaxLength = 8
        Me.NumLow.Name = "NumLow"
        Me.NumLow.Size = New System.Drawing.Size(116, 23)
        Me.NumLow.TabIndex = 15
        '
        'Label56
        '
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.Navy
        Me.Label56.Location = New System.Drawing.Point(297, 238)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(100, 13)
        Me.Label56.TabIndex = 86
        Me.Label56.Text = "Qty Minimum : "
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label56, "Click Here")
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(399, 203)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(116, 24)
        Me.SMoney.TabIndex = 14
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Navy
        Me.Label55.Location = New System.Drawing.Point(297, 207)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(100, 13)
        Me.Label55.TabIndex = 84
        Me.Label55.Text = "Currency Type : "
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RMoney
        '
        Me.RMoney.AccessibleDescription = "S"
        Me.RMoney.AccessibleName = "K"
        Me.RMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.FormattingEnabled = True
        Me.RMoney.Location = New System.Drawing.Point(103, 172)
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(169, 24)
        Me.RMoney.TabIndex = 5
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.Navy
        Me.Label54.Location = New System.Drawing.Point(6, 176)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(95, 13)
        Me.Label54.TabIndex = 82
        Me.Label54.Text = "Pricing Method : "
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NoPec
        '
        Me.NoPec.AccessibleDescription = "S"
        Me.NoPec.AccessibleName = "K"
        Me.NoPec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoPec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoPec.FormattingEnabled = True
        Me.NoPec.Location = New System.Drawing.Point(399, 172)
        Me.NoPec.Name = "NoPec"
        Me.NoPec.Size = New System.Drawing.Size(116, 24)
        Me.NoPec.TabIndex = 13
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(297, 176)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 13)
        Me.Label18.TabIndex = 80
        Me.Label18.Text = "Product Type : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Origin
        '
        Me.Origin.AccessibleDescription = "S"
        Me.Origin.AccessibleName = "K"
        Me.Origin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Origin.FormattingEnabled = True
        Me.Origin.Location = New System.Drawing.Point(103, 358)
        Me.Origin.MaxLength = 50
        Me.Origin.Name = "Origin"
        Me.Origin.Size = New System.Drawing.Size(169, 24)
        Me.Origin.Sorted = True
        Me.Origin.TabIndex = 11
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(6, 362)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 13)
        Me.Label16.TabIndex = 75
        Me.Label16.Tag = "18"
        Me.Label16.Text = "Origin : "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SColor
        '
        Me.SColor.AccessibleDescription = "S"
        Me.SColor.AccessibleName = "K"
        Me.SColor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SColor.FormattingEnabled = True
        Me.SColor.Location = New System.Drawing.Point(103, 327)
        Me.SColor.MaxLength = 50
        Me.SColor.Name = "SColor"
        Me.SColor.Size = New System.Drawing.Size(169, 24)
        Me.SColor.Sorted = True
        Me.SColor.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(6, 331)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 13)
        Me.Label15.TabIndex = 73
        Me.Label15.Tag = "17"
        Me.Label15.Text = "Color : "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Maker
        '
        Me.Maker.AccessibleDescription = "S"
        Me.Maker.AccessibleName = "K"
        Me.Maker.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maker.FormattingEnabled = True
        Me.Maker.Location = New System.Drawing.Point(103, 296)
        Me.Maker.MaxLength = 50
        Me.Maker.Name = "Maker"
        Me.Maker.Size = New System.Drawing.Size(169, 24)
        Me.Maker.Sorted = True
        Me.Maker.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(6, 300)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 71
        Me.Label12.Tag = "16"
        Me.Label12.Text = "Manufacturer : "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Place
        '
        Me.Place.AccessibleDescription = "S"
        Me.Place.AccessibleName = "K"
        Me.Place.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Place.FormattingEnabled = True
        Me.Place.Location = New System.Drawing.Point(103, 265)
        Me.Place.MaxLength = 50
        Me.Place.Name = "Place"
        Me.Place.Size = New System.Drawing.Size(169, 24)
        Me.Place.Sorted = True
        Me.Place.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(6, 269)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 69
        Me.Label8.Tag = "15"
        Me.Label8.Text = "Place : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Source
        '
        Me.Source.AccessibleDescription = "S"
        Me.Source.AccessibleName = "K"
        Me.Source.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Source.FormattingEnabled = True
        Me.Source.Location = New System.Drawing.Point(103, 234)
        Me.Source.MaxLength = 50
        Me.Source.Name = "Source"
        Me.Source.Size = New System.Drawing.Size(169, 24)
        Me.Source.Sorted = True
        Me.Source.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(6, 238)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 67
        Me.Label7.Tag = "14"
        Me.Label7.Text = "Source : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Mensure
        '
        Me.Mensure.AccessibleDescription = "S"
        Me.Mensure.AccessibleName = "K"
        Me.Mensure.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Mensure.FormattingEnabled = True
        Me.Mensure.Location = New System.Drawing.Point(103, 203)
        Me.Mensure.MaxLength = 50
        Me.Mensure.Name = "Mensure"
        Me.Mensure.Size = New System.Drawing.Size(169, 24)
        Me.Mensure.Sorted = True
        Me.Mensure.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(6, 207)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 65
        Me.Label6.Tag = "13"
        Me.Label6.Text = "Size : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SGroup
        '
        Me.SGroup.AccessibleDescription = "S"
        Me.SGroup.AccessibleName = "K"
        Me.SGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Location = New System.Drawing.Point(103, 141)
        Me.SGroup.MaxLength = 50
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Size = New System.Drawing.Size(169, 24)
        Me.SGroup.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(6, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 63
        Me.Label5.Text = "Group : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Quality
        '
        Me.Quality.AccessibleDescription = "S"
        Me.Quality.AccessibleName = "K"
        Me.Quality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Quality.Location = New System.Drawing.Point(103, 110)
        Me.Quality.MaxLength = 80
        Me.Quality.Name = "Quality"
        Me.Quality.Size = New System.Drawing.Size(412, 23)
        Me.Quality.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(6, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 62
        Me.Label4.Tag = "10"
        Me.Label4.Text = "Features : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NameE
        '
        Me.NameE.AccessibleDescription = "S"
        Me.NameE.AccessibleName = "K"
        Me.NameE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameE.Location = New System.Drawing.Point(103, 79)
        Me.NameE.MaxLength = 50
        Me.NameE.Name = "NameE"
        Me.NameE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameE.Size = New System.Drawing.Size(412, 23)
        Me.NameE.TabIndex = 2
        '
        'NameA
        '
        Me.NameA.AccessibleDescription = "S"
        Me.NameA.AccessibleName = "K"
        Me.NameA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameA.Location = New System.Drawing.Point(103, 48)
        Me.NameA.MaxLength = 50
        Me.NameA.Name = "NameA"
        Me.NameA.Size = New System.Drawing.Size(412, 23)
        Me.NameA.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(6, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Product Name : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(103, 17)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(169, 23)
        Me.SCode.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Product Code : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(6, 393)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(95, 13)
        Me.Label38.TabIndex = 54
        Me.Label38.Tag = "27"
        Me.Label38.Text = "Notes : "
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Picx1
        '
        Me.Picx1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Picx1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picx1.Location = New System.Drawing.Point(524, 13)
        Me.Picx1.Name = "Picx1"
        Me.Picx1.Size = New System.Drawing.Size(309, 252)
        Me.Picx1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picx1.TabIndex = 93
        Me.Picx1.TabStop = False
        Me.Picx1.WaitOnLoad = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Text5)
        Me.TabPage7.Controls.Add(Me.GroupBox11)
        Me.TabPage7.Controls.Add(Me.DG5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(844, 429)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = " Units & Prices "
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Text5
        '
        Me.Text5.AccessibleDescription = "R"
        Me.Text5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text5.Location = New System.Drawing.Point(29, 175)
        Me.Text5.MaxLength = 255
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(110, 22)
        Me.Text5.TabIndex = 2
        Me.Text5.Visible = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label9)
        Me.GroupBox11.Controls.Add(Me.Label99)
        Me.GroupBox11.Controls.Add(Me.Label98)
        Me.GroupBox11.Controls.Add(Me.NoPecE)
        Me.GroupBox11.Controls.Add(Me.Label97)
        Me.GroupBox11.Controls.Add(Me.NoTKE)
        Me.GroupBox11.Controls.Add(Me.Label96)
        Me.GroupBox11.Controls.Add(Me.CmdBar3)
        Me.GroupBox11.Controls.Add(Me.DefType3)
        Me.GroupBox11.Controls.Add(Me.GCode)
        Me.GroupBox11.Controls.Add(Me.Label95)
        Me.GroupBox11.Controls.Add(Me.CmdBar2)
        Me.GroupBox11.Controls.Add(Me.CmdBar1)
        Me.GroupBox11.Controls.Add(Me.DefType2)
        Me.GroupBox11.Controls.Add(Me.DefType1)
        Me.GroupBox11.Controls.Add(Me.Type2)
        Me.GroupBox11.Controls.Add(Me.Serial2)
        Me.GroupBox11.Controls.Add(Me.Label90)
        Me.GroupBox11.Controls.Add(Me.Type1)
        Me.GroupBox11.Controls.Add(Me.Label91)
        Me.GroupBox11.Controls.Add(Me.Serial1)
        Me.GroupBox11.Controls.Add(Me.Label92)
        Me.GroupBox11.Controls.Add(Me.Label93)
        Me.GroupBox11.Controls.Add(Me.NumType)
        Me.GroupBox11.Controls.Add(Me.Label94)
        Me.GroupBox11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox11.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox11.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(822, 111)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Green
        Me.Label9.Location = New System.Drawing.Point(15, 81)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(245, 18)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Caution: The First Unit Is The Large Unit"
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.ForeColor = System.Drawing.Color.Purple
        Me.Label99.Location = New System.Drawing.Point(700, 80)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(112, 13)
        Me.Label99.TabIndex = 39
        Me.Label99.Text = "With Second Unit"
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.ForeColor = System.Drawing.Color.Purple
        Me.Label98.Location = New System.Drawing.Point(424, 80)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(112, 13)
        Me.Label98.TabIndex = 38
        Me.Label98.Text = "With First Unit"
        '
        'NoPecE
        '
        Me.NoPecE.AccessibleDescription = "R"
        Me.NoPecE.AccessibleName = "K"
        Me.NoPecE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoPecE.Location = New System.Drawing.Point(624, 76)
        Me.NoPecE.MaxLength = 8
        Me.NoPecE.Name = "NoPecE"
        Me.NoPecE.Size = New System.Drawing.Size(70, 23)
        Me.NoPecE.TabIndex = 10
        '
        'Label97
        '
        Me.Label97.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.ForeColor = System.Drawing.Color.Navy
        Me.Label97.Location = New System.Drawing.Point(558, 80)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(64, 13)
        Me.Label97.TabIndex = 37
        Me.Label97.Text = "Packing : "
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NoTKE
        '
        Me.NoTKE.AccessibleDescription = "S"
        Me.NoTKE.AccessibleName = "K"
        Me.NoTKE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoTKE.Location = New System.Drawing.Point(624, 47)
        Me.NoTKE.MaxLength = 25
        Me.NoTKE.Name = "NoTKE"
        Me.NoTKE.Size = New System.Drawing.Size(188, 23)
        Me.NoTKE.TabIndex = 8
        '
        'Label96
        '
        Me.Label96.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.ForeColor = System.Drawing.Color.Navy
        Me.Label96.Location = New System.Drawing.Point(558, 51)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(64, 13)
        Me.Label96.TabIndex = 35
        Me.Label96.Text = "Barcode : "
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdBar3
        '
        Me.CmdBar3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBar3.Image = CType(resources.GetObject("CmdBar3.Image"), System.Drawing.Image)
        Me.CmdBar3.Location = New System.Drawing.Point(703, 16)
        Me.CmdBar3.Name = "CmdBar3"
        Me.CmdBar3.Size = New System.Drawing.Size(36, 28)
        Me.CmdBar3.TabIndex = 9
        Me.CmdBar3.TabStop = False
        Me.CmdBar3.UseVisualStyleBackColor = True
        '
        'DefType3
        '
        Me.DefType3.AccessibleName = "K"
        Me.DefType3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefType3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DefType3.Location = New System.Drawing.Point(748, 22)
        Me.DefType3.Name = "DefType3"
        Me.DefType3.Size = New System.Drawing.Size(64, 17)
        Me.DefType3.TabIndex = 33
        Me.DefType3.Text = "Default"
        Me.DefType3.UseVisualStyleBackColor = True
        '
        'GCode
        '
        Me.GCode.AccessibleDescription = "S"
        Me.GCode.AccessibleName = "K"
        Me.GCode.DropDownWidth = 66
        Me.GCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GCode.FormattingEnabled = True
        Me.GCode.Location = New System.Drawing.Point(624, 18)
        Me.GCode.MaxLength = 10
        Me.GCode.Name = "GCode"
        Me.GCode.Size = New System.Drawing.Size(70, 24)
        Me.GCode.Sorted = True
        Me.GCode.TabIndex = 7
        '
        'Label95
        '
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.ForeColor = System.Drawing.Color.Navy
        Me.Label95.Location = New System.Drawing.Point(558, 22)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(64, 13)
        Me.Label95.TabIndex = 32
        Me.Label95.Text = "Unit (3) : "
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdBar2
        '
        Me.CmdBar2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBar2.Image = CType(resources.GetObject("CmdBar2.Image"), System.Drawing.Image)
        Me.CmdBar2.Location = New System.Drawing.Point(427, 14)
        Me.CmdBar2.Name = "CmdBar2"
        Me.CmdBar2.Size = New System.Drawing.Size(36, 28)
        Me.CmdBar2.TabIndex = 5
        Me.CmdBar2.TabStop = False
        Me.CmdBar2.UseVisualStyleBackColor = True
        '
        'CmdBar1
        '
        Me.CmdBar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBar1.Image = CType(resources.GetObject("CmdBar1.Image"), System.Drawing.Image)
        Me.CmdBar1.Location = New System.Drawing.Point(151, 16)
        Me.CmdBar1.Name = "CmdBar1"
        Me.CmdBar1.Size = New System.Drawing.Size(36, 28)
        Me.CmdBar1.TabIndex = 2
        Me.CmdBar1.TabStop = False
        Me.CmdBar1.UseVisualStyleBackColor = True
        '
        'DefType2
        '
        Me.DefType2.AccessibleName = "K"
        Me.DefType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefType2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DefType2.Location = New System.Drawing.Point(472, 20)
        Me.DefType2.Name = "DefType2"
        Me.DefType2.Size = New System.Drawing.Size(64, 17)
        Me.DefType2.TabIndex = 29
        Me.DefType2.Text = "Default"
        Me.DefType2.UseVisualStyleBackColor = True
        '
        'DefType1
        '
        Me.DefType1.AccessibleName = "K"
        Me.DefType1.Checked = True
        Me.DefType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefType1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DefType1.Location = New System.Drawing.Point(196, 22)
        Me.DefType1.Name = "DefType1"
        Me.DefType1.Size = New System.Drawing.Size(64, 17)
        Me.DefType1.TabIndex = 28
        Me.DefType1.TabStop = True
        Me.DefType1.Text = "Default"
        Me.DefType1.UseVisualStyleBackColor = True
        '
        'Type2
        '
        Me.Type2.AccessibleDescription = "S"
        Me.Type2.AccessibleName = "K"
        Me.Type2.DropDownWidth = 66
        Me.Type2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Type2.FormattingEnabled = True
        Me.Type2.Location = New System.Drawing.Point(348, 16)
        Me.Type2.MaxLength = 10
        Me.Type2.Name = "Type2"
        Me.Type2.Size = New System.Drawing.Size(70, 24)
        Me.Type2.Sorted = True
        Me.Type2.TabIndex = 3
        '
        'Serial2
        '
        Me.Serial2.AccessibleDescription = "S"
        Me.Serial2.AccessibleName = "K"
        Me.Serial2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Serial2.Location = New System.Drawing.Point(348, 47)
        Me.Serial2.MaxLength = 30
        Me.Serial2.Name = "Serial2"
        Me.Serial2.Size = New System.Drawing.Size(188, 23)
        Me.Serial2.TabIndex = 4
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.ForeColor = System.Drawing.Color.Navy
        Me.Label90.Location = New System.Drawing.Point(282, 51)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(64, 13)
        Me.Label90.TabIndex = 25
        Me.Label90.Text = "Barcode : "
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Type1
        '
        Me.Type1.AccessibleDescription = "S"
        Me.Type1.AccessibleName = "K"
        Me.Type1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Type1.FormattingEnabled = True
        Me.Type1.Location = New System.Drawing.Point(72, 18)
        Me.Type1.MaxLength = 10
        Me.Type1.Name = "Type1"
        Me.Type1.Size = New System.Drawing.Size(70, 24)
        Me.Type1.Sorted = True
        Me.Type1.TabIndex = 0
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.ForeColor = System.Drawing.Color.Navy
        Me.Label91.Location = New System.Drawing.Point(282, 20)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(64, 13)
        Me.Label91.TabIndex = 22
        Me.Label91.Text = "Unit (2) : "
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Serial1
        '
        Me.Serial1.AccessibleDescription = "S"
        Me.Serial1.AccessibleName = "K"
        Me.Serial1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Serial1.Location = New System.Drawing.Point(72, 47)
        Me.Serial1.MaxLength = 30
        Me.Serial1.Name = "Serial1"
        Me.Serial1.Size = New System.Drawing.Size(188, 23)
        Me.Serial1.TabIndex = 1
        '
        'Label92
        '
        Me.Label92.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.ForeColor = System.Drawing.Color.Navy
        Me.Label92.Location = New System.Drawing.Point(6, 51)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(64, 13)
        Me.Label92.TabIndex = 20
        Me.Label92.Text = "Barcode : "
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.ForeColor = System.Drawing.Color.Navy
        Me.Label93.Location = New System.Drawing.Point(6, 22)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(64, 13)
        Me.Label93.TabIndex = 18
        Me.Label93.Text = "Unit (1) : "
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumType
        '
        Me.NumType.AccessibleDescription = "R"
        Me.NumType.AccessibleName = "K"
        Me.NumType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumType.Location = New System.Drawing.Point(348, 76)
        Me.NumType.MaxLength = 8
        Me.NumType.Name = "NumType"
        Me.NumType.Size = New System.Drawing.Size(70, 23)
        Me.NumType.TabIndex = 6
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.ForeColor = System.Drawing.Color.Navy
        Me.Label94.Location = New System.Drawing.Point(282, 80)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(64, 13)
        Me.Label94.TabIndex = 24
        Me.Label94.Text = "Packing : "
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DG5
        '
        Me.DG5.AllowUserToAddRows = False
        Me.DG5.AllowUserToDeleteRows = False
        Me.DG5.AllowUserToOrderColumns = True
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG5.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DG5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG5.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DG5.ColumnHeadersHeight = 25
        Me.DG5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DG5.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column18, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn11})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG5.DefaultCellStyle = DataGridViewCellStyle7
        Me.DG5.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG5.EnableHeadersVisualStyles = False
        Me.DG5.Location = New System.Drawing.Point(11, 125)
        Me.DG5.MultiSelect = False
        Me.DG5.Name = "DG5"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG5.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DG5.RowHeadersWidth = 50
        Me.DG5.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG5.RowTemplate.ReadOnly = True
        Me.DG5.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG5.Size = New System.Drawing.Size(822, 293)
        Me.DG5.StandardTab = True
        Me.DG5.TabIndex = 1
        '
        'Column18
        '
        Me.Column18.HeaderText = ""
        Me.Column18.Name = "Column18"
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 200
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "First Unit Prices"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 160
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Second Unit Prices"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 160
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Third Unit Prices"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 160
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "Column11"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.Visible = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DG6)
        Me.TabPage4.Controls.Add(Me.B_NumNow1)
        Me.TabPage4.Controls.Add(Me.B_NumOut1)
        Me.TabPage4.Controls.Add(Me.B_NumIn1)
        Me.TabPage4.Controls.Add(Me.NumNow2)
        Me.TabPage4.Controls.Add(Me.NumNow1)
        Me.TabPage4.Controls.Add(Me.NumIn2)
        Me.TabPage4.Controls.Add(Me.NumOut2)
        Me.TabPage4.Controls.Add(Me.B_FNum1)
        Me.TabPage4.Controls.Add(Me.NumIn1)
        Me.TabPage4.Controls.Add(Me.FNum2)
        Me.TabPage4.Controls.Add(Me.NumOut1)
        Me.TabPage4.Controls.Add(Me.Rased2)
        Me.TabPage4.Controls.Add(Me.FNum1)
        Me.TabPage4.Controls.Add(Me.SolRet)
        Me.TabPage4.Controls.Add(Me.Label84)
        Me.TabPage4.Controls.Add(Me.CHK)
        Me.TabPage4.Controls.Add(Me.Label83)
        Me.TabPage4.Controls.Add(Me.Label82)
        Me.TabPage4.Controls.Add(Me.Label81)
        Me.TabPage4.Controls.Add(Me.Rased1)
        Me.TabPage4.Controls.Add(Me.DG1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(844, 429)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = " Inventory "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DG6
        '
        Me.DG6.AllowUserToAddRows = False
        Me.DG6.AllowUserToDeleteRows = False
        Me.DG6.AllowUserToResizeColumns = False
        Me.DG6.AllowUserToResizeRows = False
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG6.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.DG6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG6.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DG6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG6.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG6.DefaultCellStyle = DataGridViewCellStyle11
        Me.DG6.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG6.EnableHeadersVisualStyles = False
        Me.DG6.Location = New System.Drawing.Point(11, 250)
        Me.DG6.MultiSelect = False
        Me.DG6.Name = "DG6"
        Me.DG6.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG6.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DG6.RowHeadersVisible = False
        Me.DG6.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DG6.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG6.RowTemplate.ReadOnly = True
        Me.DG6.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DG6.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG6.Size = New System.Drawing.Size(822, 168)
        Me.DG6.StandardTab = True
        Me.DG6.TabIndex = 17
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn4.HeaderText = "Unit 1"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 55
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTextBoxColumn5.HeaderText = "Unit 2"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 55
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn6.HeaderText = "Unit 3"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 55
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewTextBoxColumn7.HeaderText = "Unit 1"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 55
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewTextBoxColumn8.HeaderText = "Unit 2"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 55
        '
        'DataGridViewTextBoxColumn9
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn9.HeaderText = "Unit 3"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 55
        '
        'DataGridViewTextBoxColumn10
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn10.DefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewTextBoxColumn10.HeaderText = "Unit 1"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 55
        '
        'DataGridViewTextBoxColumn12
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn12.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewTextBoxColumn12.HeaderText = "Unit 2"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn12.Width = 55
        '
        'DataGridViewTextBoxColumn13
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn13.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn13.HeaderText = "Unit 3"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn13.Width = 55
        '
        'DataGridViewTextBoxColumn14
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn14.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn14.HeaderText = "Unit 1"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn14.Width = 55
        '
        'DataGridViewTextBoxColumn15
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle23
        Me.DataGridViewTextBoxColumn15.HeaderText = "Unit 2"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn15.Width = 55
        '
        'DataGridViewTextBoxColumn16
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle24
        Me.DataGridViewTextBoxColumn16.HeaderText = "Unit 3"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn16.Width = 55
        '
        'DataGridViewTextBoxColumn17
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn17.DefaultCellStyle = DataGridViewCellStyle25
        Me.DataGridViewTextBoxColumn17.HeaderText = "Status"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Width = 55
        '
        'DataGridViewTextBoxColumn18
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle26
        Me.DataGridViewTextBoxColumn18.HeaderText = "Expiry Date"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        '
        'B_NumNow1
        '
        Me.B_NumNow1.BackColor = System.Drawing.Color.White
        Me.B_NumNow1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_NumNow1.Location = New System.Drawing.Point(508, 100)
        Me.B_NumNow1.MaxLength = 12
        Me.B_NumNow1.Name = "B_NumNow1"
        Me.B_NumNow1.ReadOnly = True
        Me.B_NumNow1.Size = New System.Drawing.Size(165, 23)
        Me.B_NumNow1.TabIndex = 11
        Me.B_NumNow1.TabStop = False
        Me.B_NumNow1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_NumOut1
        '
        Me.B_NumOut1.BackColor = System.Drawing.Color.White
        Me.B_NumOut1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_NumOut1.Location = New System.Drawing.Point(343, 100)
        Me.B_NumOut1.MaxLength = 12
        Me.B_NumOut1.Name = "B_NumOut1"
        Me.B_NumOut1.ReadOnly = True
        Me.B_NumOut1.Size = New System.Drawing.Size(165, 23)
        Me.B_NumOut1.TabIndex = 8
        Me.B_NumOut1.TabStop = False
        Me.B_NumOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_NumIn1
        '
        Me.B_NumIn1.BackColor = System.Drawing.Color.White
        Me.B_NumIn1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_NumIn1.Location = New System.Drawing.Point(178, 100)
        Me.B_NumIn1.MaxLength = 12
        Me.B_NumIn1.Name = "B_NumIn1"
        Me.B_NumIn1.ReadOnly = True
        Me.B_NumIn1.Size = New System.Drawing.Size(165, 23)
        Me.B_NumIn1.TabIndex = 5
        Me.B_NumIn1.TabStop = False
        Me.B_NumIn1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumNow2
        '
        Me.NumNow2.BackColor = System.Drawing.Color.White
        Me.NumNow2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumNow2.Location = New System.Drawing.Point(508, 71)
        Me.NumNow2.MaxLength = 12
        Me.NumNow2.Name = "NumNow2"
        Me.NumNow2.ReadOnly = True
        Me.NumNow2.Size = New System.Drawing.Size(165, 23)
        Me.NumNow2.TabIndex = 10
        Me.NumNow2.TabStop = False
        Me.NumNow2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumNow1
        '
        Me.NumNow1.BackColor = System.Drawing.Color.White
        Me.NumNow1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumNow1.Location = New System.Drawing.Point(508, 42)
        Me.NumNow1.MaxLength = 12
        Me.NumNow1.Name = "NumNow1"
        Me.NumNow1.ReadOnly = True
        Me.NumNow1.Size = New System.Drawing.Size(165, 23)
        Me.NumNow1.TabIndex = 9
        Me.NumNow1.TabStop = False
        Me.NumNow1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumIn2
        '
        Me.NumIn2.BackColor = System.Drawing.Color.White
        Me.NumIn2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumIn2.Location = New System.Drawing.Point(178, 71)
        Me.NumIn2.MaxLength = 12
        Me.NumIn2.Name = "NumIn2"
        Me.NumIn2.ReadOnly = True
        Me.NumIn2.Size = New System.Drawing.Size(165, 23)
        Me.NumIn2.TabIndex = 4
        Me.NumIn2.TabStop = False
        Me.NumIn2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumOut2
        '
        Me.NumOut2.BackColor = System.Drawing.Color.White
        Me.NumOut2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumOut2.Location = New System.Drawing.Point(343, 71)
        Me.NumOut2.MaxLength = 12
        Me.NumOut2.Name = "NumOut2"
        Me.NumOut2.ReadOnly = True
        Me.NumOut2.Size = New System.Drawing.Size(165, 23)
        Me.NumOut2.TabIndex = 7
        Me.NumOut2.TabStop = False
        Me.NumOut2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_FNum1
        '
        Me.B_FNum1.BackColor = System.Drawing.Color.White
        Me.B_FNum1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_FNum1.Location = New System.Drawing.Point(11, 100)
        Me.B_FNum1.MaxLength = 12
        Me.B_FNum1.Name = "B_FNum1"
        Me.B_FNum1.ReadOnly = True
        Me.B_FNum1.Size = New System.Drawing.Size(167, 23)
        Me.B_FNum1.TabIndex = 2
        Me.B_FNum1.TabStop = False
        Me.B_FNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumIn1
        '
        Me.NumIn1.BackColor = System.Drawing.Color.White
        Me.NumIn1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumIn1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NumIn1.Location = New System.Drawing.Point(178, 42)
        Me.NumIn1.MaxLength = 12
        Me.NumIn1.Name = "NumIn1"
        Me.NumIn1.ReadOnly = True
        Me.NumIn1.Size = New System.Drawing.Size(165, 23)
        Me.NumIn1.TabIndex = 3
        Me.NumIn1.TabStop = False
        Me.NumIn1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FNum2
        '
        Me.FNum2.BackColor = System.Drawing.Color.White
        Me.FNum2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FNum2.Location = New System.Drawing.Point(11, 71)
        Me.FNum2.MaxLength = 12
        Me.FNum2.Name = "FNum2"
        Me.FNum2.ReadOnly = True
        Me.FNum2.Size = New System.Drawing.Size(167, 23)
        Me.FNum2.TabIndex = 1
        Me.FNum2.TabStop = False
        Me.FNum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumOut1
        '
        Me.NumOut1.BackColor = System.Drawing.Color.White
        Me.NumOut1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumOut1.Location = New System.Drawing.Point(343, 42)
        Me.NumOut1.MaxLength = 12
        Me.NumOut1.Name = "NumOut1"
        Me.NumOut1.ReadOnly = True
        Me.NumOut1.Size = New System.Drawing.Size(165, 23)
        Me.NumOut1.TabIndex = 6
        Me.NumOut1.TabStop = False
        Me.NumOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Rased2
        '
        Me.Rased2.BackColor = System.Drawing.Color.White
        Me.Rased2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Rased2.Location = New System.Drawing.Point(679, 71)
        Me.Rased2.MaxLength = 12
        Me.Rased2.Name = "Rased2"
        Me.Rased2.ReadOnly = True
        Me.Rased2.Size = New System.Drawing.Size(154, 23)
        Me.Rased2.TabIndex = 14
        Me.Rased2.TabStop = False
        Me.Rased2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Rased2, "Balance Out")
        '
        'SolRet
        '
        Me.SolRet.BackColor = System.Drawing.Color.White
        Me.SolRet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SolRet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SolRet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SolRet.Location = New System.Drawing.Point(679, 100)
        Me.SolRet.Name = "SolRet"
        Me.SolRet.Size = New System.Drawing.Size(154, 23)
        Me.SolRet.TabIndex = 15
        Me.SolRet.Text = "Product Profit"
        Me.SolRet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.SolRet, "Product Profit")
        '
        'Label84
        '
        Me.Label84.BackColor = System.Drawing.Color.White
        Me.Label84.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.ForeColor = System.Drawing.Color.Purple
        Me.Label84.Location = New System.Drawing.Point(508, 11)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(165, 24)
        Me.Label84.TabIndex = 100
        Me.Label84.Text = "Qty Now"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CHK
        '
        Me.CHK.Appearance = System.Windows.Forms.Appearance.Button
        Me.CHK.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK.ForeColor = System.Drawing.Color.Purple
        Me.CHK.Location = New System.Drawing.Point(679, 11)
        Me.CHK.Name = "CHK"
        Me.CHK.Size = New System.Drawing.Size(154, 24)
        Me.CHK.TabIndex = 12
        Me.CHK.TabStop = False
        Me.CHK.Text = "Confirm Only"
        Me.CHK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CHK.UseVisualStyleBackColor = True
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.White
        Me.Label83.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label83.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.ForeColor = System.Drawing.Color.Purple
        Me.Label83.Location = New System.Drawing.Point(343, 11)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(165, 24)
        Me.Label83.TabIndex = 99
        Me.Label83.Text = "Qty Out"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.White
        Me.Label82.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label82.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.ForeColor = System.Drawing.Color.Purple
        Me.Label82.Location = New System.Drawing.Point(178, 11)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(165, 24)
        Me.Label82.TabIndex = 98
        Me.Label82.Text = "Qty In"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.White
        Me.Label81.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label81.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.ForeColor = System.Drawing.Color.Purple
        Me.Label81.Location = New System.Drawing.Point(11, 11)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(167, 24)
        Me.Label81.TabIndex = 97
        Me.Label81.Text = "First Period"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Rased1
        '
        Me.Rased1.BackColor = System.Drawing.Color.White
        Me.Rased1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Rased1.Location = New System.Drawing.Point(679, 42)
        Me.Rased1.MaxLength = 12
        Me.Rased1.Name = "Rased1"
        Me.Rased1.ReadOnly = True
        Me.Rased1.Size = New System.Drawing.Size(154, 23)
        Me.Rased1.TabIndex = 13
        Me.Rased1.TabStop = False
        Me.Rased1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Rased1, "Balance In")
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToResizeColumns = False
        Me.DG1.AllowUserToResizeRows = False
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle27
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column26, Me.Column27, Me.Column28, Me.Column29, Me.Column30, Me.Column31, Me.Column32, Me.Column19})
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle29
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(11, 132)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        Me.DG1.ReadOnly = True
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle30.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle30
        Me.DG1.RowHeadersVisible = False
        Me.DG1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG1.Size = New System.Drawing.Size(822, 109)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 16
        '
        'Column20
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column20.DefaultCellStyle = DataGridViewCellStyle31
        Me.Column20.HeaderText = "Unit 1"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 55
        '
        'Column21
        '
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column21.DefaultCellStyle = DataGridViewCellStyle32
        Me.Column21.HeaderText = "Unit 2"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 55
        '
        'Column22
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column22.DefaultCellStyle = DataGridViewCellStyle33
        Me.Column22.HeaderText = "Unit 3"
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column22.Width = 55
        '
        'Column23
        '
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column23.DefaultCellStyle = DataGridViewCellStyle34
        Me.Column23.HeaderText = "Unit 1"
        Me.Column23.Name = "Column23"
        Me.Column23.ReadOnly = True
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 55
        '
        'Column24
        '
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column24.DefaultCellStyle = DataGridViewCellStyle35
        Me.Column24.HeaderText = "Unit 2"
        Me.Column24.Name = "Column24"
        Me.Column24.ReadOnly = True
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Width = 55
        '
        'Column25
        '
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column25.DefaultCellStyle = DataGridViewCellStyle36
        Me.Column25.HeaderText = "Unit 3"
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Width = 55
        '
        'Column26
        '
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column26.DefaultCellStyle = DataGridViewCellStyle37
        Me.Column26.HeaderText = "Unit 1"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column26.Width = 55
        '
        'Column27
        '
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column27.DefaultCellStyle = DataGridViewCellStyle38
        Me.Column27.HeaderText = "Unit 2"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 55
        '
        'Column28
        '
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column28.DefaultCellStyle = DataGridViewCellStyle39
        Me.Column28.HeaderText = "Unit 3"
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column28.Width = 55
        '
        'Column29
        '
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column29.DefaultCellStyle = DataGridViewCellStyle40
        Me.Column29.HeaderText = "Unit 1"
        Me.Column29.Name = "Column29"
        Me.Column29.ReadOnly = True
        Me.Column29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column29.Width = 55
        '
        'Column30
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column30.DefaultCellStyle = DataGridViewCellStyle41
        Me.Column30.HeaderText = "Unit 2"
        Me.Column30.Name = "Column30"
        Me.Column30.ReadOnly = True
        Me.Column30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column30.Width = 55
        '
        'Column31
        '
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column31.DefaultCellStyle = DataGridViewCellStyle42
        Me.Column31.HeaderText = "Unit 3"
        Me.Column31.Name = "Column31"
        Me.Column31.ReadOnly = True
        Me.Column31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column31.Width = 55
        '
        'Column32
        '
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column32.DefaultCellStyle = DataGridViewCellStyle43
        Me.Column32.HeaderText = "Status"
        Me.Column32.Name = "Column32"
        Me.Column32.ReadOnly = True
        Me.Column32.Width = 55
        '
        'Column19
        '
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column19.DefaultCellStyle = DataGridViewCellStyle44
        Me.Column19.HeaderText = "Warehouse"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DG3)
        Me.TabPage5.Controls.Add(Me.GroupBox3)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(844, 429)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = " Advanced Inventory "
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CmdXls1)
        Me.TabPage2.Controls.Add(Me.Text2)
        Me.TabPage2.Controls.Add(Me.ACombo2)
        Me.TabPage2.Controls.Add(Me.Gather)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.DG2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(844, 429)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " Offers & Product Collecting "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CmdXls1
        '
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(792, 90)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "تصدير إلى إكسيل")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'Text2
        '
        Me.Text2.AccessibleDescription = "S"
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(34, 188)
        Me.Text2.MaxLength = 50
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(110, 22)
        Me.Text2.TabIndex = 5
        Me.Text2.Visible = False
        '
        'ACombo2
        '
        Me.ACombo2.AccessibleDescription = "S"
        Me.ACombo2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo2.FormattingEnabled = True
        Me.ACombo2.Location = New System.Drawing.Point(34, 160)
        Me.ACombo2.Name = "ACombo2"
        Me.ACombo2.Size = New System.Drawing.Size(110, 22)
        Me.ACombo2.TabIndex = 4
        Me.ACombo2.Visible = False
        '
        'Gather
        '
        Me.Gather.AccessibleName = "K"
        Me.Gather.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gather.ForeColor = System.Drawing.Color.Purple
        Me.Gather.Location = New System.Drawing.Point(20, 96)
        Me.Gather.Name = "Gather"
        Me.Gather.Size = New System.Drawing.Size(140, 17)
        Me.Gather.TabIndex = 2
        Me.Gather.Text = "Collected Product"
        Me.Gather.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.B_SMensure)
        Me.GroupBox1.Controls.Add(Me.B_Mensure)
        Me.GroupBox1.Controls.Add(Me.TypeG2)
        Me.GroupBox1.Controls.Add(Me.TypeG1)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.NameG)
        Me.GroupBox1.Controls.Add(Me.Gift)
        Me.GroupBox1.Controls.Add(Me.CodeG)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.NumT)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(822, 82)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'B_SMensure
        '
        Me.B_SMensure.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SMensure.ForeColor = System.Drawing.Color.Purple
        Me.B_SMensure.Location = New System.Drawing.Point(569, 51)
        Me.B_SMensure.Name = "B_SMensure"
        Me.B_SMensure.Size = New System.Drawing.Size(243, 13)
        Me.B_SMensure.TabIndex = 122
        Me.B_SMensure.Text = "Alias Product Name"
        '
        'B_Mensure
        '
        Me.B_Mensure.AccessibleDescription = "S"
        Me.B_Mensure.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.B_Mensure.Location = New System.Drawing.Point(447, 47)
        Me.B_Mensure.MaxLength = 20
        Me.B_Mensure.Name = "B_Mensure"
        Me.B_Mensure.Size = New System.Drawing.Size(116, 23)
        Me.B_Mensure.TabIndex = 6
        '
        'TypeG2
        '
        Me.TypeG2.AccessibleDescription = "S"
        Me.TypeG2.AccessibleName = "K"
        Me.TypeG2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeG2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TypeG2.FormattingEnabled = True
        Me.TypeG2.Location = New System.Drawing.Point(246, 47)
        Me.TypeG2.MaxLength = 10
        Me.TypeG2.Name = "TypeG2"
        Me.TypeG2.Size = New System.Drawing.Size(112, 24)
        Me.TypeG2.TabIndex = 5
        '
        'TypeG1
        '
        Me.TypeG1.AccessibleDescription = "S"
        Me.TypeG1.AccessibleName = "K"
        Me.TypeG1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeG1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TypeG1.FormattingEnabled = True
        Me.TypeG1.Location = New System.Drawing.Point(731, 18)
        Me.TypeG1.MaxLength = 10
        Me.TypeG1.Name = "TypeG1"
        Me.TypeG1.Size = New System.Drawing.Size(81, 24)
        Me.TypeG1.TabIndex = 3
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(660, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(69, 13)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "From Unit : "
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(6, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(56, 13)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "For Sale : "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NameG
        '
        Me.NameG.AccessibleDescription = "S"
        Me.NameG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameG.Location = New System.Drawing.Point(447, 18)
        Me.NameG.MaxLength = 50
        Me.NameG.Name = "NameG"
        Me.NameG.Size = New System.Drawing.Size(198, 23)
        Me.NameG.TabIndex = 2
        '
        'Gift
        '
        Me.Gift.AccessibleDescription = "R"
        Me.Gift.AccessibleName = "K"
        Me.Gift.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Gift.Location = New System.Drawing.Point(64, 18)
        Me.Gift.MaxLength = 10
        Me.Gift.Name = "Gift"
        Me.Gift.Size = New System.Drawing.Size(112, 23)
        Me.Gift.TabIndex = 0
        '
        'CodeG
        '
        Me.CodeG.AccessibleDescription = "S"
        Me.CodeG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CodeG.Location = New System.Drawing.Point(246, 18)
        Me.CodeG.MaxLength = 20
        Me.CodeG.Name = "CodeG"
        Me.CodeG.Size = New System.Drawing.Size(112, 23)
        Me.CodeG.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(371, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(74, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Product : "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(181, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "From : "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(6, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 13)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Qty Gift : "
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumT
        '
        Me.NumT.AccessibleDescription = "R"
        Me.NumT.AccessibleName = "K"
        Me.NumT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumT.Location = New System.Drawing.Point(64, 47)
        Me.NumT.MaxLength = 10
        Me.NumT.Name = "NumT"
        Me.NumT.Size = New System.Drawing.Size(112, 23)
        Me.NumT.TabIndex = 4
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(175, 51)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(69, 13)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "From Unit : "
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(353, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 13)
        Me.Label14.TabIndex = 121
        Me.Label14.Text = "Alias Product : "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle45
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle46.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle46
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11})
        DataGridViewCellStyle47.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle47.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle47.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle47.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle47.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle47.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle47
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(11, 119)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle48.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle48.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle48.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle48.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle48.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle48.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle48.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle48
        Me.DG2.RowHeadersWidth = 50
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(822, 300)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 3
        '
        'Column1
        '
        Me.Column1.HeaderText = "Product Code"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.HeaderText = "Product Name"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.HeaderText = "Size"
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.HeaderText = "Color"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "Pricing Method"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.HeaderText = "Qty"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.HeaderText = "Unit"
        Me.Column7.Name = "Column7"
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        Me.Column8.HeaderText = "Unit Price"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column9
        '
        Me.Column9.HeaderText = "Total Amount"
        Me.Column9.Name = "Column9"
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column10
        '
        Me.Column10.HeaderText = "Column10"
        Me.Column10.Name = "Column10"
        Me.Column10.Visible = False
        '
        'Column11
        '
        Me.Column11.HeaderText = "Column11"
        Me.Column11.Name = "Column11"
        Me.Column11.Visible = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Text4)
        Me.TabPage6.Controls.Add(Me.ACombo4)
        Me.TabPage6.Controls.Add(Me.DG4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(844, 429)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = " Quotations "
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Text4
        '
        Me.Text4.AccessibleDescription = "S"
        Me.Text4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text4.Location = New System.Drawing.Point(39, 81)
        Me.Text4.MaxLength = 50
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(110, 22)
        Me.Text4.TabIndex = 5
        Me.Text4.Visible = False
        '
        'ACombo4
        '
        Me.ACombo4.AccessibleDescription = "S"
        Me.ACombo4.AccessibleName = ""
        Me.ACombo4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo4.FormattingEnabled = True
        Me.ACombo4.Location = New System.Drawing.Point(39, 53)
        Me.ACombo4.Name = "ACombo4"
        Me.ACombo4.Size = New System.Drawing.Size(110, 22)
        Me.ACombo4.TabIndex = 4
        Me.ACombo4.Visible = False
        '
        'DG4
        '
        Me.DG4.AllowUserToAddRows = False
        Me.DG4.AllowUserToDeleteRows = False
        Me.DG4.AllowUserToOrderColumns = True
        DataGridViewCellStyle49.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle49
        Me.DG4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle50.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle50.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle50.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle50.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle50.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle50.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle50
        Me.DG4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16, Me.Column17})
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle51.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle51.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle51.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle51.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle51.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle51.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG4.DefaultCellStyle = DataGridViewCellStyle51
        Me.DG4.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG4.EnableHeadersVisualStyles = False
        Me.DG4.Location = New System.Drawing.Point(11, 12)
        Me.DG4.MultiSelect = False
        Me.DG4.Name = "DG4"
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle52.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle52.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle52.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle52.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle52.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle52.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG4.RowHeadersDefaultCellStyle = DataGridViewCellStyle52
        Me.DG4.RowHeadersWidth = 50
        Me.DG4.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG4.RowTemplate.ReadOnly = True
        Me.DG4.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG4.Size = New System.Drawing.Size(822, 406)
        Me.DG4.StandardTab = True
        Me.DG4.TabIndex = 3
        '
        'Column12
        '
        Me.Column12.HeaderText = "Supplier Code"
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column13
        '
        Me.Column13.HeaderText = "Supplier Name"
        Me.Column13.Name = "Column13"
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column14
        '
        Me.Column14.HeaderText = "Product Code"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column15
        '
        Me.Column15.HeaderText = "Unit"
        Me.Column15.Name = "Column15"
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column16
        '
        Me.Column16.HeaderText = "Unit Price"
        Me.Column16.Name = "Column16"
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column17
        '
        Me.Column17.HeaderText = "Column17"
        Me.Column17.Name = "Column17"
        Me.Column17.Visible = False
        '
        'CmdMove
        '
        Me.CmdMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMove.Image = CType(resources.GetObject("CmdMove.Image"), System.Drawing.Image)
        Me.CmdMove.Location = New System.Drawing.Point(445, 475)
        Me.CmdMove.Name = "CmdMove"
        Me.CmdMove.Size = New System.Drawing.Size(100, 28)
        Me.CmdMove.TabIndex = 4
        Me.CmdMove.Text = "Statement"
        Me.CmdMove.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMove.UseVisualStyleBackColor = True
        '
        'CmdPrice
        '
        Me.CmdPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPrice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrice.Location = New System.Drawing.Point(118, 475)
        Me.CmdPrice.Name = "CmdPrice"
        Me.CmdPrice.Size = New System.Drawing.Size(115, 28)
        Me.CmdPrice.TabIndex = 6
        Me.CmdPrice.Text = "Delete Last Prices"
        Me.CmdPrice.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrice.UseVisualStyleBackColor = True
        '
        'CmdBarCode
        '
        Me.CmdBarCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdBarCode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBarCode.Image = CType(resources.GetObject("CmdBarCode.Image"), System.Drawing.Image)
        Me.CmdBarCode.Location = New System.Drawing.Point(239, 475)
        Me.CmdBarCode.Name = "CmdBarCode"
        Me.CmdBarCode.Size = New System.Drawing.Size(100, 28)
        Me.CmdBarCode.TabIndex = 5
        Me.CmdBarCode.Text = "BarCode"
        Me.CmdBarCode.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdBarCode.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(582, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 10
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
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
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
        'FrmBNE1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(875, 511)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CmdBarCode)
        Me.Controls.Add(Me.CmdPrice)
        Me.Controls.Add(Me.CmdMove)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(891, 550)
        Me.MinimumSize = New System.Drawing.Size(891, 550)
        Me.Name = "FrmBNE1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Card ..."
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.DG5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.DG6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.DG4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
