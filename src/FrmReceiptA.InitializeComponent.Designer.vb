Partial Class FrmReceiptA
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReceiptA))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PrinterName2 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Check15 = New System.Windows.Forms.CheckBox()
        Me.Check10 = New System.Windows.Forms.CheckBox()
        Me.Check06 = New System.Windows.Forms.CheckBox()
        Me.Check14 = New System.Windows.Forms.CheckBox()
        Me.Check05 = New System.Windows.Forms.CheckBox()
        Me.Check01 = New System.Windows.Forms.CheckBox()
        Me.Check02 = New System.Windows.Forms.CheckBox()
        Me.Check13 = New System.Windows.Forms.CheckBox()
        Me.Check12 = New System.Windows.Forms.CheckBox()
        Me.Check11 = New System.Windows.Forms.CheckBox()
        Me.Check03 = New System.Windows.Forms.CheckBox()
        Me.Check04 = New System.Windows.Forms.CheckBox()
        Me.Check09 = New System.Windows.Forms.CheckBox()
        Me.Check08 = New System.Windows.Forms.CheckBox()
        Me.Check07 = New System.Windows.Forms.CheckBox()
        Me.HFont5 = New System.Windows.Forms.ComboBox()
        Me.HFont4 = New System.Windows.Forms.ComboBox()
        Me.HFont3 = New System.Windows.Forms.ComboBox()
        Me.HFont2 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.HFont1 = New System.Windows.Forms.ComboBox()
        Me.Header5 = New System.Windows.Forms.TextBox()
        Me.Header4 = New System.Windows.Forms.TextBox()
        Me.Header3 = New System.Windows.Forms.TextBox()
        Me.Header2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Header1 = New System.Windows.Forms.TextBox()
        Me.PaperSize = New System.Windows.Forms.ComboBox()
        Me.PrinterName1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LogoW = New System.Windows.Forms.TextBox()
        Me.LogoH = New System.Windows.Forms.TextBox()
        Me.Cmd_Del = New System.Windows.Forms.Button()
        Me.Cmd_Photo = New System.Windows.Forms.Button()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Printer = New System.Windows.Forms.PrintPreviewControl()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PagesCopy = New System.Windows.Forms.ComboBox()
        Me.InvLang = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ItemLines = New System.Windows.Forms.CheckBox()
        Me.DGWidth27 = New System.Windows.Forms.TextBox()
        Me.DGWidth26 = New System.Windows.Forms.TextBox()
        Me.DGWidth25 = New System.Windows.Forms.TextBox()
        Me.DGWidth24 = New System.Windows.Forms.TextBox()
        Me.DGWidth23 = New System.Windows.Forms.TextBox()
        Me.DGWidth22 = New System.Windows.Forms.TextBox()
        Me.DGWidth21 = New System.Windows.Forms.TextBox()
        Me.DGWidth20 = New System.Windows.Forms.TextBox()
        Me.DGWidth19 = New System.Windows.Forms.TextBox()
        Me.DGWidth18 = New System.Windows.Forms.TextBox()
        Me.DGWidth17 = New System.Windows.Forms.TextBox()
        Me.DGWidth16 = New System.Windows.Forms.TextBox()
        Me.Check20 = New System.Windows.Forms.CheckBox()
        Me.Check19 = New System.Windows.Forms.CheckBox()
        Me.Check18 = New System.Windows.Forms.CheckBox()
        Me.Check17 = New System.Windows.Forms.CheckBox()
        Me.Check27 = New System.Windows.Forms.CheckBox()
        Me.Check26 = New System.Windows.Forms.CheckBox()
        Me.DGHead14 = New System.Windows.Forms.TextBox()
        Me.DGHead13 = New System.Windows.Forms.TextBox()
        Me.DGHead12 = New System.Windows.Forms.TextBox()
        Me.DGHead11 = New System.Windows.Forms.TextBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Check23 = New System.Windows.Forms.CheckBox()
        Me.Check21 = New System.Windows.Forms.CheckBox()
        Me.Check16 = New System.Windows.Forms.CheckBox()
        Me.Check24 = New System.Windows.Forms.CheckBox()
        Me.Check25 = New System.Windows.Forms.CheckBox()
        Me.Check22 = New System.Windows.Forms.CheckBox()
        Me.DGHead04 = New System.Windows.Forms.TextBox()
        Me.DGHead03 = New System.Windows.Forms.TextBox()
        Me.DGHead02 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DGHead01 = New System.Windows.Forms.TextBox()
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
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Text11 = New System.Windows.Forms.ComboBox()
        Me.ViewQR = New System.Windows.Forms.CheckBox()
        Me.ViewBC = New System.Windows.Forms.CheckBox()
        Me.Check39 = New System.Windows.Forms.CheckBox()
        Me.Check38 = New System.Windows.Forms.CheckBox()
        Me.Check37 = New System.Windows.Forms.CheckBox()
        Me.Check36 = New System.Windows.Forms.CheckBox()
        Me.Check35 = New System.Windows.Forms.CheckBox()
        Me.Check34 = New System.Windows.Forms.CheckBox()
        Me.Check32 = New System.Windows.Forms.CheckBox()
        Me.Check31 = New System.Windows.Forms.CheckBox()
        Me.Check29 = New System.Windows.Forms.CheckBox()
        Me.Check28 = New System.Windows.Forms.CheckBox()
        Me.Check33 = New System.Windows.Forms.CheckBox()
        Me.Check30 = New System.Windows.Forms.CheckBox()
        Me.FFont5 = New System.Windows.Forms.ComboBox()
        Me.FFont4 = New System.Windows.Forms.ComboBox()
        Me.FFont3 = New System.Windows.Forms.ComboBox()
        Me.FFont2 = New System.Windows.Forms.ComboBox()
        Me.FFont1 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Footer5 = New System.Windows.Forms.TextBox()
        Me.Footer4 = New System.Windows.Forms.TextBox()
        Me.Footer3 = New System.Windows.Forms.TextBox()
        Me.Footer2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Footer1 = New System.Windows.Forms.TextBox()
        Me.CmdBillPrint = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdView = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PrinterName2)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Check15)
        Me.GroupBox1.Controls.Add(Me.Check10)
        Me.GroupBox1.Controls.Add(Me.Check06)
        Me.GroupBox1.Controls.Add(Me.Check14)
        Me.GroupBox1.Controls.Add(Me.Check05)
        Me.GroupBox1.Controls.Add(Me.Check01)
        Me.GroupBox1.Controls.Add(Me.Check02)
        Me.GroupBox1.Controls.Add(Me.Check13)
        Me.GroupBox1.Controls.Add(Me.Check12)
        Me.GroupBox1.Controls.Add(Me.Check11)
        Me.GroupBox1.Controls.Add(Me.Check03)
        Me.GroupBox1.Controls.Add(Me.Check04)
        Me.GroupBox1.Controls.Add(Me.Check09)
        Me.GroupBox1.Controls.Add(Me.Check08)
        Me.GroupBox1.Controls.Add(Me.Check07)
        Me.GroupBox1.Controls.Add(Me.HFont5)
        Me.GroupBox1.Controls.Add(Me.HFont4)
        Me.GroupBox1.Controls.Add(Me.HFont3)
        Me.GroupBox1.Controls.Add(Me.HFont2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.HFont1)
        Me.GroupBox1.Controls.Add(Me.Header5)
        Me.GroupBox1.Controls.Add(Me.Header4)
        Me.GroupBox1.Controls.Add(Me.Header3)
        Me.GroupBox1.Controls.Add(Me.Header2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Header1)
        Me.GroupBox1.Controls.Add(Me.PaperSize)
        Me.GroupBox1.Controls.Add(Me.PrinterName1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(176, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 362)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'PrinterName2
        '
        Me.PrinterName2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PrinterName2.FormattingEnabled = True
        Me.PrinterName2.Location = New System.Drawing.Point(97, 29)
        Me.PrinterName2.Name = "PrinterName2"
        Me.PrinterName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrinterName2.Size = New System.Drawing.Size(145, 24)
        Me.PrinterName2.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(97, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(142, 13)
        Me.Label11.TabIndex = 138
        Me.Label11.Text = "طابعة الطلبات : "
        '
        'Check15
        '
        Me.Check15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check15.ForeColor = System.Drawing.Color.Purple
        Me.Check15.Location = New System.Drawing.Point(6, 326)
        Me.Check15.Name = "Check15"
        Me.Check15.Size = New System.Drawing.Size(140, 17)
        Me.Check15.TabIndex = 27
        Me.Check15.Text = "الرقم الضريبي للمشتري"
        Me.Check15.UseVisualStyleBackColor = True
        '
        'Check10
        '
        Me.Check10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check10.ForeColor = System.Drawing.Color.Purple
        Me.Check10.Location = New System.Drawing.Point(152, 326)
        Me.Check10.Name = "Check10"
        Me.Check10.Size = New System.Drawing.Size(122, 17)
        Me.Check10.TabIndex = 22
        Me.Check10.Text = "رقم الفاتورة الأصل"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'Check06
        '
        Me.Check06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check06.ForeColor = System.Drawing.Color.Purple
        Me.Check06.Location = New System.Drawing.Point(152, 234)
        Me.Check06.Name = "Check06"
        Me.Check06.Size = New System.Drawing.Size(122, 17)
        Me.Check06.TabIndex = 18
        Me.Check06.Text = "إظهار نوع الفاتورة"
        Me.Check06.UseVisualStyleBackColor = True
        '
        'Check14
        '
        Me.Check14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check14.ForeColor = System.Drawing.Color.Purple
        Me.Check14.Location = New System.Drawing.Point(6, 303)
        Me.Check14.Name = "Check14"
        Me.Check14.Size = New System.Drawing.Size(140, 17)
        Me.Check14.TabIndex = 26
        Me.Check14.Text = "رقم هاتف المشتري"
        Me.Check14.UseVisualStyleBackColor = True
        '
        'Check05
        '
        Me.Check05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check05.ForeColor = System.Drawing.Color.Purple
        Me.Check05.Location = New System.Drawing.Point(280, 326)
        Me.Check05.Name = "Check05"
        Me.Check05.Size = New System.Drawing.Size(113, 17)
        Me.Check05.TabIndex = 17
        Me.Check05.Text = "إظهار طريقة الدفع"
        Me.Check05.UseVisualStyleBackColor = True
        '
        'Check01
        '
        Me.Check01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check01.ForeColor = System.Drawing.Color.Purple
        Me.Check01.Location = New System.Drawing.Point(280, 234)
        Me.Check01.Name = "Check01"
        Me.Check01.Size = New System.Drawing.Size(113, 17)
        Me.Check01.TabIndex = 13
        Me.Check01.Text = "إظهار رمز الفرع"
        Me.Check01.UseVisualStyleBackColor = True
        '
        'Check02
        '
        Me.Check02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check02.ForeColor = System.Drawing.Color.Purple
        Me.Check02.Location = New System.Drawing.Point(280, 257)
        Me.Check02.Name = "Check02"
        Me.Check02.Size = New System.Drawing.Size(113, 17)
        Me.Check02.TabIndex = 14
        Me.Check02.Text = "إظهار إسم الفرع"
        Me.Check02.UseVisualStyleBackColor = True
        '
        'Check13
        '
        Me.Check13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check13.ForeColor = System.Drawing.Color.Purple
        Me.Check13.Location = New System.Drawing.Point(6, 280)
        Me.Check13.Name = "Check13"
        Me.Check13.Size = New System.Drawing.Size(140, 17)
        Me.Check13.TabIndex = 25
        Me.Check13.Text = "إظهار عنوان المشتري"
        Me.Check13.UseVisualStyleBackColor = True
        '
        'Check12
        '
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(6, 257)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(140, 17)
        Me.Check12.TabIndex = 24
        Me.Check12.Text = "إظهار إسم المشتري"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check11.ForeColor = System.Drawing.Color.Purple
        Me.Check11.Location = New System.Drawing.Point(6, 234)
        Me.Check11.Name = "Check11"
        Me.Check11.Size = New System.Drawing.Size(140, 17)
        Me.Check11.TabIndex = 23
        Me.Check11.Text = "إظهار رمز المشتري"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'Check03
        '
        Me.Check03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check03.ForeColor = System.Drawing.Color.Purple
        Me.Check03.Location = New System.Drawing.Point(280, 280)
        Me.Check03.Name = "Check03"
        Me.Check03.Size = New System.Drawing.Size(113, 17)
        Me.Check03.TabIndex = 15
        Me.Check03.Text = "إظهار الوردية"
        Me.Check03.UseVisualStyleBackColor = True
        '
        'Check04
        '
        Me.Check04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check04.ForeColor = System.Drawing.Color.Purple
        Me.Check04.Location = New System.Drawing.Point(280, 303)
        Me.Check04.Name = "Check04"
        Me.Check04.Size = New System.Drawing.Size(113, 17)
        Me.Check04.TabIndex = 16
        Me.Check04.Text = "إظهار إسم البائع"
        Me.Check04.UseVisualStyleBackColor = True
        '
        'Check09
        '
        Me.Check09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check09.ForeColor = System.Drawing.Color.Purple
        Me.Check09.Location = New System.Drawing.Point(152, 303)
        Me.Check09.Name = "Check09"
        Me.Check09.Size = New System.Drawing.Size(122, 17)
        Me.Check09.TabIndex = 21
        Me.Check09.Text = "إظهار وقت الفاتورة"
        Me.Check09.UseVisualStyleBackColor = True
        '
        'Check08
        '
        Me.Check08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check08.ForeColor = System.Drawing.Color.Purple
        Me.Check08.Location = New System.Drawing.Point(152, 280)
        Me.Check08.Name = "Check08"
        Me.Check08.Size = New System.Drawing.Size(122, 17)
        Me.Check08.TabIndex = 20
        Me.Check08.Text = "إظهار تاريخ الفاتورة"
        Me.Check08.UseVisualStyleBackColor = True
        '
        'Check07
        '
        Me.Check07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check07.ForeColor = System.Drawing.Color.Purple
        Me.Check07.Location = New System.Drawing.Point(152, 257)
        Me.Check07.Name = "Check07"
        Me.Check07.Size = New System.Drawing.Size(122, 17)
        Me.Check07.TabIndex = 19
        Me.Check07.Text = "إظهار رقم الفاتورة"
        Me.Check07.UseVisualStyleBackColor = True
        '
        'HFont5
        '
        Me.HFont5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFont5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.HFont5.FormattingEnabled = True
        Me.HFont5.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.HFont5.Location = New System.Drawing.Point(11, 190)
        Me.HFont5.Name = "HFont5"
        Me.HFont5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFont5.Size = New System.Drawing.Size(78, 24)
        Me.HFont5.TabIndex = 12
        '
        'HFont4
        '
        Me.HFont4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFont4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.HFont4.FormattingEnabled = True
        Me.HFont4.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.HFont4.Location = New System.Drawing.Point(11, 161)
        Me.HFont4.Name = "HFont4"
        Me.HFont4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFont4.Size = New System.Drawing.Size(78, 24)
        Me.HFont4.TabIndex = 10
        '
        'HFont3
        '
        Me.HFont3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFont3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.HFont3.FormattingEnabled = True
        Me.HFont3.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.HFont3.Location = New System.Drawing.Point(11, 132)
        Me.HFont3.Name = "HFont3"
        Me.HFont3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFont3.Size = New System.Drawing.Size(78, 24)
        Me.HFont3.TabIndex = 8
        '
        'HFont2
        '
        Me.HFont2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFont2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.HFont2.FormattingEnabled = True
        Me.HFont2.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.HFont2.Location = New System.Drawing.Point(11, 103)
        Me.HFont2.Name = "HFont2"
        Me.HFont2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFont2.Size = New System.Drawing.Size(78, 24)
        Me.HFont2.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(7, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 13)
        Me.Label7.TabIndex = 136
        Me.Label7.Text = "الخط والاتجاه : "
        '
        'HFont1
        '
        Me.HFont1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFont1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.HFont1.FormattingEnabled = True
        Me.HFont1.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.HFont1.Location = New System.Drawing.Point(11, 74)
        Me.HFont1.Name = "HFont1"
        Me.HFont1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFont1.Size = New System.Drawing.Size(78, 24)
        Me.HFont1.TabIndex = 4
        '
        'Header5
        '
        Me.Header5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Header5.Location = New System.Drawing.Point(97, 190)
        Me.Header5.MaxLength = 255
        Me.Header5.Name = "Header5"
        Me.Header5.Size = New System.Drawing.Size(296, 23)
        Me.Header5.TabIndex = 11
        '
        'Header4
        '
        Me.Header4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Header4.Location = New System.Drawing.Point(97, 161)
        Me.Header4.MaxLength = 255
        Me.Header4.Name = "Header4"
        Me.Header4.Size = New System.Drawing.Size(296, 23)
        Me.Header4.TabIndex = 9
        '
        'Header3
        '
        Me.Header3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Header3.Location = New System.Drawing.Point(97, 132)
        Me.Header3.MaxLength = 255
        Me.Header3.Name = "Header3"
        Me.Header3.Size = New System.Drawing.Size(296, 23)
        Me.Header3.TabIndex = 7
        '
        'Header2
        '
        Me.Header2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Header2.Location = New System.Drawing.Point(97, 103)
        Me.Header2.MaxLength = 255
        Me.Header2.Name = "Header2"
        Me.Header2.Size = New System.Drawing.Size(296, 23)
        Me.Header2.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(97, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(293, 13)
        Me.Label5.TabIndex = 124
        Me.Label5.Text = "أعلى الفاتورة : "
        '
        'Header1
        '
        Me.Header1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Header1.Location = New System.Drawing.Point(97, 74)
        Me.Header1.MaxLength = 255
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(296, 23)
        Me.Header1.TabIndex = 3
        '
        'PaperSize
        '
        Me.PaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PaperSize.FormattingEnabled = True
        Me.PaperSize.Items.AddRange(New Object() {"200", "275", "370"})
        Me.PaperSize.Location = New System.Drawing.Point(11, 29)
        Me.PaperSize.Name = "PaperSize"
        Me.PaperSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PaperSize.Size = New System.Drawing.Size(78, 24)
        Me.PaperSize.TabIndex = 2
        '
        'PrinterName1
        '
        Me.PrinterName1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PrinterName1.FormattingEnabled = True
        Me.PrinterName1.Location = New System.Drawing.Point(248, 29)
        Me.PrinterName1.Name = "PrinterName1"
        Me.PrinterName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrinterName1.Size = New System.Drawing.Size(145, 24)
        Me.PrinterName1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(248, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(142, 13)
        Me.Label3.TabIndex = 109
        Me.Label3.Text = "طابعة الفواتير : "
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(0, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "عرض الورقة : "
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(12, 229)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 122
        Me.Label4.Text = "الإرتفاع : "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(81, 229)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 121
        Me.Label1.Text = "العرض : "
        '
        'LogoW
        '
        Me.LogoW.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LogoW.Location = New System.Drawing.Point(81, 245)
        Me.LogoW.MaxLength = 4
        Me.LogoW.Name = "LogoW"
        Me.LogoW.Size = New System.Drawing.Size(62, 23)
        Me.LogoW.TabIndex = 2
        Me.LogoW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LogoH
        '
        Me.LogoH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LogoH.Location = New System.Drawing.Point(12, 245)
        Me.LogoH.MaxLength = 4
        Me.LogoH.Name = "LogoH"
        Me.LogoH.Size = New System.Drawing.Size(62, 23)
        Me.LogoH.TabIndex = 3
        Me.LogoH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Cmd_Del
        '
        Me.Cmd_Del.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Del.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Del.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Del.Location = New System.Drawing.Point(12, 191)
        Me.Cmd_Del.Name = "Cmd_Del"
        Me.Cmd_Del.Size = New System.Drawing.Size(131, 27)
        Me.Cmd_Del.TabIndex = 1
        Me.Cmd_Del.Text = "حذف الشعار"
        Me.Cmd_Del.UseVisualStyleBackColor = True
        '
        'Cmd_Photo
        '
        Me.Cmd_Photo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Photo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Photo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Photo.Location = New System.Drawing.Point(12, 158)
        Me.Cmd_Photo.Name = "Cmd_Photo"
        Me.Cmd_Photo.Size = New System.Drawing.Size(131, 27)
        Me.Cmd_Photo.TabIndex = 0
        Me.Cmd_Photo.Text = "إضافة الشعار"
        Me.Cmd_Photo.UseVisualStyleBackColor = True
        '
        'Logo
        '
        Me.Logo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Logo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Logo.Location = New System.Drawing.Point(12, 19)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(131, 130)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Logo.TabIndex = 116
        Me.Logo.TabStop = False
        Me.Logo.WaitOnLoad = True
        '
        'Printer
        '
        Me.Printer.AutoZoom = False
        Me.Printer.Location = New System.Drawing.Point(615, 32)
        Me.Printer.Name = "Printer"
        Me.Printer.Size = New System.Drawing.Size(260, 344)
        Me.Printer.TabIndex = 1
        Me.Printer.Zoom = 0.8R
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.PagesCopy)
        Me.GroupBox2.Controls.Add(Me.InvLang)
        Me.GroupBox2.Controls.Add(Me.Logo)
        Me.GroupBox2.Controls.Add(Me.Cmd_Photo)
        Me.GroupBox2.Controls.Add(Me.Cmd_Del)
        Me.GroupBox2.Controls.Add(Me.LogoH)
        Me.GroupBox2.Controls.Add(Me.LogoW)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(154, 362)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " الشعار "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(12, 277)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 123
        Me.Label6.Text = "عدد النسخ : "
        '
        'PagesCopy
        '
        Me.PagesCopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PagesCopy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PagesCopy.FormattingEnabled = True
        Me.PagesCopy.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.PagesCopy.Location = New System.Drawing.Point(12, 293)
        Me.PagesCopy.Name = "PagesCopy"
        Me.PagesCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PagesCopy.Size = New System.Drawing.Size(131, 24)
        Me.PagesCopy.TabIndex = 4
        '
        'InvLang
        '
        Me.InvLang.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvLang.ForeColor = System.Drawing.Color.Purple
        Me.InvLang.Location = New System.Drawing.Point(0, 330)
        Me.InvLang.Name = "InvLang"
        Me.InvLang.Size = New System.Drawing.Size(141, 17)
        Me.InvLang.TabIndex = 5
        Me.InvLang.Text = "الفاتورة عربي / إنكليزي"
        Me.InvLang.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(10, 10)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(597, 404)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.ForeColor = System.Drawing.Color.Purple
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(589, 378)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " رأس الفاتورة "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.ForeColor = System.Drawing.Color.Purple
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabPage3.Size = New System.Drawing.Size(589, 378)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = " محتوى الفاتورة "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ItemLines)
        Me.GroupBox4.Controls.Add(Me.DGWidth27)
        Me.GroupBox4.Controls.Add(Me.DGWidth26)
        Me.GroupBox4.Controls.Add(Me.DGWidth25)
        Me.GroupBox4.Controls.Add(Me.DGWidth24)
        Me.GroupBox4.Controls.Add(Me.DGWidth23)
        Me.GroupBox4.Controls.Add(Me.DGWidth22)
        Me.GroupBox4.Controls.Add(Me.DGWidth21)
        Me.GroupBox4.Controls.Add(Me.DGWidth20)
        Me.GroupBox4.Controls.Add(Me.DGWidth19)
        Me.GroupBox4.Controls.Add(Me.DGWidth18)
        Me.GroupBox4.Controls.Add(Me.DGWidth17)
        Me.GroupBox4.Controls.Add(Me.DGWidth16)
        Me.GroupBox4.Controls.Add(Me.Check20)
        Me.GroupBox4.Controls.Add(Me.Check19)
        Me.GroupBox4.Controls.Add(Me.Check18)
        Me.GroupBox4.Controls.Add(Me.Check17)
        Me.GroupBox4.Controls.Add(Me.Check27)
        Me.GroupBox4.Controls.Add(Me.Check26)
        Me.GroupBox4.Controls.Add(Me.DGHead14)
        Me.GroupBox4.Controls.Add(Me.DGHead13)
        Me.GroupBox4.Controls.Add(Me.DGHead12)
        Me.GroupBox4.Controls.Add(Me.DGHead11)
        Me.GroupBox4.Controls.Add(Me.Option2)
        Me.GroupBox4.Controls.Add(Me.Option1)
        Me.GroupBox4.Controls.Add(Me.Check23)
        Me.GroupBox4.Controls.Add(Me.Check21)
        Me.GroupBox4.Controls.Add(Me.Check16)
        Me.GroupBox4.Controls.Add(Me.Check24)
        Me.GroupBox4.Controls.Add(Me.Check25)
        Me.GroupBox4.Controls.Add(Me.Check22)
        Me.GroupBox4.Controls.Add(Me.DGHead04)
        Me.GroupBox4.Controls.Add(Me.DGHead03)
        Me.GroupBox4.Controls.Add(Me.DGHead02)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.DGHead01)
        Me.GroupBox4.Controls.Add(Me.DG1)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(568, 362)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'ItemLines
        '
        Me.ItemLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemLines.ForeColor = System.Drawing.Color.Purple
        Me.ItemLines.Location = New System.Drawing.Point(11, 37)
        Me.ItemLines.Name = "ItemLines"
        Me.ItemLines.Size = New System.Drawing.Size(135, 17)
        Me.ItemLines.TabIndex = 1
        Me.ItemLines.Text = "فواصل بين الأصناف"
        Me.ItemLines.UseVisualStyleBackColor = True
        Me.ItemLines.Visible = False
        '
        'DGWidth27
        '
        Me.DGWidth27.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth27.Location = New System.Drawing.Point(37, 323)
        Me.DGWidth27.MaxLength = 3
        Me.DGWidth27.Name = "DGWidth27"
        Me.DGWidth27.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth27.TabIndex = 33
        '
        'DGWidth26
        '
        Me.DGWidth26.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth26.Location = New System.Drawing.Point(37, 294)
        Me.DGWidth26.MaxLength = 3
        Me.DGWidth26.Name = "DGWidth26"
        Me.DGWidth26.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth26.TabIndex = 31
        '
        'DGWidth25
        '
        Me.DGWidth25.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth25.Location = New System.Drawing.Point(37, 265)
        Me.DGWidth25.MaxLength = 3
        Me.DGWidth25.Name = "DGWidth25"
        Me.DGWidth25.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth25.TabIndex = 29
        '
        'DGWidth24
        '
        Me.DGWidth24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth24.Location = New System.Drawing.Point(37, 236)
        Me.DGWidth24.MaxLength = 3
        Me.DGWidth24.Name = "DGWidth24"
        Me.DGWidth24.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth24.TabIndex = 27
        '
        'DGWidth23
        '
        Me.DGWidth23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth23.Location = New System.Drawing.Point(37, 207)
        Me.DGWidth23.MaxLength = 3
        Me.DGWidth23.Name = "DGWidth23"
        Me.DGWidth23.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth23.TabIndex = 25
        '
        'DGWidth22
        '
        Me.DGWidth22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth22.Location = New System.Drawing.Point(37, 178)
        Me.DGWidth22.MaxLength = 3
        Me.DGWidth22.Name = "DGWidth22"
        Me.DGWidth22.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth22.TabIndex = 23
        '
        'DGWidth21
        '
        Me.DGWidth21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth21.Location = New System.Drawing.Point(342, 323)
        Me.DGWidth21.MaxLength = 3
        Me.DGWidth21.Name = "DGWidth21"
        Me.DGWidth21.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth21.TabIndex = 21
        '
        'DGWidth20
        '
        Me.DGWidth20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth20.Location = New System.Drawing.Point(342, 294)
        Me.DGWidth20.MaxLength = 3
        Me.DGWidth20.Name = "DGWidth20"
        Me.DGWidth20.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth20.TabIndex = 19
        '
        'DGWidth19
        '
        Me.DGWidth19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth19.Location = New System.Drawing.Point(342, 265)
        Me.DGWidth19.MaxLength = 3
        Me.DGWidth19.Name = "DGWidth19"
        Me.DGWidth19.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth19.TabIndex = 17
        '
        'DGWidth18
        '
        Me.DGWidth18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth18.Location = New System.Drawing.Point(342, 236)
        Me.DGWidth18.MaxLength = 3
        Me.DGWidth18.Name = "DGWidth18"
        Me.DGWidth18.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth18.TabIndex = 15
        '
        'DGWidth17
        '
        Me.DGWidth17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth17.Location = New System.Drawing.Point(342, 207)
        Me.DGWidth17.MaxLength = 3
        Me.DGWidth17.Name = "DGWidth17"
        Me.DGWidth17.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth17.TabIndex = 13
        '
        'DGWidth16
        '
        Me.DGWidth16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGWidth16.Location = New System.Drawing.Point(342, 178)
        Me.DGWidth16.MaxLength = 3
        Me.DGWidth16.Name = "DGWidth16"
        Me.DGWidth16.Size = New System.Drawing.Size(54, 23)
        Me.DGWidth16.TabIndex = 11
        '
        'Check20
        '
        Me.Check20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check20.ForeColor = System.Drawing.Color.Purple
        Me.Check20.Location = New System.Drawing.Point(402, 298)
        Me.Check20.Name = "Check20"
        Me.Check20.Size = New System.Drawing.Size(133, 17)
        Me.Check20.TabIndex = 18
        Me.Check20.Text = "إظهار القيمة الإجمالية"
        Me.Check20.UseVisualStyleBackColor = True
        '
        'Check19
        '
        Me.Check19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check19.ForeColor = System.Drawing.Color.Purple
        Me.Check19.Location = New System.Drawing.Point(402, 269)
        Me.Check19.Name = "Check19"
        Me.Check19.Size = New System.Drawing.Size(133, 17)
        Me.Check19.TabIndex = 16
        Me.Check19.Text = "إظهار السعر الإفرادي"
        Me.Check19.UseVisualStyleBackColor = True
        '
        'Check18
        '
        Me.Check18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check18.ForeColor = System.Drawing.Color.Purple
        Me.Check18.Location = New System.Drawing.Point(402, 240)
        Me.Check18.Name = "Check18"
        Me.Check18.Size = New System.Drawing.Size(133, 17)
        Me.Check18.TabIndex = 14
        Me.Check18.Text = "إظهار حقل الكمية"
        Me.Check18.UseVisualStyleBackColor = True
        '
        'Check17
        '
        Me.Check17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check17.ForeColor = System.Drawing.Color.Purple
        Me.Check17.Location = New System.Drawing.Point(402, 211)
        Me.Check17.Name = "Check17"
        Me.Check17.Size = New System.Drawing.Size(133, 17)
        Me.Check17.TabIndex = 12
        Me.Check17.Text = "إظهار إسم المادة"
        Me.Check17.UseVisualStyleBackColor = True
        '
        'Check27
        '
        Me.Check27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check27.ForeColor = System.Drawing.Color.Purple
        Me.Check27.Location = New System.Drawing.Point(97, 327)
        Me.Check27.Name = "Check27"
        Me.Check27.Size = New System.Drawing.Size(157, 17)
        Me.Check27.TabIndex = 32
        Me.Check27.Text = "إظهار حقل تاريخ الصلاحية"
        Me.Check27.UseVisualStyleBackColor = True
        '
        'Check26
        '
        Me.Check26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check26.ForeColor = System.Drawing.Color.Purple
        Me.Check26.Location = New System.Drawing.Point(97, 298)
        Me.Check26.Name = "Check26"
        Me.Check26.Size = New System.Drawing.Size(157, 17)
        Me.Check26.TabIndex = 30
        Me.Check26.Text = "إظهار حقل تاريخ الإنتاج"
        Me.Check26.UseVisualStyleBackColor = True
        '
        'DGHead14
        '
        Me.DGHead14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead14.Location = New System.Drawing.Point(11, 133)
        Me.DGHead14.MaxLength = 255
        Me.DGHead14.Name = "DGHead14"
        Me.DGHead14.Size = New System.Drawing.Size(120, 23)
        Me.DGHead14.TabIndex = 9
        '
        'DGHead13
        '
        Me.DGHead13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead13.Location = New System.Drawing.Point(137, 133)
        Me.DGHead13.MaxLength = 255
        Me.DGHead13.Name = "DGHead13"
        Me.DGHead13.Size = New System.Drawing.Size(120, 23)
        Me.DGHead13.TabIndex = 8
        '
        'DGHead12
        '
        Me.DGHead12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead12.Location = New System.Drawing.Point(263, 133)
        Me.DGHead12.MaxLength = 255
        Me.DGHead12.Name = "DGHead12"
        Me.DGHead12.Size = New System.Drawing.Size(120, 23)
        Me.DGHead12.TabIndex = 7
        '
        'DGHead11
        '
        Me.DGHead11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead11.Location = New System.Drawing.Point(389, 133)
        Me.DGHead11.MaxLength = 255
        Me.DGHead11.Name = "DGHead11"
        Me.DGHead11.Size = New System.Drawing.Size(169, 23)
        Me.DGHead11.TabIndex = 6
        '
        'Option2
        '
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(152, 37)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(204, 17)
        Me.Option2.TabIndex = 1
        Me.Option2.Text = "نموذج متقدم بدون تسطير"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(362, 37)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(163, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.Text = "نموذج بسيط مسطر"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Check23
        '
        Me.Check23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check23.ForeColor = System.Drawing.Color.Purple
        Me.Check23.Location = New System.Drawing.Point(97, 211)
        Me.Check23.Name = "Check23"
        Me.Check23.Size = New System.Drawing.Size(157, 17)
        Me.Check23.TabIndex = 24
        Me.Check23.Text = "إظهار نسبة الضريبة المضافة"
        Me.Check23.UseVisualStyleBackColor = True
        '
        'Check21
        '
        Me.Check21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check21.ForeColor = System.Drawing.Color.Purple
        Me.Check21.Location = New System.Drawing.Point(402, 327)
        Me.Check21.Name = "Check21"
        Me.Check21.Size = New System.Drawing.Size(133, 17)
        Me.Check21.TabIndex = 20
        Me.Check21.Text = "إظهار حقل الوحدة"
        Me.Check21.UseVisualStyleBackColor = True
        '
        'Check16
        '
        Me.Check16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check16.ForeColor = System.Drawing.Color.Purple
        Me.Check16.Location = New System.Drawing.Point(402, 182)
        Me.Check16.Name = "Check16"
        Me.Check16.Size = New System.Drawing.Size(133, 17)
        Me.Check16.TabIndex = 10
        Me.Check16.Text = "إظهار رمز المادة"
        Me.Check16.UseVisualStyleBackColor = True
        '
        'Check24
        '
        Me.Check24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check24.ForeColor = System.Drawing.Color.Purple
        Me.Check24.Location = New System.Drawing.Point(97, 240)
        Me.Check24.Name = "Check24"
        Me.Check24.Size = New System.Drawing.Size(157, 17)
        Me.Check24.TabIndex = 26
        Me.Check24.Text = "إظهار الإسم الثاني للمادة"
        Me.Check24.UseVisualStyleBackColor = True
        '
        'Check25
        '
        Me.Check25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check25.ForeColor = System.Drawing.Color.Purple
        Me.Check25.Location = New System.Drawing.Point(97, 269)
        Me.Check25.Name = "Check25"
        Me.Check25.Size = New System.Drawing.Size(157, 17)
        Me.Check25.TabIndex = 28
        Me.Check25.Text = "إظهار حقل الملاحظات"
        Me.Check25.UseVisualStyleBackColor = True
        '
        'Check22
        '
        Me.Check22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check22.ForeColor = System.Drawing.Color.Purple
        Me.Check22.Location = New System.Drawing.Point(97, 182)
        Me.Check22.Name = "Check22"
        Me.Check22.Size = New System.Drawing.Size(157, 17)
        Me.Check22.TabIndex = 22
        Me.Check22.Text = "إظهار نسبة الحسم"
        Me.Check22.UseVisualStyleBackColor = True
        '
        'DGHead04
        '
        Me.DGHead04.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead04.Location = New System.Drawing.Point(11, 92)
        Me.DGHead04.MaxLength = 255
        Me.DGHead04.Name = "DGHead04"
        Me.DGHead04.Size = New System.Drawing.Size(120, 23)
        Me.DGHead04.TabIndex = 5
        '
        'DGHead03
        '
        Me.DGHead03.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead03.Location = New System.Drawing.Point(137, 92)
        Me.DGHead03.MaxLength = 255
        Me.DGHead03.Name = "DGHead03"
        Me.DGHead03.Size = New System.Drawing.Size(120, 23)
        Me.DGHead03.TabIndex = 4
        '
        'DGHead02
        '
        Me.DGHead02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead02.Location = New System.Drawing.Point(263, 92)
        Me.DGHead02.MaxLength = 255
        Me.DGHead02.Name = "DGHead02"
        Me.DGHead02.Size = New System.Drawing.Size(120, 23)
        Me.DGHead02.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(137, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(418, 13)
        Me.Label10.TabIndex = 124
        Me.Label10.Text = "رأس جدول الفاتورة : "
        '
        'DGHead01
        '
        Me.DGHead01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DGHead01.Location = New System.Drawing.Point(389, 92)
        Me.DGHead01.MaxLength = 255
        Me.DGHead01.Name = "DGHead01"
        Me.DGHead01.Size = New System.Drawing.Size(169, 23)
        Me.DGHead01.TabIndex = 2
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGSerial, Me.DGMensure, Me.DGColor, Me.DGQty, Me.DGType, Me.DGDiscount, Me.DGUPrice, Me.DGVAT, Me.DGMVAT, Me.Column6, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column4, Me.Column5, Me.Column1, Me.Column10, Me.Column11})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Purple
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(11, 49)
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
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(195, 37)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 125
        Me.DG1.Visible = False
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
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle4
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
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox3)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(589, 378)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = " أسفل الفاتورة "
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Text11)
        Me.GroupBox3.Controls.Add(Me.ViewQR)
        Me.GroupBox3.Controls.Add(Me.ViewBC)
        Me.GroupBox3.Controls.Add(Me.Check39)
        Me.GroupBox3.Controls.Add(Me.Check38)
        Me.GroupBox3.Controls.Add(Me.Check37)
        Me.GroupBox3.Controls.Add(Me.Check36)
        Me.GroupBox3.Controls.Add(Me.Check35)
        Me.GroupBox3.Controls.Add(Me.Check34)
        Me.GroupBox3.Controls.Add(Me.Check32)
        Me.GroupBox3.Controls.Add(Me.Check31)
        Me.GroupBox3.Controls.Add(Me.Check29)
        Me.GroupBox3.Controls.Add(Me.Check28)
        Me.GroupBox3.Controls.Add(Me.Check33)
        Me.GroupBox3.Controls.Add(Me.Check30)
        Me.GroupBox3.Controls.Add(Me.FFont5)
        Me.GroupBox3.Controls.Add(Me.FFont4)
        Me.GroupBox3.Controls.Add(Me.FFont3)
        Me.GroupBox3.Controls.Add(Me.FFont2)
        Me.GroupBox3.Controls.Add(Me.FFont1)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Footer5)
        Me.GroupBox3.Controls.Add(Me.Footer4)
        Me.GroupBox3.Controls.Add(Me.Footer3)
        Me.GroupBox3.Controls.Add(Me.Footer2)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Footer1)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(568, 362)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Text11
        '
        Me.Text11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Text11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text11.FormattingEnabled = True
        Me.Text11.Items.AddRange(New Object() {"Saudi Arabia", "Other Countries"})
        Me.Text11.Location = New System.Drawing.Point(404, 160)
        Me.Text11.Name = "Text11"
        Me.Text11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text11.Size = New System.Drawing.Size(147, 24)
        Me.Text11.TabIndex = 137
        '
        'ViewQR
        '
        Me.ViewQR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewQR.ForeColor = System.Drawing.Color.Purple
        Me.ViewQR.Location = New System.Drawing.Point(197, 171)
        Me.ViewQR.Name = "ViewQR"
        Me.ViewQR.Size = New System.Drawing.Size(170, 17)
        Me.ViewQR.TabIndex = 12
        Me.ViewQR.Text = "QR Code"
        Me.ViewQR.UseVisualStyleBackColor = True
        '
        'ViewBC
        '
        Me.ViewBC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewBC.ForeColor = System.Drawing.Color.Purple
        Me.ViewBC.Location = New System.Drawing.Point(12, 171)
        Me.ViewBC.Name = "ViewBC"
        Me.ViewBC.Size = New System.Drawing.Size(170, 17)
        Me.ViewBC.TabIndex = 13
        Me.ViewBC.Text = "BarCode"
        Me.ViewBC.UseVisualStyleBackColor = True
        '
        'Check39
        '
        Me.Check39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check39.ForeColor = System.Drawing.Color.Purple
        Me.Check39.Location = New System.Drawing.Point(12, 134)
        Me.Check39.Name = "Check39"
        Me.Check39.Size = New System.Drawing.Size(170, 17)
        Me.Check39.TabIndex = 11
        Me.Check39.Text = "إظهار حقل الملاحظات"
        Me.Check39.UseVisualStyleBackColor = True
        '
        'Check38
        '
        Me.Check38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check38.ForeColor = System.Drawing.Color.Purple
        Me.Check38.Location = New System.Drawing.Point(188, 134)
        Me.Check38.Name = "Check38"
        Me.Check38.Size = New System.Drawing.Size(179, 17)
        Me.Check38.TabIndex = 10
        Me.Check38.Text = "إظهار عدد مرات الطباعة"
        Me.Check38.UseVisualStyleBackColor = True
        '
        'Check37
        '
        Me.Check37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check37.ForeColor = System.Drawing.Color.Purple
        Me.Check37.Location = New System.Drawing.Point(373, 134)
        Me.Check37.Name = "Check37"
        Me.Check37.Size = New System.Drawing.Size(178, 17)
        Me.Check37.TabIndex = 9
        Me.Check37.Text = "إظهار تاريخ ووقت الطباعة"
        Me.Check37.UseVisualStyleBackColor = True
        '
        'Check36
        '
        Me.Check36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check36.ForeColor = System.Drawing.Color.Purple
        Me.Check36.Location = New System.Drawing.Point(12, 97)
        Me.Check36.Name = "Check36"
        Me.Check36.Size = New System.Drawing.Size(170, 17)
        Me.Check36.TabIndex = 8
        Me.Check36.Text = "إظهار حقل المتبقي"
        Me.Check36.UseVisualStyleBackColor = True
        '
        'Check35
        '
        Me.Check35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check35.ForeColor = System.Drawing.Color.Purple
        Me.Check35.Location = New System.Drawing.Point(188, 97)
        Me.Check35.Name = "Check35"
        Me.Check35.Size = New System.Drawing.Size(179, 17)
        Me.Check35.TabIndex = 7
        Me.Check35.Text = "إظهار حقل المقبوضات"
        Me.Check35.UseVisualStyleBackColor = True
        '
        'Check34
        '
        Me.Check34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check34.ForeColor = System.Drawing.Color.Purple
        Me.Check34.Location = New System.Drawing.Point(373, 97)
        Me.Check34.Name = "Check34"
        Me.Check34.Size = New System.Drawing.Size(178, 17)
        Me.Check34.TabIndex = 6
        Me.Check34.Text = "إظهار المجموع النهائي"
        Me.Check34.UseVisualStyleBackColor = True
        '
        'Check32
        '
        Me.Check32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check32.ForeColor = System.Drawing.Color.Purple
        Me.Check32.Location = New System.Drawing.Point(188, 60)
        Me.Check32.Name = "Check32"
        Me.Check32.Size = New System.Drawing.Size(179, 17)
        Me.Check32.TabIndex = 4
        Me.Check32.Text = "إظهار حقل قيمة إضافية"
        Me.Check32.UseVisualStyleBackColor = True
        '
        'Check31
        '
        Me.Check31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check31.ForeColor = System.Drawing.Color.Purple
        Me.Check31.Location = New System.Drawing.Point(373, 60)
        Me.Check31.Name = "Check31"
        Me.Check31.Size = New System.Drawing.Size(178, 17)
        Me.Check31.TabIndex = 3
        Me.Check31.Text = "إظهار المجموع بعد الحسم"
        Me.Check31.UseVisualStyleBackColor = True
        '
        'Check29
        '
        Me.Check29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check29.ForeColor = System.Drawing.Color.Purple
        Me.Check29.Location = New System.Drawing.Point(188, 23)
        Me.Check29.Name = "Check29"
        Me.Check29.Size = New System.Drawing.Size(179, 17)
        Me.Check29.TabIndex = 1
        Me.Check29.Text = "إظهار المجموع بدون ضريبة"
        Me.Check29.UseVisualStyleBackColor = True
        '
        'Check28
        '
        Me.Check28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check28.ForeColor = System.Drawing.Color.Purple
        Me.Check28.Location = New System.Drawing.Point(373, 23)
        Me.Check28.Name = "Check28"
        Me.Check28.Size = New System.Drawing.Size(178, 17)
        Me.Check28.TabIndex = 0
        Me.Check28.Text = "إظهار مجموع جدول الأصناف"
        Me.Check28.UseVisualStyleBackColor = True
        '
        'Check33
        '
        Me.Check33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check33.ForeColor = System.Drawing.Color.Purple
        Me.Check33.Location = New System.Drawing.Point(12, 60)
        Me.Check33.Name = "Check33"
        Me.Check33.Size = New System.Drawing.Size(170, 17)
        Me.Check33.TabIndex = 5
        Me.Check33.Text = "إظهار قيمة الضريبة المضافة"
        Me.Check33.UseVisualStyleBackColor = True
        '
        'Check30
        '
        Me.Check30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check30.ForeColor = System.Drawing.Color.Purple
        Me.Check30.Location = New System.Drawing.Point(12, 23)
        Me.Check30.Name = "Check30"
        Me.Check30.Size = New System.Drawing.Size(170, 17)
        Me.Check30.TabIndex = 2
        Me.Check30.Text = "إظهار حقل الحسم الممنوح"
        Me.Check30.UseVisualStyleBackColor = True
        '
        'FFont5
        '
        Me.FFont5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFont5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FFont5.FormattingEnabled = True
        Me.FFont5.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.FFont5.Location = New System.Drawing.Point(11, 325)
        Me.FFont5.Name = "FFont5"
        Me.FFont5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFont5.Size = New System.Drawing.Size(78, 24)
        Me.FFont5.TabIndex = 23
        '
        'FFont4
        '
        Me.FFont4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFont4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FFont4.FormattingEnabled = True
        Me.FFont4.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.FFont4.Location = New System.Drawing.Point(11, 296)
        Me.FFont4.Name = "FFont4"
        Me.FFont4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFont4.Size = New System.Drawing.Size(78, 24)
        Me.FFont4.TabIndex = 21
        '
        'FFont3
        '
        Me.FFont3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFont3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FFont3.FormattingEnabled = True
        Me.FFont3.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.FFont3.Location = New System.Drawing.Point(11, 267)
        Me.FFont3.Name = "FFont3"
        Me.FFont3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFont3.Size = New System.Drawing.Size(78, 24)
        Me.FFont3.TabIndex = 19
        '
        'FFont2
        '
        Me.FFont2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFont2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FFont2.FormattingEnabled = True
        Me.FFont2.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.FFont2.Location = New System.Drawing.Point(11, 238)
        Me.FFont2.Name = "FFont2"
        Me.FFont2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFont2.Size = New System.Drawing.Size(78, 24)
        Me.FFont2.TabIndex = 17
        '
        'FFont1
        '
        Me.FFont1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFont1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FFont1.FormattingEnabled = True
        Me.FFont1.Items.AddRange(New Object() {"<<N08", "<<B08", "<<B10", "<<B12", "<<B14", "N08>>", "B08>>", "B10>>", "B12>>", "B14>>", "<N08>", "<B08>", "<B10>", "<B12>", "<B14>"})
        Me.FFont1.Location = New System.Drawing.Point(11, 209)
        Me.FFont1.Name = "FFont1"
        Me.FFont1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFont1.Size = New System.Drawing.Size(78, 24)
        Me.FFont1.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(6, 193)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 136
        Me.Label8.Text = "الخط والاتجاه : "
        '
        'Footer5
        '
        Me.Footer5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Footer5.Location = New System.Drawing.Point(97, 325)
        Me.Footer5.MaxLength = 255
        Me.Footer5.Name = "Footer5"
        Me.Footer5.Size = New System.Drawing.Size(460, 23)
        Me.Footer5.TabIndex = 22
        '
        'Footer4
        '
        Me.Footer4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Footer4.Location = New System.Drawing.Point(97, 296)
        Me.Footer4.MaxLength = 255
        Me.Footer4.Name = "Footer4"
        Me.Footer4.Size = New System.Drawing.Size(460, 23)
        Me.Footer4.TabIndex = 20
        '
        'Footer3
        '
        Me.Footer3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Footer3.Location = New System.Drawing.Point(97, 267)
        Me.Footer3.MaxLength = 255
        Me.Footer3.Name = "Footer3"
        Me.Footer3.Size = New System.Drawing.Size(460, 23)
        Me.Footer3.TabIndex = 18
        '
        'Footer2
        '
        Me.Footer2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Footer2.Location = New System.Drawing.Point(97, 238)
        Me.Footer2.MaxLength = 255
        Me.Footer2.Name = "Footer2"
        Me.Footer2.Size = New System.Drawing.Size(460, 23)
        Me.Footer2.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(97, 193)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(457, 13)
        Me.Label9.TabIndex = 130
        Me.Label9.Text = "أسفل الفاتورة : "
        '
        'Footer1
        '
        Me.Footer1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Footer1.Location = New System.Drawing.Point(97, 209)
        Me.Footer1.MaxLength = 255
        Me.Footer1.Name = "Footer1"
        Me.Footer1.Size = New System.Drawing.Size(460, 23)
        Me.Footer1.TabIndex = 14
        '
        'CmdBillPrint
        '
        Me.CmdBillPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdBillPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBillPrint.Image = CType(resources.GetObject("CmdBillPrint.Image"), System.Drawing.Image)
        Me.CmdBillPrint.Location = New System.Drawing.Point(705, 386)
        Me.CmdBillPrint.Name = "CmdBillPrint"
        Me.CmdBillPrint.Size = New System.Drawing.Size(80, 28)
        Me.CmdBillPrint.TabIndex = 2
        Me.CmdBillPrint.Text = "طباعة"
        Me.CmdBillPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBillPrint.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(795, 386)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(80, 28)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdView
        '
        Me.CmdView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CmdView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdView.Image = CType(resources.GetObject("CmdView.Image"), System.Drawing.Image)
        Me.CmdView.Location = New System.Drawing.Point(615, 386)
        Me.CmdView.Name = "CmdView"
        Me.CmdView.Size = New System.Drawing.Size(80, 28)
        Me.CmdView.TabIndex = 1
        Me.CmdView.Text = "معاينة"
        Me.CmdView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdView.UseVisualStyleBackColor = True
        '
        'FrmReceiptA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(885, 423)
        Me.Controls.Add(Me.CmdView)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdBillPrint)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Printer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReceiptA"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إعداد طباعة نقاط البيع ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
