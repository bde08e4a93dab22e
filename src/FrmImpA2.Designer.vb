<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImpA2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImpA2))
        Me.CmdEdit1 = New System.Windows.Forms.Button()
        Me.CmdImport11 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Check15 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Check13 = New System.Windows.Forms.CheckBox()
        Me.Check11 = New System.Windows.Forms.CheckBox()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmdImport12 = New System.Windows.Forms.Button()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Check12 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.FileName = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Check23 = New System.Windows.Forms.CheckBox()
        Me.Check21 = New System.Windows.Forms.CheckBox()
        Me.CmdImport21 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CheckBox34 = New System.Windows.Forms.CheckBox()
        Me.CheckBox33 = New System.Windows.Forms.CheckBox()
        Me.CheckBox32 = New System.Windows.Forms.CheckBox()
        Me.CheckBox31 = New System.Windows.Forms.CheckBox()
        Me.CmdServer3 = New System.Windows.Forms.Button()
        Me.Check33 = New System.Windows.Forms.CheckBox()
        Me.Check35 = New System.Windows.Forms.CheckBox()
        Me.Check31 = New System.Windows.Forms.CheckBox()
        Me.CmdEdit3 = New System.Windows.Forms.Button()
        Me.CmdImport31 = New System.Windows.Forms.Button()
        Me.Check34 = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Check41 = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox43 = New System.Windows.Forms.CheckBox()
        Me.CheckBox42 = New System.Windows.Forms.CheckBox()
        Me.CheckBox41 = New System.Windows.Forms.CheckBox()
        Me.CmdServer4 = New System.Windows.Forms.Button()
        Me.Check45 = New System.Windows.Forms.CheckBox()
        Me.CmdExport12 = New System.Windows.Forms.Button()
        Me.CmdExport11 = New System.Windows.Forms.Button()
        Me.Check44 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdEdit1
        '
        Me.CmdEdit1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit1.Image = CType(resources.GetObject("CmdEdit1.Image"), System.Drawing.Image)
        Me.CmdEdit1.Location = New System.Drawing.Point(12, 51)
        Me.CmdEdit1.Name = "CmdEdit1"
        Me.CmdEdit1.Size = New System.Drawing.Size(150, 27)
        Me.CmdEdit1.TabIndex = 6
        Me.CmdEdit1.Text = "استعراض"
        Me.CmdEdit1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit1.UseVisualStyleBackColor = True
        '
        'CmdImport11
        '
        Me.CmdImport11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdImport11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImport11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImport11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdImport11.Image = CType(resources.GetObject("CmdImport11.Image"), System.Drawing.Image)
        Me.CmdImport11.Location = New System.Drawing.Point(12, 18)
        Me.CmdImport11.Name = "CmdImport11"
        Me.CmdImport11.Size = New System.Drawing.Size(150, 27)
        Me.CmdImport11.TabIndex = 5
        Me.CmdImport11.Text = "استيراد"
        Me.CmdImport11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImport11.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Check15)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Check13)
        Me.GroupBox1.Controls.Add(Me.Check11)
        Me.GroupBox1.Controls.Add(Me.TDate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.CmdImport12)
        Me.GroupBox1.Controls.Add(Me.CmdEdit1)
        Me.GroupBox1.Controls.Add(Me.FDate)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CmdImport11)
        Me.GroupBox1.Controls.Add(Me.Check12)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(637, 205)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Check15
        '
        Me.Check15.Checked = True
        Me.Check15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check15.ForeColor = System.Drawing.Color.Purple
        Me.Check15.Location = New System.Drawing.Point(266, 174)
        Me.Check15.Name = "Check15"
        Me.Check15.Size = New System.Drawing.Size(324, 18)
        Me.Check15.TabIndex = 5
        Me.Check15.Text = "اعتماد الفترة الزمنية"
        Me.Check15.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Purple
        Me.Label3.Location = New System.Drawing.Point(9, 174)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(153, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "C:\InBox\*.mdb"
        '
        'Check13
        '
        Me.Check13.Checked = True
        Me.Check13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check13.ForeColor = System.Drawing.Color.Purple
        Me.Check13.Location = New System.Drawing.Point(266, 150)
        Me.Check13.Name = "Check13"
        Me.Check13.Size = New System.Drawing.Size(324, 18)
        Me.Check13.TabIndex = 4
        Me.Check13.Text = "استبدال المتشابه"
        Me.Check13.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.Checked = True
        Me.Check11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check11.ForeColor = System.Drawing.Color.Purple
        Me.Check11.Location = New System.Drawing.Point(266, 102)
        Me.Check11.Name = "Check11"
        Me.Check11.Size = New System.Drawing.Size(324, 18)
        Me.Check11.TabIndex = 2
        Me.Check11.Text = "مزامنة البيانات"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'TDate
        '
        Me.TDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Location = New System.Drawing.Point(445, 55)
        Me.TDate.Name = "TDate"
        Me.TDate.Size = New System.Drawing.Size(106, 23)
        Me.TDate.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(554, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "لغاية التاريخ : "
        '
        'CmdImport12
        '
        Me.CmdImport12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdImport12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImport12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImport12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdImport12.Location = New System.Drawing.Point(12, 84)
        Me.CmdImport12.Name = "CmdImport12"
        Me.CmdImport12.Size = New System.Drawing.Size(150, 27)
        Me.CmdImport12.TabIndex = 7
        Me.CmdImport12.Text = "استيراد فواتير المبيعات"
        Me.CmdImport12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImport12.UseVisualStyleBackColor = True
        '
        'FDate
        '
        Me.FDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.FDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FDate.Location = New System.Drawing.Point(445, 22)
        Me.FDate.Name = "FDate"
        Me.FDate.Size = New System.Drawing.Size(106, 23)
        Me.FDate.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(554, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "من التاريخ : "
        '
        'Check12
        '
        Me.Check12.Checked = True
        Me.Check12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(266, 126)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(324, 18)
        Me.Check12.TabIndex = 3
        Me.Check12.Text = "الجداول الملحقة"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox24)
        Me.GroupBox2.Controls.Add(Me.CheckBox23)
        Me.GroupBox2.Controls.Add(Me.CheckBox22)
        Me.GroupBox2.Controls.Add(Me.CheckBox21)
        Me.GroupBox2.Location = New System.Drawing.Point(175, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(450, 70)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'CheckBox24
        '
        Me.CheckBox24.Checked = True
        Me.CheckBox24.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox24.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox24.Location = New System.Drawing.Point(16, 28)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox24.TabIndex = 3
        Me.CheckBox24.Text = "الإيصالات"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.Checked = True
        Me.CheckBox23.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox23.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox23.Location = New System.Drawing.Point(122, 28)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox23.TabIndex = 2
        Me.CheckBox23.Text = "الفواتير"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox22.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox22.Location = New System.Drawing.Point(228, 28)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox22.TabIndex = 1
        Me.CheckBox22.Text = "المواد"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.Checked = True
        Me.CheckBox21.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox21.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox21.Location = New System.Drawing.Point(334, 28)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox21.TabIndex = 0
        Me.CheckBox21.Text = "الزبائن"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'FileName
        '
        Me.FileName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileName.ForeColor = System.Drawing.Color.Purple
        Me.FileName.Location = New System.Drawing.Point(27, 269)
        Me.FileName.Name = "FileName"
        Me.FileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileName.Size = New System.Drawing.Size(637, 16)
        Me.FileName.TabIndex = 2
        Me.FileName.Text = "File Name"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(668, 248)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.ForeColor = System.Drawing.Color.Purple
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(660, 222)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "استيراد من المطور 2024"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.ForeColor = System.Drawing.Color.Purple
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabPage2.Size = New System.Drawing.Size(660, 222)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "استيراد من برنامج المبيعات"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.Check23)
        Me.GroupBox3.Controls.Add(Me.Check21)
        Me.GroupBox3.Controls.Add(Me.CmdImport21)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(637, 205)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Purple
        Me.Label1.Location = New System.Drawing.Point(9, 174)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(178, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "C:\InBox\*.mdb, *.bak *.txt"
        '
        'Check23
        '
        Me.Check23.Checked = True
        Me.Check23.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check23.ForeColor = System.Drawing.Color.Purple
        Me.Check23.Location = New System.Drawing.Point(266, 126)
        Me.Check23.Name = "Check23"
        Me.Check23.Size = New System.Drawing.Size(324, 18)
        Me.Check23.TabIndex = 2
        Me.Check23.Text = "استبدال المتشابه"
        Me.Check23.UseVisualStyleBackColor = True
        '
        'Check21
        '
        Me.Check21.Checked = True
        Me.Check21.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check21.ForeColor = System.Drawing.Color.Purple
        Me.Check21.Location = New System.Drawing.Point(266, 102)
        Me.Check21.Name = "Check21"
        Me.Check21.Size = New System.Drawing.Size(324, 18)
        Me.Check21.TabIndex = 1
        Me.Check21.Text = "مزامنة البيانات"
        Me.Check21.UseVisualStyleBackColor = True
        '
        'CmdImport21
        '
        Me.CmdImport21.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdImport21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImport21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImport21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdImport21.Image = CType(resources.GetObject("CmdImport21.Image"), System.Drawing.Image)
        Me.CmdImport21.Location = New System.Drawing.Point(12, 18)
        Me.CmdImport21.Name = "CmdImport21"
        Me.CmdImport21.Size = New System.Drawing.Size(150, 27)
        Me.CmdImport21.TabIndex = 5
        Me.CmdImport21.Text = "استيراد"
        Me.CmdImport21.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImport21.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(660, 222)
        Me.TabPage3.TabIndex = 8
        Me.TabPage3.Text = "استيراد من تطبيق البائع"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.CmdServer3)
        Me.GroupBox4.Controls.Add(Me.Check33)
        Me.GroupBox4.Controls.Add(Me.Check35)
        Me.GroupBox4.Controls.Add(Me.Check31)
        Me.GroupBox4.Controls.Add(Me.CmdEdit3)
        Me.GroupBox4.Controls.Add(Me.CmdImport31)
        Me.GroupBox4.Controls.Add(Me.Check34)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(637, 205)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox34)
        Me.GroupBox6.Controls.Add(Me.CheckBox33)
        Me.GroupBox6.Controls.Add(Me.CheckBox32)
        Me.GroupBox6.Controls.Add(Me.CheckBox31)
        Me.GroupBox6.Location = New System.Drawing.Point(175, 13)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(450, 70)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'CheckBox34
        '
        Me.CheckBox34.Checked = True
        Me.CheckBox34.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox34.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox34.Location = New System.Drawing.Point(16, 28)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox34.TabIndex = 3
        Me.CheckBox34.Text = "الإيصالات"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        Me.CheckBox33.Checked = True
        Me.CheckBox33.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox33.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox33.Location = New System.Drawing.Point(122, 28)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox33.TabIndex = 2
        Me.CheckBox33.Text = "الفواتير"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox32.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox32.Location = New System.Drawing.Point(228, 28)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox32.TabIndex = 1
        Me.CheckBox32.Text = "المواد"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'CheckBox31
        '
        Me.CheckBox31.Checked = True
        Me.CheckBox31.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox31.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox31.Location = New System.Drawing.Point(334, 28)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox31.TabIndex = 0
        Me.CheckBox31.Text = "الزبائن"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'CmdServer3
        '
        Me.CmdServer3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdServer3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdServer3.Enabled = False
        Me.CmdServer3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdServer3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdServer3.Image = CType(resources.GetObject("CmdServer3.Image"), System.Drawing.Image)
        Me.CmdServer3.Location = New System.Drawing.Point(12, 84)
        Me.CmdServer3.Name = "CmdServer3"
        Me.CmdServer3.Size = New System.Drawing.Size(150, 27)
        Me.CmdServer3.TabIndex = 7
        Me.CmdServer3.Text = "FTP Options"
        Me.CmdServer3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdServer3.UseVisualStyleBackColor = True
        '
        'Check33
        '
        Me.Check33.Checked = True
        Me.Check33.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check33.ForeColor = System.Drawing.Color.Purple
        Me.Check33.Location = New System.Drawing.Point(266, 126)
        Me.Check33.Name = "Check33"
        Me.Check33.Size = New System.Drawing.Size(324, 18)
        Me.Check33.TabIndex = 2
        Me.Check33.Text = "استبدال المتشابه"
        Me.Check33.UseVisualStyleBackColor = True
        '
        'Check35
        '
        Me.Check35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check35.ForeColor = System.Drawing.Color.Purple
        Me.Check35.Location = New System.Drawing.Point(266, 174)
        Me.Check35.Name = "Check35"
        Me.Check35.Size = New System.Drawing.Size(324, 18)
        Me.Check35.TabIndex = 4
        Me.Check35.Text = "استيراد من الخادم بشكل مباشر"
        Me.Check35.UseVisualStyleBackColor = True
        '
        'Check31
        '
        Me.Check31.Checked = True
        Me.Check31.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check31.ForeColor = System.Drawing.Color.Purple
        Me.Check31.Location = New System.Drawing.Point(266, 102)
        Me.Check31.Name = "Check31"
        Me.Check31.Size = New System.Drawing.Size(324, 18)
        Me.Check31.TabIndex = 1
        Me.Check31.Text = "مزامنة البيانات"
        Me.Check31.UseVisualStyleBackColor = True
        '
        'CmdEdit3
        '
        Me.CmdEdit3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit3.Image = CType(resources.GetObject("CmdEdit3.Image"), System.Drawing.Image)
        Me.CmdEdit3.Location = New System.Drawing.Point(12, 51)
        Me.CmdEdit3.Name = "CmdEdit3"
        Me.CmdEdit3.Size = New System.Drawing.Size(150, 27)
        Me.CmdEdit3.TabIndex = 6
        Me.CmdEdit3.Text = "استعراض"
        Me.CmdEdit3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit3.UseVisualStyleBackColor = True
        '
        'CmdImport31
        '
        Me.CmdImport31.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdImport31.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImport31.Enabled = False
        Me.CmdImport31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImport31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdImport31.Image = CType(resources.GetObject("CmdImport31.Image"), System.Drawing.Image)
        Me.CmdImport31.Location = New System.Drawing.Point(12, 18)
        Me.CmdImport31.Name = "CmdImport31"
        Me.CmdImport31.Size = New System.Drawing.Size(150, 27)
        Me.CmdImport31.TabIndex = 5
        Me.CmdImport31.Text = "استيراد"
        Me.CmdImport31.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImport31.UseVisualStyleBackColor = True
        '
        'Check34
        '
        Me.Check34.Enabled = False
        Me.Check34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check34.ForeColor = System.Drawing.Color.Purple
        Me.Check34.Location = New System.Drawing.Point(266, 150)
        Me.Check34.Name = "Check34"
        Me.Check34.Size = New System.Drawing.Size(324, 18)
        Me.Check34.TabIndex = 3
        Me.Check34.Text = "ربط الإستيراد مع المزامنة الآلية"
        Me.Check34.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Transparent
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.ForeColor = System.Drawing.Color.Purple
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(660, 222)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "تصدير إلى تطبيق البائع"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Check41)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.CmdServer4)
        Me.GroupBox5.Controls.Add(Me.Check45)
        Me.GroupBox5.Controls.Add(Me.CmdExport12)
        Me.GroupBox5.Controls.Add(Me.CmdExport11)
        Me.GroupBox5.Controls.Add(Me.Check44)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(637, 205)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        '
        'Check41
        '
        Me.Check41.Checked = True
        Me.Check41.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check41.ForeColor = System.Drawing.Color.Purple
        Me.Check41.Location = New System.Drawing.Point(266, 102)
        Me.Check41.Name = "Check41"
        Me.Check41.Size = New System.Drawing.Size(324, 18)
        Me.Check41.TabIndex = 1
        Me.Check41.Text = "مزامنة البيانات"
        Me.Check41.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox43)
        Me.GroupBox7.Controls.Add(Me.CheckBox42)
        Me.GroupBox7.Controls.Add(Me.CheckBox41)
        Me.GroupBox7.Location = New System.Drawing.Point(175, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(450, 70)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        '
        'CheckBox43
        '
        Me.CheckBox43.Checked = True
        Me.CheckBox43.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox43.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox43.Location = New System.Drawing.Point(122, 28)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox43.TabIndex = 2
        Me.CheckBox43.Text = "المناقلة"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox42
        '
        Me.CheckBox42.Checked = True
        Me.CheckBox42.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox42.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox42.Location = New System.Drawing.Point(228, 28)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox42.TabIndex = 1
        Me.CheckBox42.Text = "المواد"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox41
        '
        Me.CheckBox41.Checked = True
        Me.CheckBox41.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox41.ForeColor = System.Drawing.Color.Purple
        Me.CheckBox41.Location = New System.Drawing.Point(334, 28)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(98, 18)
        Me.CheckBox41.TabIndex = 0
        Me.CheckBox41.Text = "الزبائن"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'CmdServer4
        '
        Me.CmdServer4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdServer4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdServer4.Enabled = False
        Me.CmdServer4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdServer4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdServer4.Image = CType(resources.GetObject("CmdServer4.Image"), System.Drawing.Image)
        Me.CmdServer4.Location = New System.Drawing.Point(12, 84)
        Me.CmdServer4.Name = "CmdServer4"
        Me.CmdServer4.Size = New System.Drawing.Size(150, 27)
        Me.CmdServer4.TabIndex = 5
        Me.CmdServer4.Text = "FTP Options"
        Me.CmdServer4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdServer4.UseVisualStyleBackColor = True
        '
        'Check45
        '
        Me.Check45.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check45.ForeColor = System.Drawing.Color.Purple
        Me.Check45.Location = New System.Drawing.Point(266, 150)
        Me.Check45.Name = "Check45"
        Me.Check45.Size = New System.Drawing.Size(324, 18)
        Me.Check45.TabIndex = 3
        Me.Check45.Text = "تصدير إلى الخادم بشكل مباشر"
        Me.Check45.UseVisualStyleBackColor = True
        '
        'CmdExport12
        '
        Me.CmdExport12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdExport12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExport12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExport12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExport12.Image = CType(resources.GetObject("CmdExport12.Image"), System.Drawing.Image)
        Me.CmdExport12.Location = New System.Drawing.Point(12, 51)
        Me.CmdExport12.Name = "CmdExport12"
        Me.CmdExport12.Size = New System.Drawing.Size(150, 27)
        Me.CmdExport12.TabIndex = 4
        Me.CmdExport12.Text = "حفظ"
        Me.CmdExport12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExport12.UseVisualStyleBackColor = True
        '
        'CmdExport11
        '
        Me.CmdExport11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdExport11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExport11.Enabled = False
        Me.CmdExport11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExport11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExport11.Image = CType(resources.GetObject("CmdExport11.Image"), System.Drawing.Image)
        Me.CmdExport11.Location = New System.Drawing.Point(12, 18)
        Me.CmdExport11.Name = "CmdExport11"
        Me.CmdExport11.Size = New System.Drawing.Size(150, 27)
        Me.CmdExport11.TabIndex = 3
        Me.CmdExport11.Text = "تصدير"
        Me.CmdExport11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExport11.UseVisualStyleBackColor = True
        '
        'Check44
        '
        Me.Check44.Enabled = False
        Me.Check44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check44.ForeColor = System.Drawing.Color.Purple
        Me.Check44.Location = New System.Drawing.Point(266, 126)
        Me.Check44.Name = "Check44"
        Me.Check44.Size = New System.Drawing.Size(324, 18)
        Me.Check44.TabIndex = 2
        Me.Check44.Text = "ربط التصدير مع المزامنة الآلية"
        Me.Check44.UseVisualStyleBackColor = True
        '
        'FrmImpA2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(692, 298)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.FileName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImpA2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "استيراد وتصدير قاعدة بيانات خارجية ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmdEdit1 As System.Windows.Forms.Button
    Friend WithEvents CmdImport11 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FileName As System.Windows.Forms.Label
    Friend WithEvents Check12 As System.Windows.Forms.CheckBox
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Check11 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdImport12 As System.Windows.Forms.Button
    Friend WithEvents Check13 As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Check23 As System.Windows.Forms.CheckBox
    Friend WithEvents Check21 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdImport21 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox34 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdServer3 As System.Windows.Forms.Button
    Friend WithEvents Check33 As System.Windows.Forms.CheckBox
    Friend WithEvents Check35 As System.Windows.Forms.CheckBox
    Friend WithEvents Check31 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdEdit3 As System.Windows.Forms.Button
    Friend WithEvents CmdImport31 As System.Windows.Forms.Button
    Friend WithEvents Check34 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox41 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdServer4 As System.Windows.Forms.Button
    Friend WithEvents Check45 As System.Windows.Forms.CheckBox
    Friend WithEvents CmdExport12 As System.Windows.Forms.Button
    Friend WithEvents CmdExport11 As System.Windows.Forms.Button
    Friend WithEvents Check44 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Check15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Friend WithEvents Check41 As System.Windows.Forms.CheckBox
End Class
