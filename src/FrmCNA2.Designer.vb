Partial Class FrmCNA2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCNA2))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DaysEdit = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Check12 = New System.Windows.Forms.CheckBox
        Me.Check11 = New System.Windows.Forms.CheckBox
        Me.NewPass = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.OldPass = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.List1 = New System.Windows.Forms.ListBox
        Me.Check10 = New System.Windows.Forms.CheckBox
        Me.Check9 = New System.Windows.Forms.CheckBox
        Me.Check8 = New System.Windows.Forms.CheckBox
        Me.Check7 = New System.Windows.Forms.CheckBox
        Me.Check6 = New System.Windows.Forms.CheckBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.Check4 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check0 = New System.Windows.Forms.CheckBox
        Me.UserName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmdExit = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.CmdNew = New System.Windows.Forms.Button
        Me.lblColumnsToPrint = New System.Windows.Forms.Label
        Me.Users_List = New System.Windows.Forms.ListBox
        Me.CmdDel = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DaysEdit)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Check12)
        Me.GroupBox1.Controls.Add(Me.Check11)
        Me.GroupBox1.Controls.Add(Me.NewPass)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.OldPass)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.List1)
        Me.GroupBox1.Controls.Add(Me.Check10)
        Me.GroupBox1.Controls.Add(Me.Check9)
        Me.GroupBox1.Controls.Add(Me.Check8)
        Me.GroupBox1.Controls.Add(Me.Check7)
        Me.GroupBox1.Controls.Add(Me.Check6)
        Me.GroupBox1.Controls.Add(Me.Check5)
        Me.GroupBox1.Controls.Add(Me.Check4)
        Me.GroupBox1.Controls.Add(Me.Check3)
        Me.GroupBox1.Controls.Add(Me.Check2)
        Me.GroupBox1.Controls.Add(Me.Check1)
        Me.GroupBox1.Controls.Add(Me.Check0)
        Me.GroupBox1.Controls.Add(Me.UserName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(250, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 346)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'DaysEdit
        '
        Me.DaysEdit.AccessibleDescription = "N"
        Me.DaysEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DaysEdit.Location = New System.Drawing.Point(135, 253)
        Me.DaysEdit.MaxLength = 9
        Me.DaysEdit.Name = "DaysEdit"
        Me.DaysEdit.Size = New System.Drawing.Size(109, 23)
        Me.DaysEdit.TabIndex = 15
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(135, 236)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(105, 13)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "عدد أيام التعديل : "
        '
        'Check12
        '
        Me.Check12.AutoSize = True
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(22, 236)
        Me.Check12.Name = "Check12"
        Me.Check12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check12.Size = New System.Drawing.Size(80, 17)
        Me.Check12.TabIndex = 14
        Me.Check12.Text = "باقي الفروع"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.AutoSize = True
        Me.Check11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check11.ForeColor = System.Drawing.Color.Purple
        Me.Check11.Location = New System.Drawing.Point(22, 210)
        Me.Check11.Name = "Check11"
        Me.Check11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check11.Size = New System.Drawing.Size(82, 17)
        Me.Check11.TabIndex = 13
        Me.Check11.Text = "غير المتوفرة"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'NewPass
        '
        Me.NewPass.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewPass.Location = New System.Drawing.Point(18, 311)
        Me.NewPass.MaxLength = 50
        Me.NewPass.Name = "NewPass"
        Me.NewPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.NewPass.Size = New System.Drawing.Size(226, 23)
        Me.NewPass.TabIndex = 17
        Me.NewPass.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(247, 315)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "كلمة المرور الجديدة : "
        '
        'OldPass
        '
        Me.OldPass.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OldPass.Location = New System.Drawing.Point(18, 282)
        Me.OldPass.MaxLength = 50
        Me.OldPass.Name = "OldPass"
        Me.OldPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.OldPass.Size = New System.Drawing.Size(226, 23)
        Me.OldPass.TabIndex = 16
        Me.OldPass.UseSystemPasswordChar = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(247, 286)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "كلمة المرور الحالية : "
        '
        'List1
        '
        Me.List1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.ForeColor = System.Drawing.Color.Navy
        Me.List1.FormattingEnabled = True
        Me.List1.ItemHeight = 16
        Me.List1.Items.AddRange(New Object() {"جدول الحسابات", "جدول الزبائن", "جدول الموردين", "جدول مراكز التكلفة", "جدول الموظفين", "جدول المواد والأصناف", "جدول السندات اليومية", "جدول المستندات النقدية", "جدول المستندات المالية", "جدول تسديد الفواتير", "جدول فواتير المشتريات", "جدول فواتير المبيعات", "جدول الإدخال والإخراج", "جدول تصنيع وتفكيك المواد", "جدول مناقلة المواد", "جدول نقاط البيع", "جدول طلبات وعروض الأسعار", "جدول الفواتير الموجزة والأفقية", "جدول العقود المبرمة", "جدول المستودعات", "جدول المجموعات", "جدول العملات", "جدول الورديات", "جدول مندوبين المبيعات", "جدول الاختصارات الخاصة", "جدول الدوام اليومي", "جدول ترحيل الأجور للموظفين", "جدول تسديد رواتب الموظفين", "جدول سلف الموظفين", "الحركة اليومية للحسابات", "حركة حساب محدد", "كشف حساب موظف", "تقارير مختلفة للحسابات", "ميزان المراجعة", "الحسابات الختامية", "تقارير حركة المواد", "تقارير أرباح المواد", "تقارير مبيعات المواد", "تقارير نقاط البيع", "تقارير القيمة المضافة", "خدمات الثوابت العامة", "خدمات الملفات", "خدمات البرنامج", "المزامنة"})
        Me.List1.Location = New System.Drawing.Point(256, 57)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(226, 212)
        Me.List1.TabIndex = 2
        '
        'Check10
        '
        Me.Check10.AutoSize = True
        Me.Check10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check10.ForeColor = System.Drawing.Color.Purple
        Me.Check10.Location = New System.Drawing.Point(22, 184)
        Me.Check10.Name = "Check10"
        Me.Check10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check10.Size = New System.Drawing.Size(109, 17)
        Me.Check10.TabIndex = 12
        Me.Check10.Text = "إظهار بشكل جدول"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'Check9
        '
        Me.Check9.AutoSize = True
        Me.Check9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check9.ForeColor = System.Drawing.Color.Purple
        Me.Check9.Location = New System.Drawing.Point(22, 158)
        Me.Check9.Name = "Check9"
        Me.Check9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check9.Size = New System.Drawing.Size(57, 17)
        Me.Check9.TabIndex = 11
        Me.Check9.Text = "الخاصة"
        Me.Check9.UseVisualStyleBackColor = True
        '
        'Check8
        '
        Me.Check8.AutoSize = True
        Me.Check8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check8.ForeColor = System.Drawing.Color.Purple
        Me.Check8.Location = New System.Drawing.Point(22, 132)
        Me.Check8.Name = "Check8"
        Me.Check8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check8.Size = New System.Drawing.Size(108, 17)
        Me.Check8.TabIndex = 10
        Me.Check8.Text = "قراءة أسعار المبيع"
        Me.Check8.UseVisualStyleBackColor = True
        '
        'Check7
        '
        Me.Check7.AutoSize = True
        Me.Check7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check7.ForeColor = System.Drawing.Color.Purple
        Me.Check7.Location = New System.Drawing.Point(22, 106)
        Me.Check7.Name = "Check7"
        Me.Check7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check7.Size = New System.Drawing.Size(111, 17)
        Me.Check7.TabIndex = 9
        Me.Check7.Text = "قراءة أسعار الشراء"
        Me.Check7.UseVisualStyleBackColor = True
        '
        'Check6
        '
        Me.Check6.AutoSize = True
        Me.Check6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check6.ForeColor = System.Drawing.Color.Purple
        Me.Check6.Location = New System.Drawing.Point(22, 80)
        Me.Check6.Name = "Check6"
        Me.Check6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check6.Size = New System.Drawing.Size(85, 17)
        Me.Check6.TabIndex = 8
        Me.Check6.Text = "قراءة الأرصدة"
        Me.Check6.UseVisualStyleBackColor = True
        '
        'Check5
        '
        Me.Check5.AutoSize = True
        Me.Check5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check5.ForeColor = System.Drawing.Color.Purple
        Me.Check5.Location = New System.Drawing.Point(175, 184)
        Me.Check5.Name = "Check5"
        Me.Check5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check5.Size = New System.Drawing.Size(53, 17)
        Me.Check5.TabIndex = 7
        Me.Check5.Text = "طباعة"
        Me.Check5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Check5.UseVisualStyleBackColor = True
        '
        'Check4
        '
        Me.Check4.AutoSize = True
        Me.Check4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check4.ForeColor = System.Drawing.Color.Purple
        Me.Check4.Location = New System.Drawing.Point(175, 158)
        Me.Check4.Name = "Check4"
        Me.Check4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check4.Size = New System.Drawing.Size(49, 17)
        Me.Check4.TabIndex = 6
        Me.Check4.Text = "حذف"
        Me.Check4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Check4.UseVisualStyleBackColor = True
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.Color.Purple
        Me.Check3.Location = New System.Drawing.Point(175, 132)
        Me.Check3.Name = "Check3"
        Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check3.Size = New System.Drawing.Size(48, 17)
        Me.Check3.TabIndex = 5
        Me.Check3.Text = "جديد"
        Me.Check3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(175, 106)
        Me.Check2.Name = "Check2"
        Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check2.Size = New System.Drawing.Size(52, 17)
        Me.Check2.TabIndex = 4
        Me.Check2.Text = "تعديل"
        Me.Check2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Check2.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(175, 80)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(49, 17)
        Me.Check1.TabIndex = 3
        Me.Check1.Text = "إظهار"
        Me.Check1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check0
        '
        Me.Check0.AutoSize = True
        Me.Check0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check0.ForeColor = System.Drawing.Color.Purple
        Me.Check0.Location = New System.Drawing.Point(14, 22)
        Me.Check0.Name = "Check0"
        Me.Check0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check0.Size = New System.Drawing.Size(47, 17)
        Me.Check0.TabIndex = 1
        Me.Check0.Text = "مالك"
        Me.Check0.UseVisualStyleBackColor = True
        '
        'UserName
        '
        Me.UserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UserName.Location = New System.Drawing.Point(87, 18)
        Me.UserName.MaxLength = 50
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(307, 23)
        Me.UserName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(397, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "إسم المستخدم : "
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 361)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 5
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(532, 361)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 3
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(642, 361)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 2
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(15, 11)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(223, 13)
        Me.lblColumnsToPrint.TabIndex = 16
        Me.lblColumnsToPrint.Text = "قائمة المستخدمين ..."
        '
        'Users_List
        '
        Me.Users_List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Users_List.ForeColor = System.Drawing.Color.Navy
        Me.Users_List.FormattingEnabled = True
        Me.Users_List.ItemHeight = 16
        Me.Users_List.Location = New System.Drawing.Point(12, 28)
        Me.Users_List.Name = "Users_List"
        Me.Users_List.Size = New System.Drawing.Size(226, 324)
        Me.Users_List.TabIndex = 0
        '
        'CmdDel
        '
        Me.CmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(422, 361)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(104, 28)
        Me.CmdDel.TabIndex = 4
        Me.CmdDel.Text = "حذف"
        Me.CmdDel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(267, 361)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 28)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "إحضار من مستخدم آخر"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmCNA2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(758, 398)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.Users_List)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCNA2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إدارة المستخدمين ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Check0 As System.Windows.Forms.CheckBox
    Friend WithEvents UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents lblColumnsToPrint As System.Windows.Forms.Label
    Friend WithEvents Users_List As System.Windows.Forms.ListBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check10 As System.Windows.Forms.CheckBox

End Class
