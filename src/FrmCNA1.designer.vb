Partial Class FrmCNA1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCNA1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.CmdExit = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.PartName = New System.Windows.Forms.ComboBox
        Me.PartCode = New System.Windows.Forms.ComboBox
        Me.Parts = New System.Windows.Forms.CheckedListBox
        Me.Text12 = New System.Windows.Forms.ComboBox
        Me.Check27 = New System.Windows.Forms.CheckBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Curr4 = New System.Windows.Forms.TextBox
        Me.Curr3 = New System.Windows.Forms.TextBox
        Me.Curr2 = New System.Windows.Forms.TextBox
        Me.Curr1 = New System.Windows.Forms.TextBox
        Me.Check26 = New System.Windows.Forms.CheckBox
        Me.Check25 = New System.Windows.Forms.CheckBox
        Me.Check17 = New System.Windows.Forms.CheckBox
        Me.Check16 = New System.Windows.Forms.CheckBox
        Me.Check34 = New System.Windows.Forms.CheckBox
        Me.Shift = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Check23 = New System.Windows.Forms.CheckBox
        Me.SYear = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.DaysEdit = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Check33 = New System.Windows.Forms.CheckBox
        Me.Check36 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.LMoney = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Digits = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SupPrice = New System.Windows.Forms.ComboBox
        Me.CusPrice = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Check10 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check0 = New System.Windows.Forms.CheckBox
        Me.Money = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Code18 = New System.Windows.Forms.TextBox
        Me.SCode18 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Code17 = New System.Windows.Forms.TextBox
        Me.SCode17 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Code16 = New System.Windows.Forms.TextBox
        Me.SCode16 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Code15 = New System.Windows.Forms.TextBox
        Me.SCode15 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Code12 = New System.Windows.Forms.TextBox
        Me.SCode12 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Code1 = New System.Windows.Forms.TextBox
        Me.Code10 = New System.Windows.Forms.TextBox
        Me.SCode10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.SCode1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Code9 = New System.Windows.Forms.TextBox
        Me.SCode9 = New System.Windows.Forms.Label
        Me.SCode4 = New System.Windows.Forms.Label
        Me.Code4 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Code5 = New System.Windows.Forms.TextBox
        Me.SCode5 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.SCode14 = New System.Windows.Forms.Label
        Me.Code14 = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.SCode8 = New System.Windows.Forms.Label
        Me.Code8 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.SCode7 = New System.Windows.Forms.Label
        Me.SCode6 = New System.Windows.Forms.Label
        Me.Code7 = New System.Windows.Forms.TextBox
        Me.Code6 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.SCode11 = New System.Windows.Forms.Label
        Me.Code11 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Code3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.SCode3 = New System.Windows.Forms.Label
        Me.Code13 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.SCode13 = New System.Windows.Forms.Label
        Me.SCode2 = New System.Windows.Forms.Label
        Me.Code2 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Check20 = New System.Windows.Forms.CheckBox
        Me.Text02 = New System.Windows.Forms.ComboBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.DG2 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Check8 = New System.Windows.Forms.CheckBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.DG1 = New System.Windows.Forms.DataGridView
        Me.DGStock = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DGGroup = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CItPrice = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.ItmPrice = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Check9 = New System.Windows.Forms.CheckBox
        Me.Check11 = New System.Windows.Forms.CheckBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.EmpCode1 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.DailyFile = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.EmpCode2 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.EmpDate1 = New System.Windows.Forms.TextBox
        Me.EmpHou4 = New System.Windows.Forms.TextBox
        Me.EmpDate2 = New System.Windows.Forms.TextBox
        Me.EmpHou3 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.EmpHou1 = New System.Windows.Forms.TextBox
        Me.EmpHou2 = New System.Windows.Forms.TextBox
        Me.WeekEnd = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.DaysWork = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Check21 = New System.Windows.Forms.CheckBox
        Me.Check19 = New System.Windows.Forms.CheckBox
        Me.Check15 = New System.Windows.Forms.CheckBox
        Me.Check7 = New System.Windows.Forms.CheckBox
        Me.Check6 = New System.Windows.Forms.CheckBox
        Me.Check24 = New System.Windows.Forms.CheckBox
        Me.Check12 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.Check13 = New System.Windows.Forms.CheckBox
        Me.Check31 = New System.Windows.Forms.CheckBox
        Me.Check30 = New System.Windows.Forms.CheckBox
        Me.Check14 = New System.Windows.Forms.CheckBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.NHours = New System.Windows.Forms.TextBox
        Me.Label79 = New System.Windows.Forms.Label
        Me.Check35 = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.RegistrationName = New System.Windows.Forms.TextBox
        Me.Label78 = New System.Windows.Forms.Label
        Me.CountrySubentity = New System.Windows.Forms.TextBox
        Me.Identification_schemeID = New System.Windows.Forms.TextBox
        Me.TaxCategory = New System.Windows.Forms.ComboBox
        Me.TaxExemptionReason = New System.Windows.Forms.TextBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.CitySubdivisionName = New System.Windows.Forms.TextBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.CityName = New System.Windows.Forms.TextBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.AdditionalStreetName = New System.Windows.Forms.TextBox
        Me.Label73 = New System.Windows.Forms.Label
        Me.StreetName = New System.Windows.Forms.TextBox
        Me.Label72 = New System.Windows.Forms.Label
        Me.BuildingNumber = New System.Windows.Forms.TextBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.PostalZone = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Identification_ID = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.VAT_No = New System.Windows.Forms.TextBox
        Me.Option222 = New System.Windows.Forms.RadioButton
        Me.Label21 = New System.Windows.Forms.Label
        Me.Option221 = New System.Windows.Forms.RadioButton
        Me.Check32 = New System.Windows.Forms.CheckBox
        Me.Check18 = New System.Windows.Forms.CheckBox
        Me.Stock = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.ComPort = New System.Windows.Forms.ComboBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.ScreenType2 = New System.Windows.Forms.RadioButton
        Me.ScreenType1 = New System.Windows.Forms.RadioButton
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Currency = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.ChangeText = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.TotalText = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.AmountDueText = New System.Windows.Forms.TextBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.WelcomeText = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.MaxChar = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.Check37 = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.CmdKg = New System.Windows.Forms.Button
        Me.CmdLine = New System.Windows.Forms.TextBox
        Me.ScaleWL1 = New System.Windows.Forms.TextBox
        Me.ScaleWF1 = New System.Windows.Forms.TextBox
        Me.ScalePT1 = New System.Windows.Forms.TextBox
        Me.ScalePF1 = New System.Windows.Forms.TextBox
        Me.ScaleCommand = New System.Windows.Forms.ComboBox
        Me.ComPort1 = New System.Windows.Forms.ComboBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.ScaleDigits = New System.Windows.Forms.ComboBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.ScaleWL = New System.Windows.Forms.TextBox
        Me.ScaleWF = New System.Windows.Forms.TextBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.ScalePT = New System.Windows.Forms.TextBox
        Me.ScalePF = New System.Windows.Forms.TextBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.ScaleBL = New System.Windows.Forms.TextBox
        Me.ScaleBN = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.ScaleType2 = New System.Windows.Forms.RadioButton
        Me.ScaleType1 = New System.Windows.Forms.RadioButton
        Me.Label66 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Cmd_Photo = New System.Windows.Forms.Button
        Me.Cmd_Del = New System.Windows.Forms.Button
        Me.Logo = New System.Windows.Forms.PictureBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.InstanceID = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Token = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Title3 = New System.Windows.Forms.TextBox
        Me.Title2 = New System.Windows.Forms.TextBox
        Me.Title1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Check29 = New System.Windows.Forms.CheckBox
        Me.Check28 = New System.Windows.Forms.CheckBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.CmdEdit3 = New System.Windows.Forms.Button
        Me.Label70 = New System.Windows.Forms.Label
        Me.SDataBase = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmdEdit = New System.Windows.Forms.Button
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.DocFolder = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.CmdEdit1 = New System.Windows.Forms.Button
        Me.CmdEdit2 = New System.Windows.Forms.Button
        Me.ImageFolder = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Users_List = New System.Windows.Forms.ListBox
        Me.lblColumnsToPrint = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SerialPort2 = New System.IO.Ports.SerialPort(Me.components)
        Me.CmdRestore = New System.Windows.Forms.Button
        Me.CmdBackup = New System.Windows.Forms.Button
        Me.Check39 = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 553)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(738, 553)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(248, 12)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(598, 531)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.PartName)
        Me.TabPage1.Controls.Add(Me.PartCode)
        Me.TabPage1.Controls.Add(Me.Parts)
        Me.TabPage1.Controls.Add(Me.Text12)
        Me.TabPage1.Controls.Add(Me.Check27)
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.Check26)
        Me.TabPage1.Controls.Add(Me.Check25)
        Me.TabPage1.Controls.Add(Me.Check17)
        Me.TabPage1.Controls.Add(Me.Check16)
        Me.TabPage1.Controls.Add(Me.Check34)
        Me.TabPage1.Controls.Add(Me.Shift)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Check23)
        Me.TabPage1.Controls.Add(Me.SYear)
        Me.TabPage1.Controls.Add(Me.Label41)
        Me.TabPage1.Controls.Add(Me.DaysEdit)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Check33)
        Me.TabPage1.Controls.Add(Me.Check36)
        Me.TabPage1.Controls.Add(Me.Check2)
        Me.TabPage1.Controls.Add(Me.LMoney)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Digits)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.SupPrice)
        Me.TabPage1.Controls.Add(Me.CusPrice)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Check10)
        Me.TabPage1.Controls.Add(Me.Check3)
        Me.TabPage1.Controls.Add(Me.Check1)
        Me.TabPage1.Controls.Add(Me.Check0)
        Me.TabPage1.Controls.Add(Me.Money)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.ForeColor = System.Drawing.Color.Purple
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(590, 505)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "العامة"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PartName
        '
        Me.PartName.AccessibleDescription = "S"
        Me.PartName.AccessibleName = ""
        Me.PartName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PartName.FormattingEnabled = True
        Me.PartName.Location = New System.Drawing.Point(331, 59)
        Me.PartName.MaxLength = 20
        Me.PartName.Name = "PartName"
        Me.PartName.Size = New System.Drawing.Size(120, 24)
        Me.PartName.TabIndex = 1
        '
        'PartCode
        '
        Me.PartCode.AccessibleDescription = "N"
        Me.PartCode.AccessibleName = ""
        Me.PartCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PartCode.FormattingEnabled = True
        Me.PartCode.Location = New System.Drawing.Point(331, 25)
        Me.PartCode.MaxLength = 10
        Me.PartCode.Name = "PartCode"
        Me.PartCode.Size = New System.Drawing.Size(120, 24)
        Me.PartCode.TabIndex = 0
        '
        'Parts
        '
        Me.Parts.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Parts.ForeColor = System.Drawing.Color.Navy
        Me.Parts.FormattingEnabled = True
        Me.Parts.Location = New System.Drawing.Point(331, 399)
        Me.Parts.Name = "Parts"
        Me.Parts.Size = New System.Drawing.Size(247, 89)
        Me.Parts.TabIndex = 63
        '
        'Text12
        '
        Me.Text12.AccessibleDescription = "S"
        Me.Text12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Text12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text12.FormattingEnabled = True
        Me.Text12.Items.AddRange(New Object() {"", "#,###", "#,###.##", "#,##0,##", "#,##0,00"})
        Me.Text12.Location = New System.Drawing.Point(331, 292)
        Me.Text12.Name = "Text12"
        Me.Text12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text12.Size = New System.Drawing.Size(120, 24)
        Me.Text12.TabIndex = 8
        '
        'Check27
        '
        Me.Check27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check27.ForeColor = System.Drawing.Color.Purple
        Me.Check27.Location = New System.Drawing.Point(11, 335)
        Me.Check27.Name = "Check27"
        Me.Check27.Size = New System.Drawing.Size(285, 17)
        Me.Check27.TabIndex = 22
        Me.Check27.Text = "السماح بتعديل وحذف عمليات الفروع الأخرى"
        Me.Check27.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Curr4)
        Me.GroupBox11.Controls.Add(Me.Curr3)
        Me.GroupBox11.Controls.Add(Me.Curr2)
        Me.GroupBox11.Controls.Add(Me.Curr1)
        Me.GroupBox11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GroupBox11.Location = New System.Drawing.Point(11, 414)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(310, 53)
        Me.GroupBox11.TabIndex = 24
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = " فئات العملة المحلية "
        '
        'Curr4
        '
        Me.Curr4.AccessibleDescription = "N"
        Me.Curr4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Curr4.Location = New System.Drawing.Point(12, 18)
        Me.Curr4.MaxLength = 5
        Me.Curr4.Name = "Curr4"
        Me.Curr4.Size = New System.Drawing.Size(65, 23)
        Me.Curr4.TabIndex = 3
        Me.Curr4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Curr3
        '
        Me.Curr3.AccessibleDescription = "N"
        Me.Curr3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Curr3.Location = New System.Drawing.Point(86, 18)
        Me.Curr3.MaxLength = 5
        Me.Curr3.Name = "Curr3"
        Me.Curr3.Size = New System.Drawing.Size(65, 23)
        Me.Curr3.TabIndex = 2
        Me.Curr3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Curr2
        '
        Me.Curr2.AccessibleDescription = "N"
        Me.Curr2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Curr2.Location = New System.Drawing.Point(160, 18)
        Me.Curr2.MaxLength = 5
        Me.Curr2.Name = "Curr2"
        Me.Curr2.Size = New System.Drawing.Size(65, 23)
        Me.Curr2.TabIndex = 1
        Me.Curr2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Curr1
        '
        Me.Curr1.AccessibleDescription = "N"
        Me.Curr1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Curr1.Location = New System.Drawing.Point(234, 18)
        Me.Curr1.MaxLength = 5
        Me.Curr1.Name = "Curr1"
        Me.Curr1.Size = New System.Drawing.Size(65, 23)
        Me.Curr1.TabIndex = 0
        Me.Curr1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Check26
        '
        Me.Check26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check26.ForeColor = System.Drawing.Color.Purple
        Me.Check26.Location = New System.Drawing.Point(11, 363)
        Me.Check26.Name = "Check26"
        Me.Check26.Size = New System.Drawing.Size(150, 17)
        Me.Check26.TabIndex = 23
        Me.Check26.Text = "تفعيل خدمة المزامنة"
        Me.Check26.UseVisualStyleBackColor = True
        '
        'Check25
        '
        Me.Check25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check25.ForeColor = System.Drawing.Color.Purple
        Me.Check25.Location = New System.Drawing.Point(167, 363)
        Me.Check25.Name = "Check25"
        Me.Check25.Size = New System.Drawing.Size(129, 17)
        Me.Check25.TabIndex = 23
        Me.Check25.Text = "تفعيل خدمة الأرشفة"
        Me.Check25.UseVisualStyleBackColor = True
        '
        'Check17
        '
        Me.Check17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check17.ForeColor = System.Drawing.Color.Purple
        Me.Check17.Location = New System.Drawing.Point(11, 195)
        Me.Check17.Name = "Check17"
        Me.Check17.Size = New System.Drawing.Size(285, 17)
        Me.Check17.TabIndex = 17
        Me.Check17.Text = "إظهار حركات كافة الفروع في الكشوف"
        Me.Check17.UseVisualStyleBackColor = True
        '
        'Check16
        '
        Me.Check16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check16.ForeColor = System.Drawing.Color.Purple
        Me.Check16.Location = New System.Drawing.Point(11, 223)
        Me.Check16.Name = "Check16"
        Me.Check16.Size = New System.Drawing.Size(285, 17)
        Me.Check16.TabIndex = 18
        Me.Check16.Text = "اعتبار نوع العملة في الحركات بحسب العملة المعتمدة"
        Me.Check16.UseVisualStyleBackColor = True
        '
        'Check34
        '
        Me.Check34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check34.ForeColor = System.Drawing.Color.Purple
        Me.Check34.Location = New System.Drawing.Point(11, 251)
        Me.Check34.Name = "Check34"
        Me.Check34.Size = New System.Drawing.Size(285, 17)
        Me.Check34.TabIndex = 19
        Me.Check34.Text = "إظهار الفواتير الخاصة في الحركة اليومية للمواد"
        Me.Check34.UseVisualStyleBackColor = True
        '
        'Shift
        '
        Me.Shift.AccessibleDescription = "S"
        Me.Shift.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Shift.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Shift.FormattingEnabled = True
        Me.Shift.Items.AddRange(New Object() {"", "وردية 1", "وردية 2", "وردية 3"})
        Me.Shift.Location = New System.Drawing.Point(331, 229)
        Me.Shift.Name = "Shift"
        Me.Shift.Size = New System.Drawing.Size(120, 24)
        Me.Shift.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(454, 233)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 13)
        Me.Label19.TabIndex = 62
        Me.Label19.Text = "الوردية الإفتراضية : "
        '
        'Check23
        '
        Me.Check23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check23.ForeColor = System.Drawing.Color.Purple
        Me.Check23.Location = New System.Drawing.Point(11, 139)
        Me.Check23.Name = "Check23"
        Me.Check23.Size = New System.Drawing.Size(285, 17)
        Me.Check23.TabIndex = 15
        Me.Check23.Text = "تحديد نوعية الباركود (ذكي)"
        Me.Check23.UseVisualStyleBackColor = True
        '
        'SYear
        '
        Me.SYear.AccessibleDescription = "N"
        Me.SYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SYear.Location = New System.Drawing.Point(331, 93)
        Me.SYear.MaxLength = 4
        Me.SYear.Name = "SYear"
        Me.SYear.Size = New System.Drawing.Size(120, 23)
        Me.SYear.TabIndex = 2
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(454, 97)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 13)
        Me.Label41.TabIndex = 54
        Me.Label41.Text = "السنة المالية : "
        '
        'DaysEdit
        '
        Me.DaysEdit.AccessibleDescription = "N"
        Me.DaysEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DaysEdit.Location = New System.Drawing.Point(331, 195)
        Me.DaysEdit.MaxLength = 9
        Me.DaysEdit.Name = "DaysEdit"
        Me.DaysEdit.Size = New System.Drawing.Size(120, 23)
        Me.DaysEdit.TabIndex = 5
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(454, 199)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 13)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "عدد أيام التعديل : "
        '
        'Check33
        '
        Me.Check33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check33.ForeColor = System.Drawing.Color.Purple
        Me.Check33.Location = New System.Drawing.Point(11, 307)
        Me.Check33.Name = "Check33"
        Me.Check33.Size = New System.Drawing.Size(285, 17)
        Me.Check33.TabIndex = 21
        Me.Check33.Text = "احتساب أسعار صرف العملات بحسب العملة المحلية"
        Me.Check33.UseVisualStyleBackColor = True
        '
        'Check36
        '
        Me.Check36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check36.ForeColor = System.Drawing.Color.Purple
        Me.Check36.Location = New System.Drawing.Point(11, 167)
        Me.Check36.Name = "Check36"
        Me.Check36.Size = New System.Drawing.Size(285, 17)
        Me.Check36.TabIndex = 16
        Me.Check36.Text = "إظهار الحركات الخاصة في الكشوف"
        Me.Check36.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(11, 279)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(285, 17)
        Me.Check2.TabIndex = 20
        Me.Check2.Text = "إنشاء نسخة احتياطية تلقائياً بشكل يومي"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'LMoney
        '
        Me.LMoney.AccessibleDescription = "S"
        Me.LMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LMoney.FormattingEnabled = True
        Me.LMoney.Location = New System.Drawing.Point(331, 161)
        Me.LMoney.Name = "LMoney"
        Me.LMoney.Size = New System.Drawing.Size(120, 24)
        Me.LMoney.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(454, 165)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(83, 13)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "العملة المحلية : "
        '
        'Digits
        '
        Me.Digits.AccessibleDescription = "S"
        Me.Digits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Digits.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Digits.FormattingEnabled = True
        Me.Digits.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Digits.Location = New System.Drawing.Point(331, 263)
        Me.Digits.Name = "Digits"
        Me.Digits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Digits.Size = New System.Drawing.Size(120, 24)
        Me.Digits.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(454, 282)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 13)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "الفاصلة العشرية : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(454, 364)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "سعر المورد الافتراضي : "
        '
        'SupPrice
        '
        Me.SupPrice.AccessibleDescription = "S"
        Me.SupPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SupPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SupPrice.FormattingEnabled = True
        Me.SupPrice.Location = New System.Drawing.Point(331, 360)
        Me.SupPrice.Name = "SupPrice"
        Me.SupPrice.Size = New System.Drawing.Size(120, 24)
        Me.SupPrice.TabIndex = 10
        '
        'CusPrice
        '
        Me.CusPrice.AccessibleDescription = "S"
        Me.CusPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CusPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CusPrice.FormattingEnabled = True
        Me.CusPrice.Location = New System.Drawing.Point(331, 326)
        Me.CusPrice.Name = "CusPrice"
        Me.CusPrice.Size = New System.Drawing.Size(120, 24)
        Me.CusPrice.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(454, 330)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "سعر الزبون الافتراضي : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(454, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "رمز الفرع : "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(454, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "إسم الفرع : "
        '
        'Check10
        '
        Me.Check10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check10.ForeColor = System.Drawing.Color.Purple
        Me.Check10.Location = New System.Drawing.Point(11, 111)
        Me.Check10.Name = "Check10"
        Me.Check10.Size = New System.Drawing.Size(285, 17)
        Me.Check10.TabIndex = 14
        Me.Check10.Text = "تمكين طريقة عرض النماذج بشكل متعدد"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'Check3
        '
        Me.Check3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.Color.Purple
        Me.Check3.Location = New System.Drawing.Point(11, 83)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(285, 17)
        Me.Check3.TabIndex = 13
        Me.Check3.Text = "تمكين التحذير عند الضغط على مفتاح إغلاق"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(11, 55)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(285, 17)
        Me.Check1.TabIndex = 12
        Me.Check1.Text = "تمكين التحذير عند الضغط على مفتاح حذف"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check0
        '
        Me.Check0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check0.ForeColor = System.Drawing.Color.Purple
        Me.Check0.Location = New System.Drawing.Point(11, 27)
        Me.Check0.Name = "Check0"
        Me.Check0.Size = New System.Drawing.Size(285, 17)
        Me.Check0.TabIndex = 11
        Me.Check0.Text = "تمكين التحذير عند الضغط على مفتاح جديد"
        Me.Check0.UseVisualStyleBackColor = True
        '
        'Money
        '
        Me.Money.AccessibleDescription = "S"
        Me.Money.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Money.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Money.FormattingEnabled = True
        Me.Money.Location = New System.Drawing.Point(331, 127)
        Me.Money.Name = "Money"
        Me.Money.Size = New System.Drawing.Size(120, 24)
        Me.Money.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(454, 131)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "العملة المعتمدة : "
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Transparent
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.ForeColor = System.Drawing.Color.Purple
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(590, 505)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "ثوابت الحسابات"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox3.Controls.Add(Me.Label50)
        Me.GroupBox3.Controls.Add(Me.Code18)
        Me.GroupBox3.Controls.Add(Me.SCode18)
        Me.GroupBox3.Controls.Add(Me.Label68)
        Me.GroupBox3.Controls.Add(Me.Code17)
        Me.GroupBox3.Controls.Add(Me.SCode17)
        Me.GroupBox3.Controls.Add(Me.Label49)
        Me.GroupBox3.Controls.Add(Me.Code16)
        Me.GroupBox3.Controls.Add(Me.SCode16)
        Me.GroupBox3.Controls.Add(Me.Label57)
        Me.GroupBox3.Controls.Add(Me.Code15)
        Me.GroupBox3.Controls.Add(Me.SCode15)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Code12)
        Me.GroupBox3.Controls.Add(Me.SCode12)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.Code1)
        Me.GroupBox3.Controls.Add(Me.Code10)
        Me.GroupBox3.Controls.Add(Me.SCode10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.SCode1)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Code9)
        Me.GroupBox3.Controls.Add(Me.SCode9)
        Me.GroupBox3.Controls.Add(Me.SCode4)
        Me.GroupBox3.Controls.Add(Me.Code4)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Code5)
        Me.GroupBox3.Controls.Add(Me.SCode5)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(567, 248)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.Color.Navy
        Me.Label50.Location = New System.Drawing.Point(123, 194)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(154, 13)
        Me.Label50.TabIndex = 84
        Me.Label50.Text = "حـ / الصندوق : "
        '
        'Code18
        '
        Me.Code18.AccessibleDescription = "N"
        Me.Code18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code18.Location = New System.Drawing.Point(175, 211)
        Me.Code18.MaxLength = 9
        Me.Code18.Name = "Code18"
        Me.Code18.Size = New System.Drawing.Size(105, 23)
        Me.Code18.TabIndex = 9
        '
        'SCode18
        '
        Me.SCode18.BackColor = System.Drawing.SystemColors.Window
        Me.SCode18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode18.Location = New System.Drawing.Point(9, 215)
        Me.SCode18.Name = "SCode18"
        Me.SCode18.Size = New System.Drawing.Size(157, 17)
        Me.SCode18.TabIndex = 85
        Me.SCode18.Text = "إسم الحساب"
        Me.SCode18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.Color.Navy
        Me.Label68.Location = New System.Drawing.Point(400, 194)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(154, 13)
        Me.Label68.TabIndex = 82
        Me.Label68.Text = "حـ / البنك : "
        '
        'Code17
        '
        Me.Code17.AccessibleDescription = "N"
        Me.Code17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code17.Location = New System.Drawing.Point(452, 211)
        Me.Code17.MaxLength = 9
        Me.Code17.Name = "Code17"
        Me.Code17.Size = New System.Drawing.Size(105, 23)
        Me.Code17.TabIndex = 8
        '
        'SCode17
        '
        Me.SCode17.BackColor = System.Drawing.SystemColors.Window
        Me.SCode17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode17.Location = New System.Drawing.Point(286, 215)
        Me.SCode17.Name = "SCode17"
        Me.SCode17.Size = New System.Drawing.Size(157, 17)
        Me.SCode17.TabIndex = 83
        Me.SCode17.Text = "إسم الحساب"
        Me.SCode17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.Color.Navy
        Me.Label49.Location = New System.Drawing.Point(123, 150)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(154, 13)
        Me.Label49.TabIndex = 78
        Me.Label49.Text = "حـ / الإهتلاكات : "
        '
        'Code16
        '
        Me.Code16.AccessibleDescription = "N"
        Me.Code16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code16.Location = New System.Drawing.Point(175, 167)
        Me.Code16.MaxLength = 9
        Me.Code16.Name = "Code16"
        Me.Code16.Size = New System.Drawing.Size(105, 23)
        Me.Code16.TabIndex = 7
        '
        'SCode16
        '
        Me.SCode16.BackColor = System.Drawing.SystemColors.Window
        Me.SCode16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode16.Location = New System.Drawing.Point(9, 171)
        Me.SCode16.Name = "SCode16"
        Me.SCode16.Size = New System.Drawing.Size(157, 17)
        Me.SCode16.TabIndex = 79
        Me.SCode16.Text = "إسم الحساب"
        Me.SCode16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Navy
        Me.Label57.Location = New System.Drawing.Point(400, 150)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(154, 13)
        Me.Label57.TabIndex = 76
        Me.Label57.Text = "حـ / تسوية المخزون : "
        '
        'Code15
        '
        Me.Code15.AccessibleDescription = "N"
        Me.Code15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code15.Location = New System.Drawing.Point(452, 167)
        Me.Code15.MaxLength = 9
        Me.Code15.Name = "Code15"
        Me.Code15.Size = New System.Drawing.Size(105, 23)
        Me.Code15.TabIndex = 6
        '
        'SCode15
        '
        Me.SCode15.BackColor = System.Drawing.SystemColors.Window
        Me.SCode15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode15.Location = New System.Drawing.Point(286, 171)
        Me.SCode15.Name = "SCode15"
        Me.SCode15.Size = New System.Drawing.Size(157, 17)
        Me.SCode15.TabIndex = 77
        Me.SCode15.Text = "إسم الحساب"
        Me.SCode15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(123, 106)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(154, 13)
        Me.Label27.TabIndex = 72
        Me.Label27.Text = "حـ / تسوية الحسابات : "
        '
        'Code12
        '
        Me.Code12.AccessibleDescription = "N"
        Me.Code12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code12.Location = New System.Drawing.Point(175, 123)
        Me.Code12.MaxLength = 9
        Me.Code12.Name = "Code12"
        Me.Code12.Size = New System.Drawing.Size(105, 23)
        Me.Code12.TabIndex = 5
        '
        'SCode12
        '
        Me.SCode12.BackColor = System.Drawing.SystemColors.Window
        Me.SCode12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode12.Location = New System.Drawing.Point(9, 127)
        Me.SCode12.Name = "SCode12"
        Me.SCode12.Size = New System.Drawing.Size(157, 17)
        Me.SCode12.TabIndex = 73
        Me.SCode12.Text = "إسم الحساب"
        Me.SCode12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(400, 106)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(154, 13)
        Me.Label26.TabIndex = 69
        Me.Label26.Text = "حـ / زبون نقدي : "
        '
        'Code1
        '
        Me.Code1.AccessibleDescription = "N"
        Me.Code1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code1.Location = New System.Drawing.Point(452, 35)
        Me.Code1.MaxLength = 9
        Me.Code1.Name = "Code1"
        Me.Code1.Size = New System.Drawing.Size(105, 23)
        Me.Code1.TabIndex = 0
        '
        'Code10
        '
        Me.Code10.AccessibleDescription = "N"
        Me.Code10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code10.Location = New System.Drawing.Point(452, 123)
        Me.Code10.MaxLength = 9
        Me.Code10.Name = "Code10"
        Me.Code10.Size = New System.Drawing.Size(105, 23)
        Me.Code10.TabIndex = 4
        '
        'SCode10
        '
        Me.SCode10.BackColor = System.Drawing.SystemColors.Window
        Me.SCode10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode10.Location = New System.Drawing.Point(286, 127)
        Me.SCode10.Name = "SCode10"
        Me.SCode10.Size = New System.Drawing.Size(157, 17)
        Me.SCode10.TabIndex = 70
        Me.SCode10.Text = "إسم الحساب"
        Me.SCode10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(400, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(154, 13)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "حـ / الزبائن : "
        '
        'SCode1
        '
        Me.SCode1.BackColor = System.Drawing.SystemColors.Window
        Me.SCode1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode1.Location = New System.Drawing.Point(286, 39)
        Me.SCode1.Name = "SCode1"
        Me.SCode1.Size = New System.Drawing.Size(157, 17)
        Me.SCode1.TabIndex = 48
        Me.SCode1.Text = "إسم الحساب"
        Me.SCode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(123, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(154, 13)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "حـ / الصناديق : "
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(123, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(154, 13)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "حـ / الموردون : "
        '
        'Code9
        '
        Me.Code9.AccessibleDescription = "N"
        Me.Code9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code9.Location = New System.Drawing.Point(175, 79)
        Me.Code9.MaxLength = 9
        Me.Code9.Name = "Code9"
        Me.Code9.Size = New System.Drawing.Size(105, 23)
        Me.Code9.TabIndex = 3
        '
        'SCode9
        '
        Me.SCode9.BackColor = System.Drawing.SystemColors.Window
        Me.SCode9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode9.Location = New System.Drawing.Point(9, 83)
        Me.SCode9.Name = "SCode9"
        Me.SCode9.Size = New System.Drawing.Size(157, 17)
        Me.SCode9.TabIndex = 67
        Me.SCode9.Text = "إسم الحساب"
        Me.SCode9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SCode4
        '
        Me.SCode4.BackColor = System.Drawing.SystemColors.Window
        Me.SCode4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode4.Location = New System.Drawing.Point(9, 39)
        Me.SCode4.Name = "SCode4"
        Me.SCode4.Size = New System.Drawing.Size(157, 17)
        Me.SCode4.TabIndex = 61
        Me.SCode4.Text = "إسم الحساب"
        Me.SCode4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code4
        '
        Me.Code4.AccessibleDescription = "N"
        Me.Code4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code4.Location = New System.Drawing.Point(175, 35)
        Me.Code4.MaxLength = 9
        Me.Code4.Name = "Code4"
        Me.Code4.Size = New System.Drawing.Size(105, 23)
        Me.Code4.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(400, 62)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(154, 13)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "حـ / البنوك : "
        '
        'Code5
        '
        Me.Code5.AccessibleDescription = "N"
        Me.Code5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code5.Location = New System.Drawing.Point(452, 79)
        Me.Code5.MaxLength = 9
        Me.Code5.Name = "Code5"
        Me.Code5.Size = New System.Drawing.Size(105, 23)
        Me.Code5.TabIndex = 2
        '
        'SCode5
        '
        Me.SCode5.BackColor = System.Drawing.SystemColors.Window
        Me.SCode5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode5.Location = New System.Drawing.Point(286, 83)
        Me.SCode5.Name = "SCode5"
        Me.SCode5.Size = New System.Drawing.Size(157, 17)
        Me.SCode5.TabIndex = 64
        Me.SCode5.Text = "إسم الحساب"
        Me.SCode5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox9.Controls.Add(Me.SCode14)
        Me.GroupBox9.Controls.Add(Me.Code14)
        Me.GroupBox9.Controls.Add(Me.Label42)
        Me.GroupBox9.Controls.Add(Me.SCode8)
        Me.GroupBox9.Controls.Add(Me.Code8)
        Me.GroupBox9.Controls.Add(Me.Label10)
        Me.GroupBox9.Controls.Add(Me.SCode7)
        Me.GroupBox9.Controls.Add(Me.SCode6)
        Me.GroupBox9.Controls.Add(Me.Code7)
        Me.GroupBox9.Controls.Add(Me.Code6)
        Me.GroupBox9.Controls.Add(Me.Label39)
        Me.GroupBox9.Controls.Add(Me.Label40)
        Me.GroupBox9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(12, 257)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(567, 117)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.TabStop = False
        '
        'SCode14
        '
        Me.SCode14.BackColor = System.Drawing.SystemColors.Window
        Me.SCode14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode14.ForeColor = System.Drawing.Color.Purple
        Me.SCode14.Location = New System.Drawing.Point(9, 83)
        Me.SCode14.Name = "SCode14"
        Me.SCode14.Size = New System.Drawing.Size(157, 17)
        Me.SCode14.TabIndex = 103
        Me.SCode14.Text = "إسم الحساب"
        Me.SCode14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code14
        '
        Me.Code14.AccessibleDescription = "N"
        Me.Code14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code14.Location = New System.Drawing.Point(175, 79)
        Me.Code14.MaxLength = 9
        Me.Code14.Name = "Code14"
        Me.Code14.Size = New System.Drawing.Size(105, 23)
        Me.Code14.TabIndex = 3
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Navy
        Me.Label42.Location = New System.Drawing.Point(123, 62)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(154, 13)
        Me.Label42.TabIndex = 102
        Me.Label42.Text = "حـ / الصندوق النقدي : "
        '
        'SCode8
        '
        Me.SCode8.BackColor = System.Drawing.SystemColors.Window
        Me.SCode8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode8.ForeColor = System.Drawing.Color.Purple
        Me.SCode8.Location = New System.Drawing.Point(286, 83)
        Me.SCode8.Name = "SCode8"
        Me.SCode8.Size = New System.Drawing.Size(157, 17)
        Me.SCode8.TabIndex = 100
        Me.SCode8.Text = "إسم الحساب"
        Me.SCode8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code8
        '
        Me.Code8.AccessibleDescription = "N"
        Me.Code8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code8.Location = New System.Drawing.Point(452, 79)
        Me.Code8.MaxLength = 9
        Me.Code8.Name = "Code8"
        Me.Code8.Size = New System.Drawing.Size(105, 23)
        Me.Code8.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(400, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(154, 13)
        Me.Label10.TabIndex = 99
        Me.Label10.Text = "حـ / سلف الموظفين : "
        '
        'SCode7
        '
        Me.SCode7.BackColor = System.Drawing.SystemColors.Window
        Me.SCode7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode7.ForeColor = System.Drawing.Color.Purple
        Me.SCode7.Location = New System.Drawing.Point(9, 39)
        Me.SCode7.Name = "SCode7"
        Me.SCode7.Size = New System.Drawing.Size(157, 17)
        Me.SCode7.TabIndex = 97
        Me.SCode7.Text = "إسم الحساب"
        Me.SCode7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SCode6
        '
        Me.SCode6.BackColor = System.Drawing.SystemColors.Window
        Me.SCode6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode6.ForeColor = System.Drawing.Color.Purple
        Me.SCode6.Location = New System.Drawing.Point(286, 39)
        Me.SCode6.Name = "SCode6"
        Me.SCode6.Size = New System.Drawing.Size(157, 17)
        Me.SCode6.TabIndex = 95
        Me.SCode6.Text = "إسم الحساب"
        Me.SCode6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code7
        '
        Me.Code7.AccessibleDescription = "N"
        Me.Code7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code7.Location = New System.Drawing.Point(175, 35)
        Me.Code7.MaxLength = 9
        Me.Code7.Name = "Code7"
        Me.Code7.Size = New System.Drawing.Size(105, 23)
        Me.Code7.TabIndex = 1
        '
        'Code6
        '
        Me.Code6.AccessibleDescription = "N"
        Me.Code6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code6.Location = New System.Drawing.Point(452, 35)
        Me.Code6.MaxLength = 9
        Me.Code6.Name = "Code6"
        Me.Code6.Size = New System.Drawing.Size(105, 23)
        Me.Code6.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(400, 18)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(154, 13)
        Me.Label39.TabIndex = 94
        Me.Label39.Text = "حـ / أجور الموظفين : "
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(123, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(154, 13)
        Me.Label40.TabIndex = 96
        Me.Label40.Text = "حـ / الأجور المستحقة : "
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox7.Controls.Add(Me.SCode11)
        Me.GroupBox7.Controls.Add(Me.Code11)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.Code3)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.SCode3)
        Me.GroupBox7.Controls.Add(Me.Code13)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.SCode13)
        Me.GroupBox7.Controls.Add(Me.SCode2)
        Me.GroupBox7.Controls.Add(Me.Code2)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(12, 375)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(567, 117)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        '
        'SCode11
        '
        Me.SCode11.BackColor = System.Drawing.SystemColors.Window
        Me.SCode11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode11.Location = New System.Drawing.Point(9, 83)
        Me.SCode11.Name = "SCode11"
        Me.SCode11.Size = New System.Drawing.Size(157, 17)
        Me.SCode11.TabIndex = 58
        Me.SCode11.Text = "إسم الحساب"
        Me.SCode11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code11
        '
        Me.Code11.AccessibleDescription = "N"
        Me.Code11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code11.Location = New System.Drawing.Point(175, 79)
        Me.Code11.MaxLength = 9
        Me.Code11.Name = "Code11"
        Me.Code11.Size = New System.Drawing.Size(105, 23)
        Me.Code11.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(123, 62)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(154, 13)
        Me.Label29.TabIndex = 57
        Me.Label29.Text = "حـ / أول المدة (تشغيل) : "
        '
        'Code3
        '
        Me.Code3.AccessibleDescription = "N"
        Me.Code3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code3.Location = New System.Drawing.Point(175, 35)
        Me.Code3.MaxLength = 9
        Me.Code3.Name = "Code3"
        Me.Code3.Size = New System.Drawing.Size(105, 23)
        Me.Code3.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(123, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(154, 13)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "حـ / الأرباح والخسائر : "
        '
        'SCode3
        '
        Me.SCode3.BackColor = System.Drawing.SystemColors.Window
        Me.SCode3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode3.Location = New System.Drawing.Point(9, 39)
        Me.SCode3.Name = "SCode3"
        Me.SCode3.Size = New System.Drawing.Size(157, 17)
        Me.SCode3.TabIndex = 50
        Me.SCode3.Text = "إسم الحساب"
        Me.SCode3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code13
        '
        Me.Code13.AccessibleDescription = "N"
        Me.Code13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code13.Location = New System.Drawing.Point(452, 35)
        Me.Code13.MaxLength = 9
        Me.Code13.Name = "Code13"
        Me.Code13.Size = New System.Drawing.Size(105, 23)
        Me.Code13.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(400, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "حـ / رأس المال : "
        '
        'SCode13
        '
        Me.SCode13.BackColor = System.Drawing.SystemColors.Window
        Me.SCode13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode13.Location = New System.Drawing.Point(286, 39)
        Me.SCode13.Name = "SCode13"
        Me.SCode13.Size = New System.Drawing.Size(157, 17)
        Me.SCode13.TabIndex = 55
        Me.SCode13.Text = "إسم الحساب"
        Me.SCode13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SCode2
        '
        Me.SCode2.BackColor = System.Drawing.SystemColors.Window
        Me.SCode2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SCode2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode2.Location = New System.Drawing.Point(286, 83)
        Me.SCode2.Name = "SCode2"
        Me.SCode2.Size = New System.Drawing.Size(157, 17)
        Me.SCode2.TabIndex = 52
        Me.SCode2.Text = "إسم الحساب"
        Me.SCode2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code2
        '
        Me.Code2.AccessibleDescription = "N"
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(452, 79)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(105, 23)
        Me.Code2.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(400, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(154, 13)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "حـ / أول المدة (متاجرة) : "
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.Check39)
        Me.TabPage3.Controls.Add(Me.Check20)
        Me.TabPage3.Controls.Add(Me.Text02)
        Me.TabPage3.Controls.Add(Me.Label67)
        Me.TabPage3.Controls.Add(Me.Text2)
        Me.TabPage3.Controls.Add(Me.DG2)
        Me.TabPage3.Controls.Add(Me.Check8)
        Me.TabPage3.Controls.Add(Me.Text1)
        Me.TabPage3.Controls.Add(Me.DG1)
        Me.TabPage3.Controls.Add(Me.CItPrice)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.ItmPrice)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Check9)
        Me.TabPage3.Controls.Add(Me.Check11)
        Me.TabPage3.ForeColor = System.Drawing.Color.Purple
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabPage3.Size = New System.Drawing.Size(590, 505)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "المواد"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Check20
        '
        Me.Check20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check20.ForeColor = System.Drawing.Color.Purple
        Me.Check20.Location = New System.Drawing.Point(312, 112)
        Me.Check20.Name = "Check20"
        Me.Check20.Size = New System.Drawing.Size(261, 17)
        Me.Check20.TabIndex = 4
        Me.Check20.Text = "إخفاء المواد ذات المواد البديلة"
        Me.Check20.UseVisualStyleBackColor = True
        '
        'Text02
        '
        Me.Text02.AccessibleDescription = "S"
        Me.Text02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Text02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text02.FormattingEnabled = True
        Me.Text02.Location = New System.Drawing.Point(318, 187)
        Me.Text02.Name = "Text02"
        Me.Text02.Size = New System.Drawing.Size(156, 24)
        Me.Text02.TabIndex = 6
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.Color.Navy
        Me.Label67.Location = New System.Drawing.Point(477, 191)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(95, 13)
        Me.Label67.TabIndex = 71
        Me.Label67.Text = "الوحدة الإفتراضية : "
        '
        'Text2
        '
        Me.Text2.AccessibleDescription = "S"
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(461, 410)
        Me.Text2.MaxLength = 25
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(106, 22)
        Me.Text2.TabIndex = 69
        Me.Text2.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Purple
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(312, 375)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DG2.RowHeadersWidth = 50
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(267, 118)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 10
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "حالة المواد"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn2.HeaderText = "Product Status"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'Check8
        '
        Me.Check8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check8.ForeColor = System.Drawing.Color.Purple
        Me.Check8.Location = New System.Drawing.Point(312, 89)
        Me.Check8.Name = "Check8"
        Me.Check8.Size = New System.Drawing.Size(261, 17)
        Me.Check8.TabIndex = 2
        Me.Check8.Text = "إعتماد تواريخ إنتهاء الصلاحية في جرد المواد"
        Me.Check8.UseVisualStyleBackColor = True
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(194, 66)
        Me.Text1.MaxLength = 25
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 9
        Me.Text1.Visible = False
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DG1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.Column1})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Purple
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle8
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(11, 13)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(295, 480)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 9
        '
        'DGStock
        '
        Me.DGStock.HeaderText = "طريقة التسعير"
        Me.DGStock.Name = "DGStock"
        Me.DGStock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGGroup
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGGroup.DefaultCellStyle = DataGridViewCellStyle10
        Me.DGGroup.HeaderText = "Method Of Price"
        Me.DGGroup.Name = "DGGroup"
        Me.DGGroup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'CItPrice
        '
        Me.CItPrice.AccessibleDescription = "S"
        Me.CItPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CItPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CItPrice.FormattingEnabled = True
        Me.CItPrice.Items.AddRange(New Object() {"آخر سعر تكلفة", "أعلى سعر تكلفة", "وسطي التكلفة", "أدنى سعر تكلفة", "سعر تكلفة ثابت"})
        Me.CItPrice.Location = New System.Drawing.Point(318, 247)
        Me.CItPrice.Name = "CItPrice"
        Me.CItPrice.Size = New System.Drawing.Size(156, 24)
        Me.CItPrice.TabIndex = 8
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(477, 251)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(84, 13)
        Me.Label20.TabIndex = 62
        Me.Label20.Text = "طريقة التسعير : "
        '
        'ItmPrice
        '
        Me.ItmPrice.AccessibleDescription = "S"
        Me.ItmPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ItmPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ItmPrice.FormattingEnabled = True
        Me.ItmPrice.Location = New System.Drawing.Point(318, 217)
        Me.ItmPrice.Name = "ItmPrice"
        Me.ItmPrice.Size = New System.Drawing.Size(156, 24)
        Me.ItmPrice.TabIndex = 7
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(477, 221)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 13)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "السعر المعتمد : "
        '
        'Check9
        '
        Me.Check9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check9.ForeColor = System.Drawing.Color.Purple
        Me.Check9.Location = New System.Drawing.Point(312, 43)
        Me.Check9.Name = "Check9"
        Me.Check9.Size = New System.Drawing.Size(261, 17)
        Me.Check9.TabIndex = 0
        Me.Check9.Text = "إظهار الوحدات في قائمة المواد وحركة المادة"
        Me.Check9.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check11.ForeColor = System.Drawing.Color.Purple
        Me.Check11.Location = New System.Drawing.Point(312, 66)
        Me.Check11.Name = "Check11"
        Me.Check11.Size = New System.Drawing.Size(261, 17)
        Me.Check11.TabIndex = 1
        Me.Check11.Text = "فك إرتباط وحدات المواد بحسب معدل التحويل"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox8)
        Me.TabPage6.Controls.Add(Me.WeekEnd)
        Me.TabPage6.Controls.Add(Me.Label38)
        Me.TabPage6.Controls.Add(Me.DaysWork)
        Me.TabPage6.Controls.Add(Me.Label37)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(590, 505)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "الموظفين"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.EmpCode1)
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.DailyFile)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.EmpCode2)
        Me.GroupBox8.Controls.Add(Me.Label36)
        Me.GroupBox8.Controls.Add(Me.Label32)
        Me.GroupBox8.Controls.Add(Me.Label35)
        Me.GroupBox8.Controls.Add(Me.EmpDate1)
        Me.GroupBox8.Controls.Add(Me.EmpHou4)
        Me.GroupBox8.Controls.Add(Me.EmpDate2)
        Me.GroupBox8.Controls.Add(Me.EmpHou3)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Controls.Add(Me.EmpHou1)
        Me.GroupBox8.Controls.Add(Me.EmpHou2)
        Me.GroupBox8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(60, 159)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(478, 280)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = " طريقة استيراد الدوام "
        '
        'EmpCode1
        '
        Me.EmpCode1.AccessibleDescription = "N"
        Me.EmpCode1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpCode1.Location = New System.Drawing.Point(229, 136)
        Me.EmpCode1.MaxLength = 9
        Me.EmpCode1.Name = "EmpCode1"
        Me.EmpCode1.Size = New System.Drawing.Size(105, 23)
        Me.EmpCode1.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(326, 57)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(126, 13)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "نوع ملف الدوام الخارجي : "
        '
        'DailyFile
        '
        Me.DailyFile.AccessibleDescription = "S"
        Me.DailyFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DailyFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DailyFile.FormattingEnabled = True
        Me.DailyFile.Items.AddRange(New Object() {"Excel File", "Text File"})
        Me.DailyFile.Location = New System.Drawing.Point(201, 53)
        Me.DailyFile.Name = "DailyFile"
        Me.DailyFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DailyFile.Size = New System.Drawing.Size(122, 24)
        Me.DailyFile.TabIndex = 0
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(337, 140)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 13)
        Me.Label31.TabIndex = 47
        Me.Label31.Text = "رمز الموظف : "
        '
        'EmpCode2
        '
        Me.EmpCode2.AccessibleDescription = "N"
        Me.EmpCode2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpCode2.Location = New System.Drawing.Point(92, 136)
        Me.EmpCode2.MaxLength = 9
        Me.EmpCode2.Name = "EmpCode2"
        Me.EmpCode2.Size = New System.Drawing.Size(105, 23)
        Me.EmpCode2.TabIndex = 2
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Navy
        Me.Label36.Location = New System.Drawing.Point(92, 119)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(105, 14)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "طول الحقل"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Navy
        Me.Label32.Location = New System.Drawing.Point(337, 169)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(69, 13)
        Me.Label32.TabIndex = 50
        Me.Label32.Text = "حقل التاريخ : "
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(229, 119)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(105, 14)
        Me.Label35.TabIndex = 58
        Me.Label35.Text = "ابتداءاً من"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'EmpDate1
        '
        Me.EmpDate1.AccessibleDescription = "N"
        Me.EmpDate1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpDate1.Location = New System.Drawing.Point(229, 165)
        Me.EmpDate1.MaxLength = 9
        Me.EmpDate1.Name = "EmpDate1"
        Me.EmpDate1.Size = New System.Drawing.Size(105, 23)
        Me.EmpDate1.TabIndex = 3
        '
        'EmpHou4
        '
        Me.EmpHou4.AccessibleDescription = "N"
        Me.EmpHou4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpHou4.Location = New System.Drawing.Point(92, 223)
        Me.EmpHou4.MaxLength = 9
        Me.EmpHou4.Name = "EmpHou4"
        Me.EmpHou4.Size = New System.Drawing.Size(105, 23)
        Me.EmpHou4.TabIndex = 8
        '
        'EmpDate2
        '
        Me.EmpDate2.AccessibleDescription = "N"
        Me.EmpDate2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpDate2.Location = New System.Drawing.Point(92, 165)
        Me.EmpDate2.MaxLength = 9
        Me.EmpDate2.Name = "EmpDate2"
        Me.EmpDate2.Size = New System.Drawing.Size(105, 23)
        Me.EmpDate2.TabIndex = 4
        '
        'EmpHou3
        '
        Me.EmpHou3.AccessibleDescription = "N"
        Me.EmpHou3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpHou3.Location = New System.Drawing.Point(229, 223)
        Me.EmpHou3.MaxLength = 9
        Me.EmpHou3.Name = "EmpHou3"
        Me.EmpHou3.Size = New System.Drawing.Size(105, 23)
        Me.EmpHou3.TabIndex = 7
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Navy
        Me.Label33.Location = New System.Drawing.Point(337, 198)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(78, 13)
        Me.Label33.TabIndex = 53
        Me.Label33.Text = "ساعة الدخول : "
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Navy
        Me.Label34.Location = New System.Drawing.Point(337, 227)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 13)
        Me.Label34.TabIndex = 56
        Me.Label34.Text = "ساعة الخروج : "
        '
        'EmpHou1
        '
        Me.EmpHou1.AccessibleDescription = "N"
        Me.EmpHou1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpHou1.Location = New System.Drawing.Point(229, 194)
        Me.EmpHou1.MaxLength = 9
        Me.EmpHou1.Name = "EmpHou1"
        Me.EmpHou1.Size = New System.Drawing.Size(105, 23)
        Me.EmpHou1.TabIndex = 5
        '
        'EmpHou2
        '
        Me.EmpHou2.AccessibleDescription = "N"
        Me.EmpHou2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EmpHou2.Location = New System.Drawing.Point(92, 194)
        Me.EmpHou2.MaxLength = 9
        Me.EmpHou2.Name = "EmpHou2"
        Me.EmpHou2.Size = New System.Drawing.Size(105, 23)
        Me.EmpHou2.TabIndex = 6
        '
        'WeekEnd
        '
        Me.WeekEnd.AccessibleDescription = "S"
        Me.WeekEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeekEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.WeekEnd.FormattingEnabled = True
        Me.WeekEnd.Location = New System.Drawing.Point(276, 56)
        Me.WeekEnd.Name = "WeekEnd"
        Me.WeekEnd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.WeekEnd.Size = New System.Drawing.Size(122, 24)
        Me.WeekEnd.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(401, 60)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(115, 13)
        Me.Label38.TabIndex = 93
        Me.Label38.Text = "يوم العطلة الأسبوعية : "
        '
        'DaysWork
        '
        Me.DaysWork.AccessibleDescription = "S"
        Me.DaysWork.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DaysWork.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DaysWork.FormattingEnabled = True
        Me.DaysWork.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7"})
        Me.DaysWork.Location = New System.Drawing.Point(276, 86)
        Me.DaysWork.Name = "DaysWork"
        Me.DaysWork.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DaysWork.Size = New System.Drawing.Size(122, 24)
        Me.DaysWork.TabIndex = 1
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Navy
        Me.Label37.Location = New System.Drawing.Point(401, 90)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(122, 13)
        Me.Label37.TabIndex = 61
        Me.Label37.Text = "أيام العمل في الأسبوع : "
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox2)
        Me.TabPage9.Controls.Add(Me.GroupBox1)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(590, 505)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "السندات"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Check21)
        Me.GroupBox2.Controls.Add(Me.Check19)
        Me.GroupBox2.Controls.Add(Me.Check15)
        Me.GroupBox2.Controls.Add(Me.Check7)
        Me.GroupBox2.Controls.Add(Me.Check6)
        Me.GroupBox2.Controls.Add(Me.Check24)
        Me.GroupBox2.Controls.Add(Me.Check12)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(53, 259)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(478, 196)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " خيارات السندات "
        '
        'Check21
        '
        Me.Check21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check21.ForeColor = System.Drawing.Color.Purple
        Me.Check21.Location = New System.Drawing.Point(57, 160)
        Me.Check21.Name = "Check21"
        Me.Check21.Size = New System.Drawing.Size(379, 17)
        Me.Check21.TabIndex = 6
        Me.Check21.Text = "إخفاء أرصدة الحسابات في السندات"
        Me.Check21.UseVisualStyleBackColor = True
        '
        'Check19
        '
        Me.Check19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check19.ForeColor = System.Drawing.Color.Purple
        Me.Check19.Location = New System.Drawing.Point(57, 137)
        Me.Check19.Name = "Check19"
        Me.Check19.Size = New System.Drawing.Size(379, 17)
        Me.Check19.TabIndex = 5
        Me.Check19.Text = "سند خاص بشكل افتراضي"
        Me.Check19.UseVisualStyleBackColor = True
        '
        'Check15
        '
        Me.Check15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check15.ForeColor = System.Drawing.Color.Purple
        Me.Check15.Location = New System.Drawing.Point(57, 116)
        Me.Check15.Name = "Check15"
        Me.Check15.Size = New System.Drawing.Size(379, 17)
        Me.Check15.TabIndex = 4
        Me.Check15.Text = "تمكين تسديد الفواتير والمستندات "
        Me.Check15.UseVisualStyleBackColor = True
        '
        'Check7
        '
        Me.Check7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check7.ForeColor = System.Drawing.Color.Purple
        Me.Check7.Location = New System.Drawing.Point(57, 47)
        Me.Check7.Name = "Check7"
        Me.Check7.Size = New System.Drawing.Size(379, 17)
        Me.Check7.TabIndex = 1
        Me.Check7.Text = "تثبيت تاريخ السند"
        Me.Check7.UseVisualStyleBackColor = True
        '
        'Check6
        '
        Me.Check6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check6.ForeColor = System.Drawing.Color.Purple
        Me.Check6.Location = New System.Drawing.Point(57, 24)
        Me.Check6.Name = "Check6"
        Me.Check6.Size = New System.Drawing.Size(379, 17)
        Me.Check6.TabIndex = 0
        Me.Check6.Text = "تثبيت رقم السند"
        Me.Check6.UseVisualStyleBackColor = True
        '
        'Check24
        '
        Me.Check24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check24.ForeColor = System.Drawing.Color.Purple
        Me.Check24.Location = New System.Drawing.Point(57, 93)
        Me.Check24.Name = "Check24"
        Me.Check24.Size = New System.Drawing.Size(379, 17)
        Me.Check24.TabIndex = 3
        Me.Check24.Text = "عند إضافة السند تضمين نفس القيم"
        Me.Check24.UseVisualStyleBackColor = True
        '
        'Check12
        '
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(57, 70)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(379, 17)
        Me.Check12.TabIndex = 2
        Me.Check12.Text = "ترحيل إلى الحسابات بشكل آلي"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Check5)
        Me.GroupBox1.Controls.Add(Me.Check13)
        Me.GroupBox1.Controls.Add(Me.Check31)
        Me.GroupBox1.Controls.Add(Me.Check30)
        Me.GroupBox1.Controls.Add(Me.Check14)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(53, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(478, 171)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " حقول السندات "
        '
        'Check5
        '
        Me.Check5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check5.ForeColor = System.Drawing.Color.Purple
        Me.Check5.Location = New System.Drawing.Point(57, 127)
        Me.Check5.Name = "Check5"
        Me.Check5.Size = New System.Drawing.Size(379, 17)
        Me.Check5.TabIndex = 4
        Me.Check5.Text = "إظهار حقل الفئة في السندات"
        Me.Check5.UseVisualStyleBackColor = True
        '
        'Check13
        '
        Me.Check13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check13.ForeColor = System.Drawing.Color.Purple
        Me.Check13.Location = New System.Drawing.Point(57, 35)
        Me.Check13.Name = "Check13"
        Me.Check13.Size = New System.Drawing.Size(379, 17)
        Me.Check13.TabIndex = 0
        Me.Check13.Text = "إظهار حقل العملات الإضافية في السندات"
        Me.Check13.UseVisualStyleBackColor = True
        '
        'Check31
        '
        Me.Check31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check31.ForeColor = System.Drawing.Color.Purple
        Me.Check31.Location = New System.Drawing.Point(57, 104)
        Me.Check31.Name = "Check31"
        Me.Check31.Size = New System.Drawing.Size(379, 17)
        Me.Check31.TabIndex = 3
        Me.Check31.Text = "إظهار حقل التاريخ الإضافي في السندات"
        Me.Check31.UseVisualStyleBackColor = True
        '
        'Check30
        '
        Me.Check30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check30.ForeColor = System.Drawing.Color.Purple
        Me.Check30.Location = New System.Drawing.Point(57, 81)
        Me.Check30.Name = "Check30"
        Me.Check30.Size = New System.Drawing.Size(379, 17)
        Me.Check30.TabIndex = 2
        Me.Check30.Text = "إظهار حقل إسم ورمز مركز التكلفة في السندات"
        Me.Check30.UseVisualStyleBackColor = True
        '
        'Check14
        '
        Me.Check14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check14.ForeColor = System.Drawing.Color.Purple
        Me.Check14.Location = New System.Drawing.Point(57, 58)
        Me.Check14.Name = "Check14"
        Me.Check14.Size = New System.Drawing.Size(379, 17)
        Me.Check14.TabIndex = 1
        Me.Check14.Text = "إظهار حقل رقم المستند في السندات"
        Me.Check14.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.NHours)
        Me.TabPage7.Controls.Add(Me.Label79)
        Me.TabPage7.Controls.Add(Me.Check35)
        Me.TabPage7.Controls.Add(Me.GroupBox6)
        Me.TabPage7.Controls.Add(Me.Check18)
        Me.TabPage7.Controls.Add(Me.Stock)
        Me.TabPage7.Controls.Add(Me.Label25)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(590, 505)
        Me.TabPage7.TabIndex = 10
        Me.TabPage7.Text = "الفواتير"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'NHours
        '
        Me.NHours.AccessibleDescription = "N"
        Me.NHours.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NHours.Location = New System.Drawing.Point(27, 71)
        Me.NHours.MaxLength = 4
        Me.NHours.Name = "NHours"
        Me.NHours.Size = New System.Drawing.Size(48, 23)
        Me.NHours.TabIndex = 3
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.ForeColor = System.Drawing.Color.Navy
        Me.Label79.Location = New System.Drawing.Point(78, 75)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(134, 13)
        Me.Label79.TabIndex = 69
        Me.Label79.Text = "عدد الساعات لليوم التالي : "
        '
        'Check35
        '
        Me.Check35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check35.ForeColor = System.Drawing.Color.Purple
        Me.Check35.Location = New System.Drawing.Point(273, 42)
        Me.Check35.Name = "Check35"
        Me.Check35.Size = New System.Drawing.Size(261, 17)
        Me.Check35.TabIndex = 1
        Me.Check35.Text = "ملئ القوائم المنسدلة في الفواتير"
        Me.Check35.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RegistrationName)
        Me.GroupBox6.Controls.Add(Me.Label78)
        Me.GroupBox6.Controls.Add(Me.CountrySubentity)
        Me.GroupBox6.Controls.Add(Me.Identification_schemeID)
        Me.GroupBox6.Controls.Add(Me.TaxCategory)
        Me.GroupBox6.Controls.Add(Me.TaxExemptionReason)
        Me.GroupBox6.Controls.Add(Me.Label77)
        Me.GroupBox6.Controls.Add(Me.Label76)
        Me.GroupBox6.Controls.Add(Me.CitySubdivisionName)
        Me.GroupBox6.Controls.Add(Me.Label75)
        Me.GroupBox6.Controls.Add(Me.CityName)
        Me.GroupBox6.Controls.Add(Me.Label74)
        Me.GroupBox6.Controls.Add(Me.AdditionalStreetName)
        Me.GroupBox6.Controls.Add(Me.Label73)
        Me.GroupBox6.Controls.Add(Me.StreetName)
        Me.GroupBox6.Controls.Add(Me.Label72)
        Me.GroupBox6.Controls.Add(Me.BuildingNumber)
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.PostalZone)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.Identification_ID)
        Me.GroupBox6.Controls.Add(Me.Label46)
        Me.GroupBox6.Controls.Add(Me.Label45)
        Me.GroupBox6.Controls.Add(Me.VAT_No)
        Me.GroupBox6.Controls.Add(Me.Option222)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Option221)
        Me.GroupBox6.Controls.Add(Me.Check32)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(27, 111)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(542, 375)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        '
        'RegistrationName
        '
        Me.RegistrationName.AccessibleDescription = "S"
        Me.RegistrationName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RegistrationName.Location = New System.Drawing.Point(15, 76)
        Me.RegistrationName.MaxLength = 255
        Me.RegistrationName.Name = "RegistrationName"
        Me.RegistrationName.Size = New System.Drawing.Size(513, 23)
        Me.RegistrationName.TabIndex = 3
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.ForeColor = System.Drawing.Color.Navy
        Me.Label78.Location = New System.Drawing.Point(279, 59)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(245, 13)
        Me.Label78.TabIndex = 122
        Me.Label78.Text = "الإسم التجاري للمنشأة : "
        '
        'CountrySubentity
        '
        Me.CountrySubentity.AccessibleDescription = "S"
        Me.CountrySubentity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CountrySubentity.Location = New System.Drawing.Point(279, 326)
        Me.CountrySubentity.MaxLength = 50
        Me.CountrySubentity.Name = "CountrySubentity"
        Me.CountrySubentity.Size = New System.Drawing.Size(249, 23)
        Me.CountrySubentity.TabIndex = 13
        '
        'Identification_schemeID
        '
        Me.Identification_schemeID.AccessibleDescription = "S"
        Me.Identification_schemeID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identification_schemeID.Location = New System.Drawing.Point(190, 126)
        Me.Identification_schemeID.MaxLength = 50
        Me.Identification_schemeID.Name = "Identification_schemeID"
        Me.Identification_schemeID.Size = New System.Drawing.Size(74, 23)
        Me.Identification_schemeID.TabIndex = 5
        Me.Identification_schemeID.Text = "CRN"
        '
        'TaxCategory
        '
        Me.TaxCategory.AccessibleDescription = "S"
        Me.TaxCategory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TaxCategory.FormattingEnabled = True
        Me.TaxCategory.Items.AddRange(New Object() {"E", "Z", "O"})
        Me.TaxCategory.Location = New System.Drawing.Point(190, 326)
        Me.TaxCategory.Name = "TaxCategory"
        Me.TaxCategory.Size = New System.Drawing.Size(74, 24)
        Me.TaxCategory.TabIndex = 14
        '
        'TaxExemptionReason
        '
        Me.TaxExemptionReason.AccessibleDescription = "S"
        Me.TaxExemptionReason.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TaxExemptionReason.Location = New System.Drawing.Point(15, 326)
        Me.TaxExemptionReason.MaxLength = 50
        Me.TaxExemptionReason.Name = "TaxExemptionReason"
        Me.TaxExemptionReason.Size = New System.Drawing.Size(169, 23)
        Me.TaxExemptionReason.TabIndex = 15
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Navy
        Me.Label77.Location = New System.Drawing.Point(15, 309)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(245, 13)
        Me.Label77.TabIndex = 120
        Me.Label77.Text = "كود وسبب الإعفاء من الضريبة : "
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Navy
        Me.Label76.Location = New System.Drawing.Point(279, 309)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(245, 13)
        Me.Label76.TabIndex = 118
        Me.Label76.Text = "إسم المحافظة : "
        '
        'CitySubdivisionName
        '
        Me.CitySubdivisionName.AccessibleDescription = "S"
        Me.CitySubdivisionName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CitySubdivisionName.Location = New System.Drawing.Point(15, 276)
        Me.CitySubdivisionName.MaxLength = 50
        Me.CitySubdivisionName.Name = "CitySubdivisionName"
        Me.CitySubdivisionName.Size = New System.Drawing.Size(249, 23)
        Me.CitySubdivisionName.TabIndex = 12
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Navy
        Me.Label75.Location = New System.Drawing.Point(15, 259)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(245, 13)
        Me.Label75.TabIndex = 116
        Me.Label75.Text = "إسم المنطقة أو الحي : "
        '
        'CityName
        '
        Me.CityName.AccessibleDescription = "S"
        Me.CityName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CityName.Location = New System.Drawing.Point(279, 276)
        Me.CityName.MaxLength = 50
        Me.CityName.Name = "CityName"
        Me.CityName.Size = New System.Drawing.Size(249, 23)
        Me.CityName.TabIndex = 11
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Navy
        Me.Label74.Location = New System.Drawing.Point(279, 259)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(245, 13)
        Me.Label74.TabIndex = 114
        Me.Label74.Text = "إسم المدينة : "
        '
        'AdditionalStreetName
        '
        Me.AdditionalStreetName.AccessibleDescription = "S"
        Me.AdditionalStreetName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AdditionalStreetName.Location = New System.Drawing.Point(15, 226)
        Me.AdditionalStreetName.MaxLength = 50
        Me.AdditionalStreetName.Name = "AdditionalStreetName"
        Me.AdditionalStreetName.Size = New System.Drawing.Size(249, 23)
        Me.AdditionalStreetName.TabIndex = 10
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Navy
        Me.Label73.Location = New System.Drawing.Point(15, 209)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(245, 13)
        Me.Label73.TabIndex = 112
        Me.Label73.Text = "إسم شارع إضافي : "
        '
        'StreetName
        '
        Me.StreetName.AccessibleDescription = "S"
        Me.StreetName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.StreetName.Location = New System.Drawing.Point(279, 226)
        Me.StreetName.MaxLength = 50
        Me.StreetName.Name = "StreetName"
        Me.StreetName.Size = New System.Drawing.Size(249, 23)
        Me.StreetName.TabIndex = 9
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Navy
        Me.Label72.Location = New System.Drawing.Point(279, 209)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(245, 13)
        Me.Label72.TabIndex = 110
        Me.Label72.Text = "إسم الشارع : "
        '
        'BuildingNumber
        '
        Me.BuildingNumber.AccessibleDescription = "S"
        Me.BuildingNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.BuildingNumber.Location = New System.Drawing.Point(15, 176)
        Me.BuildingNumber.MaxLength = 50
        Me.BuildingNumber.Name = "BuildingNumber"
        Me.BuildingNumber.Size = New System.Drawing.Size(249, 23)
        Me.BuildingNumber.TabIndex = 8
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Navy
        Me.Label71.Location = New System.Drawing.Point(15, 159)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(245, 13)
        Me.Label71.TabIndex = 108
        Me.Label71.Text = "رقم المبنى : "
        '
        'PostalZone
        '
        Me.PostalZone.AccessibleDescription = "S"
        Me.PostalZone.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PostalZone.Location = New System.Drawing.Point(279, 176)
        Me.PostalZone.MaxLength = 50
        Me.PostalZone.Name = "PostalZone"
        Me.PostalZone.Size = New System.Drawing.Size(249, 23)
        Me.PostalZone.TabIndex = 7
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Navy
        Me.Label47.Location = New System.Drawing.Point(279, 159)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(245, 13)
        Me.Label47.TabIndex = 106
        Me.Label47.Text = "الرمز البريدي : "
        '
        'Identification_ID
        '
        Me.Identification_ID.AccessibleDescription = "S"
        Me.Identification_ID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identification_ID.Location = New System.Drawing.Point(15, 126)
        Me.Identification_ID.MaxLength = 50
        Me.Identification_ID.Name = "Identification_ID"
        Me.Identification_ID.Size = New System.Drawing.Size(169, 23)
        Me.Identification_ID.TabIndex = 6
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Navy
        Me.Label46.Location = New System.Drawing.Point(15, 109)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(245, 13)
        Me.Label46.TabIndex = 104
        Me.Label46.Text = "رقم السجل التجاري : "
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Navy
        Me.Label45.Location = New System.Drawing.Point(169, 25)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(74, 13)
        Me.Label45.TabIndex = 102
        Me.Label45.Text = "حالة المرحلة : "
        '
        'VAT_No
        '
        Me.VAT_No.AccessibleDescription = "S"
        Me.VAT_No.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.VAT_No.Location = New System.Drawing.Point(279, 126)
        Me.VAT_No.MaxLength = 50
        Me.VAT_No.Name = "VAT_No"
        Me.VAT_No.Size = New System.Drawing.Size(249, 23)
        Me.VAT_No.TabIndex = 4
        '
        'Option222
        '
        Me.Option222.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option222.Location = New System.Drawing.Point(27, 23)
        Me.Option222.Name = "Option222"
        Me.Option222.Size = New System.Drawing.Size(63, 17)
        Me.Option222.TabIndex = 2
        Me.Option222.Text = "فعلية"
        Me.Option222.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(279, 109)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(245, 13)
        Me.Label21.TabIndex = 52
        Me.Label21.Text = "الرقم الضريبي للمنشأة : "
        '
        'Option221
        '
        Me.Option221.Checked = True
        Me.Option221.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option221.Location = New System.Drawing.Point(98, 23)
        Me.Option221.Name = "Option221"
        Me.Option221.Size = New System.Drawing.Size(63, 17)
        Me.Option221.TabIndex = 1
        Me.Option221.TabStop = True
        Me.Option221.Text = "تجريبية"
        Me.Option221.UseVisualStyleBackColor = True
        '
        'Check32
        '
        Me.Check32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check32.ForeColor = System.Drawing.Color.Purple
        Me.Check32.Location = New System.Drawing.Point(302, 23)
        Me.Check32.Name = "Check32"
        Me.Check32.Size = New System.Drawing.Size(226, 17)
        Me.Check32.TabIndex = 0
        Me.Check32.Text = "تفعيل الفاتورة الإلكترونية"
        Me.Check32.UseVisualStyleBackColor = True
        '
        'Check18
        '
        Me.Check18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check18.ForeColor = System.Drawing.Color.Purple
        Me.Check18.Location = New System.Drawing.Point(273, 19)
        Me.Check18.Name = "Check18"
        Me.Check18.Size = New System.Drawing.Size(261, 17)
        Me.Check18.TabIndex = 0
        Me.Check18.Text = "قراءة جرد المستودع في الفاتورة"
        Me.Check18.UseVisualStyleBackColor = True
        '
        'Stock
        '
        Me.Stock.AccessibleDescription = "S"
        Me.Stock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Stock.FormattingEnabled = True
        Me.Stock.Items.AddRange(New Object() {"آخر سعر تكلفة", "أعلى سعر تكلفة", "وسطي التكلفة", "أدنى سعر تكلفة", "سعر تكلفة ثابت"})
        Me.Stock.Location = New System.Drawing.Point(281, 71)
        Me.Stock.Name = "Stock"
        Me.Stock.Size = New System.Drawing.Size(156, 24)
        Me.Stock.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(440, 75)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(99, 13)
        Me.Label25.TabIndex = 67
        Me.Label25.Text = "مستودع افتراضي : "
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(590, 505)
        Me.TabPage2.TabIndex = 9
        Me.TabPage2.Text = "نقاط البيع"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.ComPort)
        Me.GroupBox10.Controls.Add(Me.Label69)
        Me.GroupBox10.Controls.Add(Me.ScreenType2)
        Me.GroupBox10.Controls.Add(Me.ScreenType1)
        Me.GroupBox10.Controls.Add(Me.Text10)
        Me.GroupBox10.Controls.Add(Me.Label30)
        Me.GroupBox10.Controls.Add(Me.Currency)
        Me.GroupBox10.Controls.Add(Me.Label56)
        Me.GroupBox10.Controls.Add(Me.ChangeText)
        Me.GroupBox10.Controls.Add(Me.Label55)
        Me.GroupBox10.Controls.Add(Me.TotalText)
        Me.GroupBox10.Controls.Add(Me.Label54)
        Me.GroupBox10.Controls.Add(Me.AmountDueText)
        Me.GroupBox10.Controls.Add(Me.Label53)
        Me.GroupBox10.Controls.Add(Me.WelcomeText)
        Me.GroupBox10.Controls.Add(Me.Label52)
        Me.GroupBox10.Controls.Add(Me.Label48)
        Me.GroupBox10.Controls.Add(Me.MaxChar)
        Me.GroupBox10.Controls.Add(Me.Label51)
        Me.GroupBox10.Controls.Add(Me.Check37)
        Me.GroupBox10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(27, 26)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(542, 238)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = " إعدادات شاشة الزبائن "
        '
        'ComPort
        '
        Me.ComPort.AccessibleDescription = "S"
        Me.ComPort.AccessibleName = ""
        Me.ComPort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ComPort.FormattingEnabled = True
        Me.ComPort.Location = New System.Drawing.Point(351, 54)
        Me.ComPort.MaxLength = 15
        Me.ComPort.Name = "ComPort"
        Me.ComPort.Size = New System.Drawing.Size(90, 24)
        Me.ComPort.TabIndex = 3
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.Color.Navy
        Me.Label69.Location = New System.Drawing.Point(137, 27)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(73, 13)
        Me.Label69.TabIndex = 102
        Me.Label69.Text = "نوع الشاشة : "
        '
        'ScreenType2
        '
        Me.ScreenType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScreenType2.Location = New System.Drawing.Point(15, 25)
        Me.ScreenType2.Name = "ScreenType2"
        Me.ScreenType2.Size = New System.Drawing.Size(55, 17)
        Me.ScreenType2.TabIndex = 2
        Me.ScreenType2.Text = "LED"
        Me.ScreenType2.UseVisualStyleBackColor = True
        '
        'ScreenType1
        '
        Me.ScreenType1.Checked = True
        Me.ScreenType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScreenType1.Location = New System.Drawing.Point(76, 25)
        Me.ScreenType1.Name = "ScreenType1"
        Me.ScreenType1.Size = New System.Drawing.Size(55, 17)
        Me.ScreenType1.TabIndex = 1
        Me.ScreenType1.TabStop = True
        Me.ScreenType1.Text = "LCD"
        Me.ScreenType1.UseVisualStyleBackColor = True
        '
        'Text10
        '
        Me.Text10.AccessibleDescription = "S"
        Me.Text10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text10.Location = New System.Drawing.Point(15, 54)
        Me.Text10.MaxLength = 255
        Me.Text10.Name = "Text10"
        Me.Text10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text10.Size = New System.Drawing.Size(90, 23)
        Me.Text10.TabIndex = 4
        Me.Text10.Text = "9600; 0; 8; 1"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Navy
        Me.Label30.Location = New System.Drawing.Point(108, 58)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(78, 13)
        Me.Label30.TabIndex = 99
        Me.Label30.Text = "إعدادات الربط : "
        Me.ToolTip1.SetToolTip(Me.Label30, "BaudRate : 9600;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Parity : 0 (None = 0 Odd = 1 Even = 2 Mark = 3 Space = 4);" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DataBits : 8;" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "StopBits : 1 (None = 0 One = 1 Two = 2 OnePointFive = 3)")
        '
        'Currency
        '
        Me.Currency.AccessibleDescription = "S"
        Me.Currency.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Currency.Location = New System.Drawing.Point(351, 199)
        Me.Currency.MaxLength = 1
        Me.Currency.Name = "Currency"
        Me.Currency.Size = New System.Drawing.Size(90, 23)
        Me.Currency.TabIndex = 9
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.Navy
        Me.Label56.Location = New System.Drawing.Point(444, 203)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(64, 13)
        Me.Label56.TabIndex = 97
        Me.Label56.Text = "رمز العملة : "
        '
        'ChangeText
        '
        Me.ChangeText.AccessibleDescription = "S"
        Me.ChangeText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ChangeText.Location = New System.Drawing.Point(15, 170)
        Me.ChangeText.MaxLength = 255
        Me.ChangeText.Name = "ChangeText"
        Me.ChangeText.Size = New System.Drawing.Size(426, 23)
        Me.ChangeText.TabIndex = 8
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Navy
        Me.Label55.Location = New System.Drawing.Point(444, 174)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(76, 13)
        Me.Label55.TabIndex = 96
        Me.Label55.Text = "قيمة المرتجع : "
        '
        'TotalText
        '
        Me.TotalText.AccessibleDescription = "S"
        Me.TotalText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TotalText.Location = New System.Drawing.Point(15, 141)
        Me.TotalText.MaxLength = 255
        Me.TotalText.Name = "TotalText"
        Me.TotalText.Size = New System.Drawing.Size(426, 23)
        Me.TotalText.TabIndex = 7
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.Navy
        Me.Label54.Location = New System.Drawing.Point(444, 145)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(86, 13)
        Me.Label54.TabIndex = 95
        Me.Label54.Text = "إجمالي الفاتورة : "
        '
        'AmountDueText
        '
        Me.AmountDueText.AccessibleDescription = "S"
        Me.AmountDueText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AmountDueText.Location = New System.Drawing.Point(15, 112)
        Me.AmountDueText.MaxLength = 255
        Me.AmountDueText.Name = "AmountDueText"
        Me.AmountDueText.Size = New System.Drawing.Size(426, 23)
        Me.AmountDueText.TabIndex = 6
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.Color.Navy
        Me.Label53.Location = New System.Drawing.Point(444, 116)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(88, 13)
        Me.Label53.TabIndex = 94
        Me.Label53.Text = "القيمة المطلوبة : "
        '
        'WelcomeText
        '
        Me.WelcomeText.AccessibleDescription = "S"
        Me.WelcomeText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.WelcomeText.Location = New System.Drawing.Point(15, 83)
        Me.WelcomeText.MaxLength = 255
        Me.WelcomeText.Name = "WelcomeText"
        Me.WelcomeText.Size = New System.Drawing.Size(426, 23)
        Me.WelcomeText.TabIndex = 5
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.Color.Navy
        Me.Label52.Location = New System.Drawing.Point(444, 87)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(83, 13)
        Me.Label52.TabIndex = 93
        Me.Label52.Text = "رسالة الترحيب : "
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.Color.Navy
        Me.Label48.Location = New System.Drawing.Point(444, 58)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(80, 13)
        Me.Label48.TabIndex = 92
        Me.Label48.Text = "منفذ الشاشة : "
        '
        'MaxChar
        '
        Me.MaxChar.AccessibleDescription = "N"
        Me.MaxChar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.MaxChar.Location = New System.Drawing.Point(15, 199)
        Me.MaxChar.MaxLength = 3
        Me.MaxChar.Name = "MaxChar"
        Me.MaxChar.Size = New System.Drawing.Size(90, 23)
        Me.MaxChar.TabIndex = 10
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.Navy
        Me.Label51.Location = New System.Drawing.Point(108, 203)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(124, 13)
        Me.Label51.TabIndex = 91
        Me.Label51.Text = "عدد الحروف في السطر : "
        '
        'Check37
        '
        Me.Check37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check37.ForeColor = System.Drawing.Color.Purple
        Me.Check37.Location = New System.Drawing.Point(281, 25)
        Me.Check37.Name = "Check37"
        Me.Check37.Size = New System.Drawing.Size(226, 17)
        Me.Check37.TabIndex = 0
        Me.Check37.Text = "تمكين شاشة الزبائن"
        Me.Check37.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CmdKg)
        Me.GroupBox5.Controls.Add(Me.CmdLine)
        Me.GroupBox5.Controls.Add(Me.ScaleWL1)
        Me.GroupBox5.Controls.Add(Me.ScaleWF1)
        Me.GroupBox5.Controls.Add(Me.ScalePT1)
        Me.GroupBox5.Controls.Add(Me.ScalePF1)
        Me.GroupBox5.Controls.Add(Me.ScaleCommand)
        Me.GroupBox5.Controls.Add(Me.ComPort1)
        Me.GroupBox5.Controls.Add(Me.Label58)
        Me.GroupBox5.Controls.Add(Me.Label59)
        Me.GroupBox5.Controls.Add(Me.ScaleDigits)
        Me.GroupBox5.Controls.Add(Me.Label60)
        Me.GroupBox5.Controls.Add(Me.Label61)
        Me.GroupBox5.Controls.Add(Me.Label62)
        Me.GroupBox5.Controls.Add(Me.ScaleWL)
        Me.GroupBox5.Controls.Add(Me.ScaleWF)
        Me.GroupBox5.Controls.Add(Me.Label63)
        Me.GroupBox5.Controls.Add(Me.ScalePT)
        Me.GroupBox5.Controls.Add(Me.ScalePF)
        Me.GroupBox5.Controls.Add(Me.Label64)
        Me.GroupBox5.Controls.Add(Me.ScaleBL)
        Me.GroupBox5.Controls.Add(Me.ScaleBN)
        Me.GroupBox5.Controls.Add(Me.Label65)
        Me.GroupBox5.Controls.Add(Me.ScaleType2)
        Me.GroupBox5.Controls.Add(Me.ScaleType1)
        Me.GroupBox5.Controls.Add(Me.Label66)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(27, 291)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(542, 186)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " إعدادات ميزان الباركود "
        '
        'CmdKg
        '
        Me.CmdKg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdKg.BackColor = System.Drawing.Color.White
        Me.CmdKg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdKg.Image = CType(resources.GetObject("CmdKg.Image"), System.Drawing.Image)
        Me.CmdKg.Location = New System.Drawing.Point(10, 87)
        Me.CmdKg.Name = "CmdKg"
        Me.CmdKg.Size = New System.Drawing.Size(41, 26)
        Me.CmdKg.TabIndex = 12
        Me.CmdKg.UseVisualStyleBackColor = False
        '
        'CmdLine
        '
        Me.CmdLine.AccessibleDescription = "S"
        Me.CmdLine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CmdLine.Location = New System.Drawing.Point(57, 88)
        Me.CmdLine.MaxLength = 255
        Me.CmdLine.Name = "CmdLine"
        Me.CmdLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdLine.Size = New System.Drawing.Size(129, 23)
        Me.CmdLine.TabIndex = 11
        '
        'ScaleWL1
        '
        Me.ScaleWL1.AccessibleDescription = "N"
        Me.ScaleWL1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleWL1.Location = New System.Drawing.Point(10, 146)
        Me.ScaleWL1.MaxLength = 2
        Me.ScaleWL1.Name = "ScaleWL1"
        Me.ScaleWL1.Size = New System.Drawing.Size(85, 23)
        Me.ScaleWL1.TabIndex = 16
        '
        'ScaleWF1
        '
        Me.ScaleWF1.AccessibleDescription = "N"
        Me.ScaleWF1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleWF1.Location = New System.Drawing.Point(101, 146)
        Me.ScaleWF1.MaxLength = 2
        Me.ScaleWF1.Name = "ScaleWF1"
        Me.ScaleWF1.Size = New System.Drawing.Size(85, 23)
        Me.ScaleWF1.TabIndex = 15
        '
        'ScalePT1
        '
        Me.ScalePT1.AccessibleDescription = "N"
        Me.ScalePT1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScalePT1.Location = New System.Drawing.Point(10, 118)
        Me.ScalePT1.MaxLength = 2
        Me.ScalePT1.Name = "ScalePT1"
        Me.ScalePT1.Size = New System.Drawing.Size(85, 23)
        Me.ScalePT1.TabIndex = 14
        '
        'ScalePF1
        '
        Me.ScalePF1.AccessibleDescription = "N"
        Me.ScalePF1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScalePF1.Location = New System.Drawing.Point(101, 117)
        Me.ScalePF1.MaxLength = 2
        Me.ScalePF1.Name = "ScalePF1"
        Me.ScalePF1.Size = New System.Drawing.Size(85, 23)
        Me.ScalePF1.TabIndex = 13
        '
        'ScaleCommand
        '
        Me.ScaleCommand.AccessibleDescription = "S"
        Me.ScaleCommand.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleCommand.FormattingEnabled = True
        Me.ScaleCommand.Items.AddRange(New Object() {"05,11"})
        Me.ScaleCommand.Location = New System.Drawing.Point(10, 59)
        Me.ScaleCommand.MaxLength = 25
        Me.ScaleCommand.Name = "ScaleCommand"
        Me.ScaleCommand.Size = New System.Drawing.Size(85, 24)
        Me.ScaleCommand.TabIndex = 10
        '
        'ComPort1
        '
        Me.ComPort1.AccessibleDescription = "S"
        Me.ComPort1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ComPort1.FormattingEnabled = True
        Me.ComPort1.Location = New System.Drawing.Point(101, 59)
        Me.ComPort1.Name = "ComPort1"
        Me.ComPort1.Size = New System.Drawing.Size(85, 24)
        Me.ComPort1.TabIndex = 9
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.Color.Navy
        Me.Label58.Location = New System.Drawing.Point(212, 55)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(105, 14)
        Me.Label58.TabIndex = 75
        Me.Label58.Text = "طول الحقل"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.Color.Navy
        Me.Label59.Location = New System.Drawing.Point(323, 55)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(105, 14)
        Me.Label59.TabIndex = 74
        Me.Label59.Text = "الرقم"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ScaleDigits
        '
        Me.ScaleDigits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScaleDigits.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleDigits.FormattingEnabled = True
        Me.ScaleDigits.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ScaleDigits.Location = New System.Drawing.Point(10, 30)
        Me.ScaleDigits.Name = "ScaleDigits"
        Me.ScaleDigits.Size = New System.Drawing.Size(176, 24)
        Me.ScaleDigits.TabIndex = 8
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Navy
        Me.Label60.Location = New System.Drawing.Point(10, 13)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(175, 14)
        Me.Label60.TabIndex = 73
        Me.Label60.Text = "الفاصلة العشرية"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Navy
        Me.Label61.Location = New System.Drawing.Point(212, 100)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(105, 14)
        Me.Label61.TabIndex = 71
        Me.Label61.Text = "طول الحقل"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.Color.Navy
        Me.Label62.Location = New System.Drawing.Point(323, 100)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(105, 14)
        Me.Label62.TabIndex = 70
        Me.Label62.Text = "ابتداءاً من"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ScaleWL
        '
        Me.ScaleWL.AccessibleDescription = "N"
        Me.ScaleWL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleWL.Location = New System.Drawing.Point(212, 146)
        Me.ScaleWL.MaxLength = 2
        Me.ScaleWL.Name = "ScaleWL"
        Me.ScaleWL.Size = New System.Drawing.Size(105, 23)
        Me.ScaleWL.TabIndex = 7
        '
        'ScaleWF
        '
        Me.ScaleWF.AccessibleDescription = "N"
        Me.ScaleWF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleWF.Location = New System.Drawing.Point(323, 146)
        Me.ScaleWF.MaxLength = 2
        Me.ScaleWF.Name = "ScaleWF"
        Me.ScaleWF.Size = New System.Drawing.Size(105, 23)
        Me.ScaleWF.TabIndex = 6
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Navy
        Me.Label63.Location = New System.Drawing.Point(431, 150)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(106, 13)
        Me.Label63.TabIndex = 69
        Me.Label63.Text = "حقل الوزن أو السعر : "
        '
        'ScalePT
        '
        Me.ScalePT.AccessibleDescription = "N"
        Me.ScalePT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScalePT.Location = New System.Drawing.Point(212, 117)
        Me.ScalePT.MaxLength = 2
        Me.ScalePT.Name = "ScalePT"
        Me.ScalePT.Size = New System.Drawing.Size(105, 23)
        Me.ScalePT.TabIndex = 5
        '
        'ScalePF
        '
        Me.ScalePF.AccessibleDescription = "N"
        Me.ScalePF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScalePF.Location = New System.Drawing.Point(323, 117)
        Me.ScalePF.MaxLength = 2
        Me.ScalePF.Name = "ScalePF"
        Me.ScalePF.Size = New System.Drawing.Size(105, 23)
        Me.ScalePF.TabIndex = 4
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Navy
        Me.Label64.Location = New System.Drawing.Point(431, 121)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(70, 13)
        Me.Label64.TabIndex = 68
        Me.Label64.Text = "حقل الصنف : "
        '
        'ScaleBL
        '
        Me.ScaleBL.AccessibleDescription = "N"
        Me.ScaleBL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleBL.Location = New System.Drawing.Point(212, 72)
        Me.ScaleBL.MaxLength = 2
        Me.ScaleBL.Name = "ScaleBL"
        Me.ScaleBL.Size = New System.Drawing.Size(105, 23)
        Me.ScaleBL.TabIndex = 3
        '
        'ScaleBN
        '
        Me.ScaleBN.AccessibleDescription = "N"
        Me.ScaleBN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ScaleBN.Location = New System.Drawing.Point(323, 72)
        Me.ScaleBN.MaxLength = 9
        Me.ScaleBN.Name = "ScaleBN"
        Me.ScaleBN.Size = New System.Drawing.Size(105, 23)
        Me.ScaleBN.TabIndex = 2
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.Navy
        Me.Label65.Location = New System.Drawing.Point(431, 76)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(97, 13)
        Me.Label65.TabIndex = 67
        Me.Label65.Text = "حقل بداية الباركود : "
        '
        'ScaleType2
        '
        Me.ScaleType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleType2.Location = New System.Drawing.Point(208, 25)
        Me.ScaleType2.Name = "ScaleType2"
        Me.ScaleType2.Size = New System.Drawing.Size(86, 17)
        Me.ScaleType2.TabIndex = 1
        Me.ScaleType2.Text = "بالسعر"
        Me.ScaleType2.UseVisualStyleBackColor = True
        '
        'ScaleType1
        '
        Me.ScaleType1.Checked = True
        Me.ScaleType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleType1.Location = New System.Drawing.Point(323, 25)
        Me.ScaleType1.Name = "ScaleType1"
        Me.ScaleType1.Size = New System.Drawing.Size(79, 17)
        Me.ScaleType1.TabIndex = 0
        Me.ScaleType1.TabStop = True
        Me.ScaleType1.Text = "بالوزن"
        Me.ScaleType1.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.Navy
        Me.Label66.Location = New System.Drawing.Point(431, 27)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(95, 13)
        Me.Label66.TabIndex = 60
        Me.Label66.Text = "نوع باركود الميزان : "
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Cmd_Photo)
        Me.TabPage5.Controls.Add(Me.Cmd_Del)
        Me.TabPage5.Controls.Add(Me.Logo)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.Title3)
        Me.TabPage5.Controls.Add(Me.Title2)
        Me.TabPage5.Controls.Add(Me.Title1)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.Check29)
        Me.TabPage5.Controls.Add(Me.Check28)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(590, 505)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "الطباعة"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Cmd_Photo
        '
        Me.Cmd_Photo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Photo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Photo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Photo.Location = New System.Drawing.Point(15, 151)
        Me.Cmd_Photo.Name = "Cmd_Photo"
        Me.Cmd_Photo.Size = New System.Drawing.Size(131, 27)
        Me.Cmd_Photo.TabIndex = 7
        Me.Cmd_Photo.Text = "إضافة الشعار"
        Me.Cmd_Photo.UseVisualStyleBackColor = True
        '
        'Cmd_Del
        '
        Me.Cmd_Del.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Del.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Del.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Del.Location = New System.Drawing.Point(15, 184)
        Me.Cmd_Del.Name = "Cmd_Del"
        Me.Cmd_Del.Size = New System.Drawing.Size(131, 27)
        Me.Cmd_Del.TabIndex = 8
        Me.Cmd_Del.Text = "حذف الشعار"
        Me.Cmd_Del.UseVisualStyleBackColor = True
        '
        'Logo
        '
        Me.Logo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Logo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Logo.Location = New System.Drawing.Point(15, 15)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(131, 130)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Logo.TabIndex = 117
        Me.Logo.TabStop = False
        Me.Logo.WaitOnLoad = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.InstanceID)
        Me.GroupBox4.Controls.Add(Me.Label44)
        Me.GroupBox4.Controls.Add(Me.Token)
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(15, 338)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(562, 152)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " معلومات حساب WhatsApp "
        '
        'InstanceID
        '
        Me.InstanceID.AccessibleDescription = "S"
        Me.InstanceID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.InstanceID.Location = New System.Drawing.Point(154, 95)
        Me.InstanceID.MaxLength = 50
        Me.InstanceID.Name = "InstanceID"
        Me.InstanceID.Size = New System.Drawing.Size(379, 23)
        Me.InstanceID.TabIndex = 1
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.Navy
        Me.Label44.Location = New System.Drawing.Point(22, 99)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(130, 13)
        Me.Label44.TabIndex = 49
        Me.Label44.Text = "WhatsApp Instance ID : "
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Token
        '
        Me.Token.AccessibleDescription = "S"
        Me.Token.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Token.Location = New System.Drawing.Point(154, 42)
        Me.Token.MaxLength = 50
        Me.Token.Name = "Token"
        Me.Token.Size = New System.Drawing.Size(379, 23)
        Me.Token.TabIndex = 0
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Navy
        Me.Label43.Location = New System.Drawing.Point(22, 46)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(130, 13)
        Me.Label43.TabIndex = 47
        Me.Label43.Text = "WhatsApp Token : "
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Title3
        '
        Me.Title3.AccessibleDescription = "S"
        Me.Title3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title3.Location = New System.Drawing.Point(15, 277)
        Me.Title3.MaxLength = 255
        Me.Title3.Name = "Title3"
        Me.Title3.Size = New System.Drawing.Size(562, 23)
        Me.Title3.TabIndex = 5
        '
        'Title2
        '
        Me.Title2.AccessibleDescription = "S"
        Me.Title2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title2.Location = New System.Drawing.Point(15, 248)
        Me.Title2.MaxLength = 255
        Me.Title2.Name = "Title2"
        Me.Title2.Size = New System.Drawing.Size(562, 23)
        Me.Title2.TabIndex = 4
        '
        'Title1
        '
        Me.Title1.AccessibleDescription = "S"
        Me.Title1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title1.Location = New System.Drawing.Point(15, 219)
        Me.Title1.MaxLength = 255
        Me.Title1.Name = "Title1"
        Me.Title1.Size = New System.Drawing.Size(562, 23)
        Me.Title1.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(267, 202)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(306, 13)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "ترويسة الطباعة : "
        '
        'Check29
        '
        Me.Check29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check29.ForeColor = System.Drawing.Color.Purple
        Me.Check29.Location = New System.Drawing.Point(232, 68)
        Me.Check29.Name = "Check29"
        Me.Check29.Size = New System.Drawing.Size(309, 17)
        Me.Check29.TabIndex = 1
        Me.Check29.Text = "تمكين الطباعة مباشرة دون الحاجة للمعاينة"
        Me.Check29.UseVisualStyleBackColor = True
        '
        'Check28
        '
        Me.Check28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check28.ForeColor = System.Drawing.Color.Purple
        Me.Check28.Location = New System.Drawing.Point(232, 45)
        Me.Check28.Name = "Check28"
        Me.Check28.Size = New System.Drawing.Size(309, 17)
        Me.Check28.TabIndex = 0
        Me.Check28.Text = "تمكين طباعة الترويسة في التقارير"
        Me.Check28.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.CmdEdit3)
        Me.TabPage8.Controls.Add(Me.Label70)
        Me.TabPage8.Controls.Add(Me.SDataBase)
        Me.TabPage8.Controls.Add(Me.Label3)
        Me.TabPage8.Controls.Add(Me.CmdEdit)
        Me.TabPage8.Controls.Add(Me.Text13)
        Me.TabPage8.Controls.Add(Me.DocFolder)
        Me.TabPage8.Controls.Add(Me.Label24)
        Me.TabPage8.Controls.Add(Me.CmdEdit1)
        Me.TabPage8.Controls.Add(Me.CmdEdit2)
        Me.TabPage8.Controls.Add(Me.ImageFolder)
        Me.TabPage8.Controls.Add(Me.Label23)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(590, 505)
        Me.TabPage8.TabIndex = 11
        Me.TabPage8.Text = "إضافية"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'CmdEdit3
        '
        Me.CmdEdit3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit3.Image = CType(resources.GetObject("CmdEdit3.Image"), System.Drawing.Image)
        Me.CmdEdit3.Location = New System.Drawing.Point(484, 426)
        Me.CmdEdit3.Name = "CmdEdit3"
        Me.CmdEdit3.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit3.TabIndex = 7
        Me.CmdEdit3.Text = "استعراض"
        Me.CmdEdit3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit3.UseVisualStyleBackColor = True
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.ForeColor = System.Drawing.Color.Navy
        Me.Label70.Location = New System.Drawing.Point(11, 380)
        Me.Label70.Name = "Label70"
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label70.Size = New System.Drawing.Size(568, 13)
        Me.Label70.TabIndex = 96
        Me.Label70.Text = "Backup Folder : "
        '
        'SDataBase
        '
        Me.SDataBase.AccessibleDescription = "S"
        Me.SDataBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SDataBase.Location = New System.Drawing.Point(11, 67)
        Me.SDataBase.MaxLength = 255
        Me.SDataBase.Name = "SDataBase"
        Me.SDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SDataBase.Size = New System.Drawing.Size(568, 23)
        Me.SDataBase.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(11, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(568, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "ملف قاعدة البيانات السابقة : "
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(11, 96)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "استعراض"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'Text13
        '
        Me.Text13.AccessibleDescription = "S"
        Me.Text13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text13.Location = New System.Drawing.Point(11, 397)
        Me.Text13.MaxLength = 255
        Me.Text13.Name = "Text13"
        Me.Text13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text13.Size = New System.Drawing.Size(568, 23)
        Me.Text13.TabIndex = 6
        '
        'DocFolder
        '
        Me.DocFolder.AccessibleDescription = "S"
        Me.DocFolder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DocFolder.Location = New System.Drawing.Point(11, 177)
        Me.DocFolder.MaxLength = 255
        Me.DocFolder.Name = "DocFolder"
        Me.DocFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DocFolder.Size = New System.Drawing.Size(568, 23)
        Me.DocFolder.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(11, 160)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(568, 13)
        Me.Label24.TabIndex = 58
        Me.Label24.Text = "مجلد المستندات : "
        '
        'CmdEdit1
        '
        Me.CmdEdit1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit1.Image = CType(resources.GetObject("CmdEdit1.Image"), System.Drawing.Image)
        Me.CmdEdit1.Location = New System.Drawing.Point(11, 206)
        Me.CmdEdit1.Name = "CmdEdit1"
        Me.CmdEdit1.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit1.TabIndex = 3
        Me.CmdEdit1.Text = "استعراض"
        Me.CmdEdit1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit1.UseVisualStyleBackColor = True
        '
        'CmdEdit2
        '
        Me.CmdEdit2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit2.Image = CType(resources.GetObject("CmdEdit2.Image"), System.Drawing.Image)
        Me.CmdEdit2.Location = New System.Drawing.Point(11, 316)
        Me.CmdEdit2.Name = "CmdEdit2"
        Me.CmdEdit2.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit2.TabIndex = 5
        Me.CmdEdit2.Text = "استعراض"
        Me.CmdEdit2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit2.UseVisualStyleBackColor = True
        '
        'ImageFolder
        '
        Me.ImageFolder.AccessibleDescription = "S"
        Me.ImageFolder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ImageFolder.Location = New System.Drawing.Point(11, 287)
        Me.ImageFolder.MaxLength = 255
        Me.ImageFolder.Name = "ImageFolder"
        Me.ImageFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImageFolder.Size = New System.Drawing.Size(568, 23)
        Me.ImageFolder.TabIndex = 4
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(11, 270)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(568, 13)
        Me.Label23.TabIndex = 65
        Me.Label23.Text = "مجلد الصور : "
        '
        'Users_List
        '
        Me.Users_List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Users_List.ForeColor = System.Drawing.Color.Navy
        Me.Users_List.FormattingEnabled = True
        Me.Users_List.ItemHeight = 16
        Me.Users_List.Location = New System.Drawing.Point(12, 27)
        Me.Users_List.Name = "Users_List"
        Me.Users_List.Size = New System.Drawing.Size(226, 516)
        Me.Users_List.TabIndex = 0
        '
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(15, 10)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(223, 13)
        Me.lblColumnsToPrint.TabIndex = 18
        Me.lblColumnsToPrint.Text = "قائمة المستخدمين ..."
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(583, 553)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "إحضار من مستخدم آخر"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'CmdRestore
        '
        Me.CmdRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRestore.Location = New System.Drawing.Point(122, 553)
        Me.CmdRestore.Name = "CmdRestore"
        Me.CmdRestore.Size = New System.Drawing.Size(104, 28)
        Me.CmdRestore.TabIndex = 5
        Me.CmdRestore.Text = "Restore"
        Me.CmdRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdRestore.UseVisualStyleBackColor = True
        '
        'CmdBackup
        '
        Me.CmdBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBackup.Location = New System.Drawing.Point(232, 553)
        Me.CmdBackup.Name = "CmdBackup"
        Me.CmdBackup.Size = New System.Drawing.Size(104, 28)
        Me.CmdBackup.TabIndex = 4
        Me.CmdBackup.Text = "Backup"
        Me.CmdBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBackup.UseVisualStyleBackColor = True
        '
        'Check39
        '
        Me.Check39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check39.ForeColor = System.Drawing.Color.Purple
        Me.Check39.Location = New System.Drawing.Point(312, 135)
        Me.Check39.Name = "Check39"
        Me.Check39.Size = New System.Drawing.Size(261, 17)
        Me.Check39.TabIndex = 5
        Me.Check39.Text = "فك ارتباط السعر بمعامل التحويل"
        Me.Check39.UseVisualStyleBackColor = True
        '
        'FrmCNA1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(855, 591)
        Me.Controls.Add(Me.CmdRestore)
        Me.Controls.Add(Me.CmdBackup)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Users_List)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCNA1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "الثوابت العامة ..."
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
