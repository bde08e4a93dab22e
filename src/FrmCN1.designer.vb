Partial Class FrmCN1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCN1))
        Me.CmdExit = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.lblColumnsToPrint = New System.Windows.Forms.Label
        Me.Users_List = New System.Windows.Forms.ListBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Check36 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.Check4 = New System.Windows.Forms.CheckBox
        Me.Check23 = New System.Windows.Forms.CheckBox
        Me.Check12 = New System.Windows.Forms.CheckBox
        Me.Digits = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PurPrice = New System.Windows.Forms.ComboBox
        Me.SalePrice = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Stock = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SGroup = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Check24 = New System.Windows.Forms.CheckBox
        Me.Check10 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check0 = New System.Windows.Forms.CheckBox
        Me.Money = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Check21 = New System.Windows.Forms.CheckBox
        Me.Check22 = New System.Windows.Forms.CheckBox
        Me.Check18 = New System.Windows.Forms.CheckBox
        Me.Check19 = New System.Windows.Forms.CheckBox
        Me.Check15 = New System.Windows.Forms.CheckBox
        Me.Check16 = New System.Windows.Forms.CheckBox
        Me.Check6 = New System.Windows.Forms.CheckBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.Check8 = New System.Windows.Forms.CheckBox
        Me.Check26 = New System.Windows.Forms.CheckBox
        Me.Check17 = New System.Windows.Forms.CheckBox
        Me.Check20 = New System.Windows.Forms.CheckBox
        Me.Check7 = New System.Windows.Forms.CheckBox
        Me.Check25 = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Check31 = New System.Windows.Forms.CheckBox
        Me.Check30 = New System.Windows.Forms.CheckBox
        Me.Check14 = New System.Windows.Forms.CheckBox
        Me.Check13 = New System.Windows.Forms.CheckBox
        Me.Check9 = New System.Windows.Forms.CheckBox
        Me.Check11 = New System.Windows.Forms.CheckBox
        Me.Check34 = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Name12 = New System.Windows.Forms.Label
        Me.Code12 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Name10 = New System.Windows.Forms.Label
        Me.Code10 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Name9 = New System.Windows.Forms.Label
        Me.Code9 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Name8 = New System.Windows.Forms.Label
        Me.Code8 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Name7 = New System.Windows.Forms.Label
        Me.Code7 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Name6 = New System.Windows.Forms.Label
        Me.Code6 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Name5 = New System.Windows.Forms.Label
        Me.Code5 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Name4 = New System.Windows.Forms.Label
        Me.Code4 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Name11 = New System.Windows.Forms.Label
        Me.Code11 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Name13 = New System.Windows.Forms.Label
        Me.Code13 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Name2 = New System.Windows.Forms.Label
        Me.Code2 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Name3 = New System.Windows.Forms.Label
        Me.Name14 = New System.Windows.Forms.Label
        Me.Name1 = New System.Windows.Forms.Label
        Me.Code3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Code14 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Code1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.SDataBase = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmdEdit = New System.Windows.Forms.Button
        Me.Check32 = New System.Windows.Forms.CheckBox
        Me.Title3 = New System.Windows.Forms.TextBox
        Me.Title2 = New System.Windows.Forms.TextBox
        Me.Title1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Check29 = New System.Windows.Forms.CheckBox
        Me.Check28 = New System.Windows.Forms.CheckBox
        Me.Kind = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 486)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(709, 486)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.AutoSize = True
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(18, 9)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(134, 16)
        Me.lblColumnsToPrint.TabIndex = 16
        Me.lblColumnsToPrint.Text = "قائمة المستثمرين ..."
        '
        'Users_List
        '
        Me.Users_List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Users_List.ForeColor = System.Drawing.Color.Navy
        Me.Users_List.FormattingEnabled = True
        Me.Users_List.ItemHeight = 16
        Me.Users_List.Location = New System.Drawing.Point(15, 28)
        Me.Users_List.Name = "Users_List"
        Me.Users_List.Size = New System.Drawing.Size(215, 452)
        Me.Users_List.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(248, 12)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(565, 468)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.Check36)
        Me.TabPage1.Controls.Add(Me.Check2)
        Me.TabPage1.Controls.Add(Me.Check4)
        Me.TabPage1.Controls.Add(Me.Check23)
        Me.TabPage1.Controls.Add(Me.Check12)
        Me.TabPage1.Controls.Add(Me.Digits)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.PurPrice)
        Me.TabPage1.Controls.Add(Me.SalePrice)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Stock)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.SGroup)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Check24)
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
        Me.TabPage1.Size = New System.Drawing.Size(557, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "العامة"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Check36
        '
        Me.Check36.AutoSize = True
        Me.Check36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check36.ForeColor = System.Drawing.Color.Purple
        Me.Check36.Location = New System.Drawing.Point(288, 358)
        Me.Check36.Name = "Check36"
        Me.Check36.Size = New System.Drawing.Size(227, 18)
        Me.Check36.TabIndex = 16
        Me.Check36.Text = "إظهار الحركات الخاصة في الكشوف"
        Me.Check36.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(253, 334)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(262, 18)
        Me.Check2.TabIndex = 15
        Me.Check2.Text = "إنشاء نسخة احتياطية تلقائياً بشكل يومي"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'Check4
        '
        Me.Check4.AutoSize = True
        Me.Check4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check4.ForeColor = System.Drawing.Color.Purple
        Me.Check4.Location = New System.Drawing.Point(249, 310)
        Me.Check4.Name = "Check4"
        Me.Check4.Size = New System.Drawing.Size(266, 18)
        Me.Check4.TabIndex = 14
        Me.Check4.Text = "مطابقة الرقم الكيفي مع الرقم المتسلسل"
        Me.Check4.UseVisualStyleBackColor = True
        '
        'Check23
        '
        Me.Check23.AutoSize = True
        Me.Check23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check23.ForeColor = System.Drawing.Color.Purple
        Me.Check23.Location = New System.Drawing.Point(332, 262)
        Me.Check23.Name = "Check23"
        Me.Check23.Size = New System.Drawing.Size(183, 18)
        Me.Check23.TabIndex = 12
        Me.Check23.Text = "تحديد نوعية الباركود (ذكي)"
        Me.Check23.UseVisualStyleBackColor = True
        '
        'Check12
        '
        Me.Check12.AutoSize = True
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(307, 214)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(208, 18)
        Me.Check12.TabIndex = 10
        Me.Check12.Text = "ترحيل تلقائي للسندات والفواتير"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'Digits
        '
        Me.Digits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Digits.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Digits.FormattingEnabled = True
        Me.Digits.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Digits.Location = New System.Drawing.Point(308, 85)
        Me.Digits.Name = "Digits"
        Me.Digits.Size = New System.Drawing.Size(120, 24)
        Me.Digits.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(430, 89)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 14)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "الفاصلة العشرية : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(145, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 14)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "س.الشراء المعتمد : "
        '
        'PurPrice
        '
        Me.PurPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PurPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PurPrice.FormattingEnabled = True
        Me.PurPrice.Items.AddRange(New Object() {"آخر سعر", "آخر سعر شراء", "آخر سعر تكلفة", "أعلى سعر تكلفة", "وسطي التكلفة", "أدنى سعر تكلفة", "سعر تكلفة ثابت"})
        Me.PurPrice.Location = New System.Drawing.Point(22, 85)
        Me.PurPrice.Name = "PurPrice"
        Me.PurPrice.Size = New System.Drawing.Size(120, 24)
        Me.PurPrice.TabIndex = 5
        '
        'SalePrice
        '
        Me.SalePrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SalePrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SalePrice.FormattingEnabled = True
        Me.SalePrice.Items.AddRange(New Object() {"جملة", "نصف جملة", "موزع", "تصدير", "مفرق", "المستهلك", "آخر سعر", "آخر سعر مبيع", "أعلى سعر مبيع", "أدنى سعر مبيع", "وسطي سعر المبيع"})
        Me.SalePrice.Location = New System.Drawing.Point(22, 55)
        Me.SalePrice.Name = "SalePrice"
        Me.SalePrice.Size = New System.Drawing.Size(120, 24)
        Me.SalePrice.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(145, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 14)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "س.البيــــع المعتمد : "
        '
        'Stock
        '
        Me.Stock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Stock.FormattingEnabled = True
        Me.Stock.Location = New System.Drawing.Point(308, 55)
        Me.Stock.Name = "Stock"
        Me.Stock.Size = New System.Drawing.Size(120, 24)
        Me.Stock.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(430, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "المســــــــــــتودع : "
        '
        'SGroup
        '
        Me.SGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Location = New System.Drawing.Point(308, 25)
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Size = New System.Drawing.Size(120, 24)
        Me.SGroup.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(430, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 14)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "المجمـــــــــــــوعة : "
        '
        'Check24
        '
        Me.Check24.AutoSize = True
        Me.Check24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check24.ForeColor = System.Drawing.Color.Purple
        Me.Check24.Location = New System.Drawing.Point(239, 286)
        Me.Check24.Name = "Check24"
        Me.Check24.Size = New System.Drawing.Size(276, 18)
        Me.Check24.TabIndex = 13
        Me.Check24.Text = "عند إضافة فاتورة أو سند تضمين نفس القيم"
        Me.Check24.UseVisualStyleBackColor = True
        '
        'Check10
        '
        Me.Check10.AutoSize = True
        Me.Check10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check10.ForeColor = System.Drawing.Color.Purple
        Me.Check10.Location = New System.Drawing.Point(261, 238)
        Me.Check10.Name = "Check10"
        Me.Check10.Size = New System.Drawing.Size(254, 18)
        Me.Check10.TabIndex = 11
        Me.Check10.Text = "تمكين طريقة عرض النماذج بشكل متعدد"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.Color.Purple
        Me.Check3.Location = New System.Drawing.Point(245, 190)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(270, 18)
        Me.Check3.TabIndex = 8
        Me.Check3.Text = "تمكين التحذير عند الضغط على مفتاح إغلاق"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(250, 166)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(265, 18)
        Me.Check1.TabIndex = 7
        Me.Check1.Text = "تمكين التحذير عند الضغط على مفتاح حذف"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check0
        '
        Me.Check0.AutoSize = True
        Me.Check0.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check0.ForeColor = System.Drawing.Color.Purple
        Me.Check0.Location = New System.Drawing.Point(251, 142)
        Me.Check0.Name = "Check0"
        Me.Check0.Size = New System.Drawing.Size(264, 18)
        Me.Check0.TabIndex = 6
        Me.Check0.Text = "تمكين التحذير عند الضغط على مفتاح جديد"
        Me.Check0.UseVisualStyleBackColor = True
        '
        'Money
        '
        Me.Money.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Money.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Money.FormattingEnabled = True
        Me.Money.Location = New System.Drawing.Point(22, 25)
        Me.Money.Name = "Money"
        Me.Money.Size = New System.Drawing.Size(120, 24)
        Me.Money.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(145, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(124, 14)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "العمـــلة المعتمــدة : "
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.Check21)
        Me.TabPage2.Controls.Add(Me.Check22)
        Me.TabPage2.Controls.Add(Me.Check18)
        Me.TabPage2.Controls.Add(Me.Check19)
        Me.TabPage2.Controls.Add(Me.Check15)
        Me.TabPage2.Controls.Add(Me.Check16)
        Me.TabPage2.Controls.Add(Me.Check6)
        Me.TabPage2.Controls.Add(Me.Check5)
        Me.TabPage2.Controls.Add(Me.Check8)
        Me.TabPage2.Controls.Add(Me.Check26)
        Me.TabPage2.Controls.Add(Me.Check17)
        Me.TabPage2.Controls.Add(Me.Check20)
        Me.TabPage2.Controls.Add(Me.Check7)
        Me.TabPage2.Controls.Add(Me.Check25)
        Me.TabPage2.ForeColor = System.Drawing.Color.Purple
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(557, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "الفواتير"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Check21
        '
        Me.Check21.AutoSize = True
        Me.Check21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check21.ForeColor = System.Drawing.Color.Purple
        Me.Check21.Location = New System.Drawing.Point(225, 365)
        Me.Check21.Name = "Check21"
        Me.Check21.Size = New System.Drawing.Size(290, 18)
        Me.Check21.TabIndex = 13
        Me.Check21.Text = "تشكيل الأوراق المالية بشكل سند قيد إجمالي"
        Me.Check21.UseVisualStyleBackColor = True
        '
        'Check22
        '
        Me.Check22.AutoSize = True
        Me.Check22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check22.ForeColor = System.Drawing.Color.Purple
        Me.Check22.Location = New System.Drawing.Point(293, 341)
        Me.Check22.Name = "Check22"
        Me.Check22.Size = New System.Drawing.Size(222, 18)
        Me.Check22.TabIndex = 12
        Me.Check22.Text = "طريقة التقسيط بإنشاء أوراق مالية"
        Me.Check22.UseVisualStyleBackColor = True
        '
        'Check18
        '
        Me.Check18.AutoSize = True
        Me.Check18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check18.ForeColor = System.Drawing.Color.Purple
        Me.Check18.Location = New System.Drawing.Point(226, 317)
        Me.Check18.Name = "Check18"
        Me.Check18.Size = New System.Drawing.Size(289, 18)
        Me.Check18.TabIndex = 11
        Me.Check18.Text = "التحذير في حال نقص كمية المادة في الفواتير"
        Me.Check18.UseVisualStyleBackColor = True
        '
        'Check19
        '
        Me.Check19.AutoSize = True
        Me.Check19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check19.ForeColor = System.Drawing.Color.Purple
        Me.Check19.Location = New System.Drawing.Point(318, 293)
        Me.Check19.Name = "Check19"
        Me.Check19.Size = New System.Drawing.Size(197, 18)
        Me.Check19.TabIndex = 10
        Me.Check19.Text = "تمكين ميزة الهدايا في الفواتير"
        Me.Check19.UseVisualStyleBackColor = True
        '
        'Check15
        '
        Me.Check15.AutoSize = True
        Me.Check15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check15.ForeColor = System.Drawing.Color.Purple
        Me.Check15.Location = New System.Drawing.Point(284, 269)
        Me.Check15.Name = "Check15"
        Me.Check15.Size = New System.Drawing.Size(231, 18)
        Me.Check15.TabIndex = 9
        Me.Check15.Text = "تمكين التذكير بالفاتورة غير المسددة"
        Me.Check15.UseVisualStyleBackColor = True
        '
        'Check16
        '
        Me.Check16.AutoSize = True
        Me.Check16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check16.ForeColor = System.Drawing.Color.Purple
        Me.Check16.Location = New System.Drawing.Point(295, 245)
        Me.Check16.Name = "Check16"
        Me.Check16.Size = New System.Drawing.Size(220, 18)
        Me.Check16.TabIndex = 8
        Me.Check16.Text = "إظهار حقل الملاحظات في الفواتير"
        Me.Check16.UseVisualStyleBackColor = True
        '
        'Check6
        '
        Me.Check6.AutoSize = True
        Me.Check6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check6.ForeColor = System.Drawing.Color.Purple
        Me.Check6.Location = New System.Drawing.Point(272, 221)
        Me.Check6.Name = "Check6"
        Me.Check6.Size = New System.Drawing.Size(243, 18)
        Me.Check6.TabIndex = 7
        Me.Check6.Text = "إظهار حقل تاريخ الصلاحية في الفواتير"
        Me.Check6.UseVisualStyleBackColor = True
        '
        'Check5
        '
        Me.Check5.AutoSize = True
        Me.Check5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check5.ForeColor = System.Drawing.Color.Purple
        Me.Check5.Location = New System.Drawing.Point(290, 197)
        Me.Check5.Name = "Check5"
        Me.Check5.Size = New System.Drawing.Size(225, 18)
        Me.Check5.TabIndex = 6
        Me.Check5.Text = "إظهار حقل تاريخ الإنتاج في الفواتير"
        Me.Check5.UseVisualStyleBackColor = True
        '
        'Check8
        '
        Me.Check8.AutoSize = True
        Me.Check8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check8.ForeColor = System.Drawing.Color.Purple
        Me.Check8.Location = New System.Drawing.Point(310, 101)
        Me.Check8.Name = "Check8"
        Me.Check8.Size = New System.Drawing.Size(205, 18)
        Me.Check8.TabIndex = 2
        Me.Check8.Text = "إظهار حقل الباركود في الفواتير"
        Me.Check8.UseVisualStyleBackColor = True
        '
        'Check26
        '
        Me.Check26.AutoSize = True
        Me.Check26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check26.ForeColor = System.Drawing.Color.Purple
        Me.Check26.Location = New System.Drawing.Point(325, 53)
        Me.Check26.Name = "Check26"
        Me.Check26.Size = New System.Drawing.Size(190, 18)
        Me.Check26.TabIndex = 0
        Me.Check26.Text = "إظهار حقل اللون في الفواتير"
        Me.Check26.UseVisualStyleBackColor = True
        '
        'Check17
        '
        Me.Check17.AutoSize = True
        Me.Check17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check17.ForeColor = System.Drawing.Color.Purple
        Me.Check17.Location = New System.Drawing.Point(229, 173)
        Me.Check17.Name = "Check17"
        Me.Check17.Size = New System.Drawing.Size(286, 18)
        Me.Check17.TabIndex = 5
        Me.Check17.Text = "إظهار حقل ضريبة القيمة المضافة في الفواتير"
        Me.Check17.UseVisualStyleBackColor = True
        '
        'Check20
        '
        Me.Check20.AutoSize = True
        Me.Check20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check20.ForeColor = System.Drawing.Color.Purple
        Me.Check20.Location = New System.Drawing.Point(314, 149)
        Me.Check20.Name = "Check20"
        Me.Check20.Size = New System.Drawing.Size(201, 18)
        Me.Check20.TabIndex = 4
        Me.Check20.Text = "إظهار حقل الحسم في الفواتير"
        Me.Check20.UseVisualStyleBackColor = True
        '
        'Check7
        '
        Me.Check7.AutoSize = True
        Me.Check7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check7.ForeColor = System.Drawing.Color.Purple
        Me.Check7.Location = New System.Drawing.Point(255, 125)
        Me.Check7.Name = "Check7"
        Me.Check7.Size = New System.Drawing.Size(260, 18)
        Me.Check7.TabIndex = 3
        Me.Check7.Text = "إظهار حقل الـ Serial Number في الفواتير"
        Me.Check7.UseVisualStyleBackColor = True
        '
        'Check25
        '
        Me.Check25.AutoSize = True
        Me.Check25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check25.ForeColor = System.Drawing.Color.Purple
        Me.Check25.Location = New System.Drawing.Point(313, 77)
        Me.Check25.Name = "Check25"
        Me.Check25.Size = New System.Drawing.Size(202, 18)
        Me.Check25.TabIndex = 1
        Me.Check25.Text = "إظهار حقل القياس في الفواتير"
        Me.Check25.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.Check31)
        Me.TabPage3.Controls.Add(Me.Check30)
        Me.TabPage3.Controls.Add(Me.Check14)
        Me.TabPage3.Controls.Add(Me.Check13)
        Me.TabPage3.Controls.Add(Me.Check9)
        Me.TabPage3.Controls.Add(Me.Check11)
        Me.TabPage3.Controls.Add(Me.Check34)
        Me.TabPage3.ForeColor = System.Drawing.Color.Purple
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabPage3.Size = New System.Drawing.Size(557, 442)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "المواد والسندات"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Check31
        '
        Me.Check31.AutoSize = True
        Me.Check31.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check31.ForeColor = System.Drawing.Color.Purple
        Me.Check31.Location = New System.Drawing.Point(258, 227)
        Me.Check31.Name = "Check31"
        Me.Check31.Size = New System.Drawing.Size(257, 18)
        Me.Check31.TabIndex = 6
        Me.Check31.Text = "إظهار حقل التاريخ الإضافي في السندات"
        Me.Check31.UseVisualStyleBackColor = True
        '
        'Check30
        '
        Me.Check30.AutoSize = True
        Me.Check30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check30.ForeColor = System.Drawing.Color.Purple
        Me.Check30.Location = New System.Drawing.Point(252, 203)
        Me.Check30.Name = "Check30"
        Me.Check30.Size = New System.Drawing.Size(263, 18)
        Me.Check30.TabIndex = 5
        Me.Check30.Text = "إظهار حقل إسم ورمز الزبون في السندات"
        Me.Check30.UseVisualStyleBackColor = True
        '
        'Check14
        '
        Me.Check14.AutoSize = True
        Me.Check14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check14.ForeColor = System.Drawing.Color.Purple
        Me.Check14.Location = New System.Drawing.Point(273, 179)
        Me.Check14.Name = "Check14"
        Me.Check14.Size = New System.Drawing.Size(242, 18)
        Me.Check14.TabIndex = 4
        Me.Check14.Text = "إظهار حقل رقم المستند في السندات"
        Me.Check14.UseVisualStyleBackColor = True
        '
        'Check13
        '
        Me.Check13.AutoSize = True
        Me.Check13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check13.ForeColor = System.Drawing.Color.Purple
        Me.Check13.Location = New System.Drawing.Point(248, 155)
        Me.Check13.Name = "Check13"
        Me.Check13.Size = New System.Drawing.Size(267, 18)
        Me.Check13.TabIndex = 3
        Me.Check13.Text = "تمكين ميزة تعدد العملات في السند الواحد"
        Me.Check13.UseVisualStyleBackColor = True
        '
        'Check9
        '
        Me.Check9.AutoSize = True
        Me.Check9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check9.ForeColor = System.Drawing.Color.Purple
        Me.Check9.Location = New System.Drawing.Point(227, 53)
        Me.Check9.Name = "Check9"
        Me.Check9.Size = New System.Drawing.Size(288, 18)
        Me.Check9.TabIndex = 0
        Me.Check9.Text = "إظهار الوحدتين في قائمة المواد وحركة المادة"
        Me.Check9.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.AutoSize = True
        Me.Check11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check11.ForeColor = System.Drawing.Color.Purple
        Me.Check11.Location = New System.Drawing.Point(196, 77)
        Me.Check11.Name = "Check11"
        Me.Check11.Size = New System.Drawing.Size(319, 18)
        Me.Check11.TabIndex = 1
        Me.Check11.Text = "ربط المواد مع المجموعات عن طريق إسم المجموعة"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'Check34
        '
        Me.Check34.AutoSize = True
        Me.Check34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check34.ForeColor = System.Drawing.Color.Purple
        Me.Check34.Location = New System.Drawing.Point(219, 101)
        Me.Check34.Name = "Check34"
        Me.Check34.Size = New System.Drawing.Size(296, 18)
        Me.Check34.TabIndex = 2
        Me.Check34.Text = "إظهار الفواتير الخاصة في الحركة اليومية للمواد"
        Me.Check34.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Transparent
        Me.TabPage4.Controls.Add(Me.Name12)
        Me.TabPage4.Controls.Add(Me.Code12)
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Name10)
        Me.TabPage4.Controls.Add(Me.Code10)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.Name9)
        Me.TabPage4.Controls.Add(Me.Code9)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.Name8)
        Me.TabPage4.Controls.Add(Me.Code8)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.Name7)
        Me.TabPage4.Controls.Add(Me.Code7)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.Name6)
        Me.TabPage4.Controls.Add(Me.Code6)
        Me.TabPage4.Controls.Add(Me.Label19)
        Me.TabPage4.Controls.Add(Me.Name5)
        Me.TabPage4.Controls.Add(Me.Code5)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.Name4)
        Me.TabPage4.Controls.Add(Me.Code4)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.Name11)
        Me.TabPage4.Controls.Add(Me.Code11)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Name13)
        Me.TabPage4.Controls.Add(Me.Code13)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Name2)
        Me.TabPage4.Controls.Add(Me.Code2)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Name3)
        Me.TabPage4.Controls.Add(Me.Name14)
        Me.TabPage4.Controls.Add(Me.Name1)
        Me.TabPage4.Controls.Add(Me.Code3)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Code14)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Code1)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.ForeColor = System.Drawing.Color.Purple
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(557, 442)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "ثوابت الحسابات"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Name12
        '
        Me.Name12.BackColor = System.Drawing.SystemColors.Window
        Me.Name12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name12.Location = New System.Drawing.Point(12, 398)
        Me.Name12.Name = "Name12"
        Me.Name12.Size = New System.Drawing.Size(272, 22)
        Me.Name12.TabIndex = 82
        Me.Name12.Text = "إسم الحساب"
        Me.Name12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code12
        '
        Me.Code12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code12.Location = New System.Drawing.Point(296, 398)
        Me.Code12.MaxLength = 9
        Me.Code12.Name = "Code12"
        Me.Code12.Size = New System.Drawing.Size(105, 23)
        Me.Code12.TabIndex = 13
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(404, 402)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(138, 14)
        Me.Label29.TabIndex = 81
        Me.Label29.Text = "حـ / ضريبة المبيعــات : "
        '
        'Name10
        '
        Me.Name10.BackColor = System.Drawing.SystemColors.Window
        Me.Name10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name10.Location = New System.Drawing.Point(12, 369)
        Me.Name10.Name = "Name10"
        Me.Name10.Size = New System.Drawing.Size(272, 22)
        Me.Name10.TabIndex = 79
        Me.Name10.Text = "إسم الحساب"
        Me.Name10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code10
        '
        Me.Code10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code10.Location = New System.Drawing.Point(296, 369)
        Me.Code10.MaxLength = 9
        Me.Code10.Name = "Code10"
        Me.Code10.Size = New System.Drawing.Size(105, 23)
        Me.Code10.TabIndex = 12
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(404, 373)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(139, 14)
        Me.Label27.TabIndex = 78
        Me.Label27.Text = "حـ / إخـــــراج المـــواد : "
        '
        'Name9
        '
        Me.Name9.BackColor = System.Drawing.SystemColors.Window
        Me.Name9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name9.Location = New System.Drawing.Point(12, 340)
        Me.Name9.Name = "Name9"
        Me.Name9.Size = New System.Drawing.Size(272, 22)
        Me.Name9.TabIndex = 76
        Me.Name9.Text = "إسم الحساب"
        Me.Name9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code9
        '
        Me.Code9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code9.Location = New System.Drawing.Point(296, 340)
        Me.Code9.MaxLength = 9
        Me.Code9.Name = "Code9"
        Me.Code9.Size = New System.Drawing.Size(105, 23)
        Me.Code9.TabIndex = 11
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(404, 344)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(138, 14)
        Me.Label25.TabIndex = 75
        Me.Label25.Text = "حـ / إدخــــال المـــواد : "
        '
        'Name8
        '
        Me.Name8.BackColor = System.Drawing.SystemColors.Window
        Me.Name8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name8.Location = New System.Drawing.Point(12, 311)
        Me.Name8.Name = "Name8"
        Me.Name8.Size = New System.Drawing.Size(272, 22)
        Me.Name8.TabIndex = 73
        Me.Name8.Text = "إسم الحساب"
        Me.Name8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code8
        '
        Me.Code8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code8.Location = New System.Drawing.Point(296, 311)
        Me.Code8.MaxLength = 9
        Me.Code8.Name = "Code8"
        Me.Code8.Size = New System.Drawing.Size(105, 23)
        Me.Code8.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(404, 315)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(139, 14)
        Me.Label23.TabIndex = 72
        Me.Label23.Text = "حـ / مر. المبيعــــــــات : "
        '
        'Name7
        '
        Me.Name7.BackColor = System.Drawing.SystemColors.Window
        Me.Name7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name7.Location = New System.Drawing.Point(12, 282)
        Me.Name7.Name = "Name7"
        Me.Name7.Size = New System.Drawing.Size(272, 22)
        Me.Name7.TabIndex = 70
        Me.Name7.Text = "إسم الحساب"
        Me.Name7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code7
        '
        Me.Code7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code7.Location = New System.Drawing.Point(296, 282)
        Me.Code7.MaxLength = 9
        Me.Code7.Name = "Code7"
        Me.Code7.Size = New System.Drawing.Size(105, 23)
        Me.Code7.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(404, 286)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(139, 14)
        Me.Label21.TabIndex = 69
        Me.Label21.Text = "حـ / المبيعـــــــــــــــات : "
        '
        'Name6
        '
        Me.Name6.BackColor = System.Drawing.SystemColors.Window
        Me.Name6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name6.Location = New System.Drawing.Point(12, 253)
        Me.Name6.Name = "Name6"
        Me.Name6.Size = New System.Drawing.Size(272, 22)
        Me.Name6.TabIndex = 67
        Me.Name6.Text = "إسم الحساب"
        Me.Name6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code6
        '
        Me.Code6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code6.Location = New System.Drawing.Point(296, 253)
        Me.Code6.MaxLength = 9
        Me.Code6.Name = "Code6"
        Me.Code6.Size = New System.Drawing.Size(105, 23)
        Me.Code6.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(404, 257)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 14)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = "حـ / مر.المشـــــتريات : "
        '
        'Name5
        '
        Me.Name5.BackColor = System.Drawing.SystemColors.Window
        Me.Name5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name5.Location = New System.Drawing.Point(12, 224)
        Me.Name5.Name = "Name5"
        Me.Name5.Size = New System.Drawing.Size(272, 22)
        Me.Name5.TabIndex = 64
        Me.Name5.Text = "إسم الحساب"
        Me.Name5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code5
        '
        Me.Code5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code5.Location = New System.Drawing.Point(296, 224)
        Me.Code5.MaxLength = 9
        Me.Code5.Name = "Code5"
        Me.Code5.Size = New System.Drawing.Size(105, 23)
        Me.Code5.TabIndex = 7
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(404, 228)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(139, 14)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "حـ / المشـــــــــــتريات : "
        '
        'Name4
        '
        Me.Name4.BackColor = System.Drawing.SystemColors.Window
        Me.Name4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name4.Location = New System.Drawing.Point(12, 137)
        Me.Name4.Name = "Name4"
        Me.Name4.Size = New System.Drawing.Size(272, 22)
        Me.Name4.TabIndex = 61
        Me.Name4.Text = "إسم الحساب"
        Me.Name4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code4
        '
        Me.Code4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code4.Location = New System.Drawing.Point(296, 137)
        Me.Code4.MaxLength = 9
        Me.Code4.Name = "Code4"
        Me.Code4.Size = New System.Drawing.Size(105, 23)
        Me.Code4.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(404, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(138, 14)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "حـ / حســــم الممنوح : "
        '
        'Name11
        '
        Me.Name11.BackColor = System.Drawing.SystemColors.Window
        Me.Name11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name11.Location = New System.Drawing.Point(12, 108)
        Me.Name11.Name = "Name11"
        Me.Name11.Size = New System.Drawing.Size(272, 22)
        Me.Name11.TabIndex = 58
        Me.Name11.Text = "إسم الحساب"
        Me.Name11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code11
        '
        Me.Code11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code11.Location = New System.Drawing.Point(296, 108)
        Me.Code11.MaxLength = 9
        Me.Code11.Name = "Code11"
        Me.Code11.Size = New System.Drawing.Size(105, 23)
        Me.Code11.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(404, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 14)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "حـ / الأوراق المــاليــة : "
        '
        'Name13
        '
        Me.Name13.BackColor = System.Drawing.SystemColors.Window
        Me.Name13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name13.Location = New System.Drawing.Point(12, 79)
        Me.Name13.Name = "Name13"
        Me.Name13.Size = New System.Drawing.Size(272, 22)
        Me.Name13.TabIndex = 55
        Me.Name13.Text = "إسم الحساب"
        Me.Name13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code13
        '
        Me.Code13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code13.Location = New System.Drawing.Point(296, 79)
        Me.Code13.MaxLength = 9
        Me.Code13.Name = "Code13"
        Me.Code13.Size = New System.Drawing.Size(105, 23)
        Me.Code13.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(404, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 14)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "حـ / رأس المـــــــــــال : "
        '
        'Name2
        '
        Me.Name2.BackColor = System.Drawing.SystemColors.Window
        Me.Name2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name2.Location = New System.Drawing.Point(12, 195)
        Me.Name2.Name = "Name2"
        Me.Name2.Size = New System.Drawing.Size(272, 22)
        Me.Name2.TabIndex = 52
        Me.Name2.Text = "إسم الحساب"
        Me.Name2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code2
        '
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(296, 195)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(105, 23)
        Me.Code2.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(404, 199)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(140, 14)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "حـ / بضاعة أول المدة : "
        '
        'Name3
        '
        Me.Name3.BackColor = System.Drawing.SystemColors.Window
        Me.Name3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name3.Location = New System.Drawing.Point(12, 50)
        Me.Name3.Name = "Name3"
        Me.Name3.Size = New System.Drawing.Size(272, 22)
        Me.Name3.TabIndex = 50
        Me.Name3.Text = "إسم الحساب"
        Me.Name3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Name14
        '
        Me.Name14.BackColor = System.Drawing.SystemColors.Window
        Me.Name14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name14.Location = New System.Drawing.Point(12, 166)
        Me.Name14.Name = "Name14"
        Me.Name14.Size = New System.Drawing.Size(272, 22)
        Me.Name14.TabIndex = 49
        Me.Name14.Text = "إسم الحساب"
        Me.Name14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Name1
        '
        Me.Name1.BackColor = System.Drawing.SystemColors.Window
        Me.Name1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name1.Location = New System.Drawing.Point(12, 21)
        Me.Name1.Name = "Name1"
        Me.Name1.Size = New System.Drawing.Size(272, 22)
        Me.Name1.TabIndex = 48
        Me.Name1.Text = "إسم الحساب"
        Me.Name1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code3
        '
        Me.Code3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code3.Location = New System.Drawing.Point(296, 50)
        Me.Code3.MaxLength = 9
        Me.Code3.Name = "Code3"
        Me.Code3.Size = New System.Drawing.Size(105, 23)
        Me.Code3.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(404, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 14)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "حـ / الأرباح والخسـائر : "
        '
        'Code14
        '
        Me.Code14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code14.Location = New System.Drawing.Point(296, 166)
        Me.Code14.MaxLength = 9
        Me.Code14.Name = "Code14"
        Me.Code14.Size = New System.Drawing.Size(105, 23)
        Me.Code14.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(404, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 14)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "حـ / حسـم المكتسب : "
        '
        'Code1
        '
        Me.Code1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code1.Location = New System.Drawing.Point(296, 21)
        Me.Code1.MaxLength = 9
        Me.Code1.Name = "Code1"
        Me.Code1.Size = New System.Drawing.Size(105, 23)
        Me.Code1.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(404, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(139, 14)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "حـ / الصنــــــــــــــدوق : "
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SDataBase)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.CmdEdit)
        Me.TabPage5.Controls.Add(Me.Check32)
        Me.TabPage5.Controls.Add(Me.Title3)
        Me.TabPage5.Controls.Add(Me.Title2)
        Me.TabPage5.Controls.Add(Me.Title1)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.Check29)
        Me.TabPage5.Controls.Add(Me.Check28)
        Me.TabPage5.Controls.Add(Me.Kind)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(557, 442)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "الطباعة"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SDataBase
        '
        Me.SDataBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SDataBase.Location = New System.Drawing.Point(25, 367)
        Me.SDataBase.MaxLength = 255
        Me.SDataBase.Name = "SDataBase"
        Me.SDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SDataBase.Size = New System.Drawing.Size(511, 23)
        Me.SDataBase.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(368, 345)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 16)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "ملف قاعدة البيانات السابقة"
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(25, 396)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit.TabIndex = 8
        Me.CmdEdit.Text = "استعراض"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'Check32
        '
        Me.Check32.AutoSize = True
        Me.Check32.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check32.ForeColor = System.Drawing.Color.Purple
        Me.Check32.Location = New System.Drawing.Point(165, 101)
        Me.Check32.Name = "Check32"
        Me.Check32.Size = New System.Drawing.Size(350, 18)
        Me.Check32.TabIndex = 2
        Me.Check32.Text = "طباعة فورية إلى طابعة الفواتير عند الحفظ في نقاط البيع"
        Me.Check32.UseVisualStyleBackColor = True
        '
        'Title3
        '
        Me.Title3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title3.Location = New System.Drawing.Point(25, 254)
        Me.Title3.MaxLength = 255
        Me.Title3.Name = "Title3"
        Me.Title3.Size = New System.Drawing.Size(511, 23)
        Me.Title3.TabIndex = 5
        '
        'Title2
        '
        Me.Title2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title2.Location = New System.Drawing.Point(25, 225)
        Me.Title2.MaxLength = 255
        Me.Title2.Name = "Title2"
        Me.Title2.Size = New System.Drawing.Size(511, 23)
        Me.Title2.TabIndex = 4
        '
        'Title1
        '
        Me.Title1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title1.Location = New System.Drawing.Point(25, 196)
        Me.Title1.MaxLength = 255
        Me.Title1.Name = "Title1"
        Me.Title1.Size = New System.Drawing.Size(511, 23)
        Me.Title1.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(435, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "ترويسة الطباعة"
        '
        'Check29
        '
        Me.Check29.AutoSize = True
        Me.Check29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check29.ForeColor = System.Drawing.Color.Purple
        Me.Check29.Location = New System.Drawing.Point(244, 77)
        Me.Check29.Name = "Check29"
        Me.Check29.Size = New System.Drawing.Size(271, 18)
        Me.Check29.TabIndex = 1
        Me.Check29.Text = "تمكين الطباعة مباشرة دون الحاجة للمعاينة"
        Me.Check29.UseVisualStyleBackColor = True
        '
        'Check28
        '
        Me.Check28.AutoSize = True
        Me.Check28.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check28.ForeColor = System.Drawing.Color.Purple
        Me.Check28.Location = New System.Drawing.Point(291, 53)
        Me.Check28.Name = "Check28"
        Me.Check28.Size = New System.Drawing.Size(224, 18)
        Me.Check28.TabIndex = 0
        Me.Check28.Text = "تمكين طباعة الترويسة في التقارير"
        Me.Check28.UseVisualStyleBackColor = True
        '
        'Kind
        '
        Me.Kind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Kind.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Kind.FormattingEnabled = True
        Me.Kind.Location = New System.Drawing.Point(25, 290)
        Me.Kind.Name = "Kind"
        Me.Kind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Kind.Size = New System.Drawing.Size(424, 24)
        Me.Kind.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(452, 294)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 14)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "نوع الطابعة : "
        '
        'FrmCN1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(825, 524)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Users_List)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCN1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "الثوابت العامة ..."
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
