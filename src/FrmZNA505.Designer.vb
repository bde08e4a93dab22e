<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmZNA505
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NoInv = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.NumDoc01 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Note01 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.NumDoc02 = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Note02 = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Note03 = New System.Windows.Forms.Label()
        Me.Note04 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Note105 = New System.Windows.Forms.ComboBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Note106 = New System.Windows.Forms.ComboBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Note108 = New System.Windows.Forms.ComboBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Note107 = New System.Windows.Forms.ComboBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Note109 = New System.Windows.Forms.ComboBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Note110 = New System.Windows.Forms.TextBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.Note111 = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListCols = New System.Windows.Forms.CheckedListBox()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListChecks = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdBackup = New System.Windows.Forms.Button()
        Me.CmdRestore = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SuspendLayout()
        '
        'MoveFirst
        '
        Me.MoveFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(40, 24)
        Me.MoveFirst.TabStop = False
        Me.MoveFirst.Text = "|<"
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(40, 24)
        Me.MovePrevious.TabStop = False
        Me.MovePrevious.Text = "<"
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'SFindText
        '
        Me.SFindText.BackColor = System.Drawing.Color.White
        Me.SFindText.Name = "SFindText"
        Me.SFindText.ReadOnly = True
        Me.SFindText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SFindText.Size = New System.Drawing.Size(110, 22)
        Me.SFindText.TabStop = False
        Me.SFindText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MoveNext
        '
        Me.MoveNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(40, 24)
        Me.MoveNext.TabStop = False
        Me.MoveNext.Text = ">"
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(40, 24)
        Me.MoveLast.TabStop = False
        Me.MoveLast.Text = ">|"
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(8, 6)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(300, 30)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.Text = "نوع العملية : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NoInv
        '
        Me.NoInv.AccessibleName = "K"
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Location = New System.Drawing.Point(135, 22)
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(280, 22)
        Me.NoInv.TabIndex = 0
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(10, 54)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(120, 20)
        Me.Label69.Text = "الإختصار : "
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumDoc01
        '
        Me.NumDoc01.AccessibleDescription = "S"
        Me.NumDoc01.AccessibleName = "K"
        Me.NumDoc01.Location = New System.Drawing.Point(135, 52)
        Me.NumDoc01.MaxLength = 20
        Me.NumDoc01.Name = "NumDoc01"
        Me.NumDoc01.Size = New System.Drawing.Size(90, 22)
        Me.NumDoc01.TabIndex = 1
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(230, 54)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(60, 20)
        Me.Label67.Text = "الإسم : "
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note01
        '
        Me.Note01.AccessibleDescription = "S"
        Me.Note01.AccessibleName = "K"
        Me.Note01.Location = New System.Drawing.Point(290, 52)
        Me.Note01.MaxLength = 50
        Me.Note01.Name = "Note01"
        Me.Note01.Size = New System.Drawing.Size(125, 22)
        Me.Note01.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 84)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 20)
        Me.Label22.Text = "Shortcut : "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumDoc02
        '
        Me.NumDoc02.AccessibleDescription = "S"
        Me.NumDoc02.AccessibleName = "K"
        Me.NumDoc02.Location = New System.Drawing.Point(135, 82)
        Me.NumDoc02.MaxLength = 20
        Me.NumDoc02.Name = "NumDoc02"
        Me.NumDoc02.Size = New System.Drawing.Size(90, 22)
        Me.NumDoc02.TabIndex = 3
        Me.NumDoc02.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(230, 84)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(60, 20)
        Me.Label68.Text = "Name : "
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note02
        '
        Me.Note02.AccessibleDescription = "S"
        Me.Note02.AccessibleName = "K"
        Me.Note02.Location = New System.Drawing.Point(290, 82)
        Me.Note02.MaxLength = 50
        Me.Note02.Name = "Note02"
        Me.Note02.Size = New System.Drawing.Size(125, 22)
        Me.Note02.TabIndex = 4
        Me.Note02.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(10, 114)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(120, 20)
        Me.Label71.Text = "ألوان الجدول : "
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note03
        '
        Me.Note03.Location = New System.Drawing.Point(135, 112)
        Me.Note03.Name = "Note03"
        Me.Note03.Size = New System.Drawing.Size(58, 24)
        Me.Note03.Text = ""
        Me.Note03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Note03.BackColor = System.Drawing.Color.White
        Me.Note03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note03.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Note03.Tag = "255; 255; 255"
        '
        'Note04
        '
        Me.Note04.Location = New System.Drawing.Point(200, 112)
        Me.Note04.Name = "Note04"
        Me.Note04.Size = New System.Drawing.Size(58, 24)
        Me.Note04.Text = ""
        Me.Note04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Note04.BackColor = System.Drawing.Color.White
        Me.Note04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note04.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Note04.Tag = "128; 255; 255"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.NoInv)
        Me.GroupBox6.Controls.Add(Me.Label69)
        Me.GroupBox6.Controls.Add(Me.NumDoc01)
        Me.GroupBox6.Controls.Add(Me.Label67)
        Me.GroupBox6.Controls.Add(Me.Note01)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.NumDoc02)
        Me.GroupBox6.Controls.Add(Me.Label68)
        Me.GroupBox6.Controls.Add(Me.Note02)
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.Note03)
        Me.GroupBox6.Controls.Add(Me.Note04)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(428, 146)
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " بيانات النمط "
        '
        'Label105
        '
        Me.Label105.Location = New System.Drawing.Point(10, 24)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(150, 20)
        Me.Label105.Text = "طريقة التسعير : "
        Me.Label105.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note105
        '
        Me.Note105.AccessibleName = "K"
        Me.Note105.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note105.FormattingEnabled = True
        Me.Note105.Location = New System.Drawing.Point(165, 22)
        Me.Note105.Name = "Note105"
        Me.Note105.Size = New System.Drawing.Size(150, 22)
        Me.Note105.TabIndex = 10
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(10, 52)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(150, 20)
        Me.Label106.Text = "من المستودع : "
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note106
        '
        Me.Note106.AccessibleName = "K"
        Me.Note106.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.Note106.FormattingEnabled = True
        Me.Note106.Location = New System.Drawing.Point(165, 50)
        Me.Note106.Name = "Note106"
        Me.Note106.Size = New System.Drawing.Size(150, 22)
        Me.Note106.TabIndex = 11
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(10, 80)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(150, 20)
        Me.Label108.Text = "إلى المستودع : "
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note108
        '
        Me.Note108.AccessibleName = "K"
        Me.Note108.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.Note108.FormattingEnabled = True
        Me.Note108.Location = New System.Drawing.Point(165, 78)
        Me.Note108.Name = "Note108"
        Me.Note108.Size = New System.Drawing.Size(150, 22)
        Me.Note108.TabIndex = 12
        '
        'Label107
        '
        Me.Label107.Location = New System.Drawing.Point(10, 108)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(150, 20)
        Me.Label107.Text = "المجموعة : "
        Me.Label107.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note107
        '
        Me.Note107.AccessibleName = "K"
        Me.Note107.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.Note107.FormattingEnabled = True
        Me.Note107.Location = New System.Drawing.Point(165, 106)
        Me.Note107.Name = "Note107"
        Me.Note107.Size = New System.Drawing.Size(150, 22)
        Me.Note107.TabIndex = 13
        '
        'Label109
        '
        Me.Label109.Location = New System.Drawing.Point(10, 136)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(150, 20)
        Me.Label109.Text = "العملة : "
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note109
        '
        Me.Note109.AccessibleName = "K"
        Me.Note109.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note109.FormattingEnabled = True
        Me.Note109.Location = New System.Drawing.Point(165, 134)
        Me.Note109.Name = "Note109"
        Me.Note109.Size = New System.Drawing.Size(150, 22)
        Me.Note109.TabIndex = 14
        '
        'Label110
        '
        Me.Label110.Location = New System.Drawing.Point(10, 164)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(150, 20)
        Me.Label110.Text = "رمز البطاقة : "
        Me.Label110.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note110
        '
        Me.Note110.AccessibleDescription = "S"
        Me.Note110.AccessibleName = "K"
        Me.Note110.Location = New System.Drawing.Point(165, 162)
        Me.Note110.MaxLength = 10
        Me.Note110.Name = "Note110"
        Me.Note110.Size = New System.Drawing.Size(150, 22)
        Me.Note110.TabIndex = 15
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(10, 192)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(150, 20)
        Me.Label111.Text = "عدد الخانات : "
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note111
        '
        Me.Note111.AccessibleName = "K"
        Me.Note111.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note111.FormattingEnabled = True
        Me.Note111.Location = New System.Drawing.Point(165, 190)
        Me.Note111.Name = "Note111"
        Me.Note111.Size = New System.Drawing.Size(150, 22)
        Me.Note111.TabIndex = 16
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label105)
        Me.GroupBox3.Controls.Add(Me.Note105)
        Me.GroupBox3.Controls.Add(Me.Label106)
        Me.GroupBox3.Controls.Add(Me.Note106)
        Me.GroupBox3.Controls.Add(Me.Label108)
        Me.GroupBox3.Controls.Add(Me.Note108)
        Me.GroupBox3.Controls.Add(Me.Label107)
        Me.GroupBox3.Controls.Add(Me.Note107)
        Me.GroupBox3.Controls.Add(Me.Label109)
        Me.GroupBox3.Controls.Add(Me.Note109)
        Me.GroupBox3.Controls.Add(Me.Label110)
        Me.GroupBox3.Controls.Add(Me.Note110)
        Me.GroupBox3.Controls.Add(Me.Label111)
        Me.GroupBox3.Controls.Add(Me.Note111)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 190)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(428, 226)
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " القيم الافتراضية "
        '
        'ListCols
        '
        Me.ListCols.CheckOnClick = True
        Me.ListCols.FormattingEnabled = True
        Me.ListCols.Location = New System.Drawing.Point(10, 20)
        Me.ListCols.Name = "ListCols"
        Me.ListCols.Size = New System.Drawing.Size(408, 184)
        Me.ListCols.TabIndex = 40
        '
        'CmdFields
        '
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Location = New System.Drawing.Point(10, 208)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(140, 28)
        Me.CmdFields.TabIndex = 41
        Me.CmdFields.Text = "تعديل الحقول"
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ListCols)
        Me.GroupBox1.Controls.Add(Me.CmdFields)
        Me.GroupBox1.Location = New System.Drawing.Point(444, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(428, 244)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " حقول الجدول "
        '
        'ListChecks
        '
        Me.ListChecks.CheckOnClick = True
        Me.ListChecks.FormattingEnabled = True
        Me.ListChecks.Location = New System.Drawing.Point(10, 20)
        Me.ListChecks.Name = "ListChecks"
        Me.ListChecks.Size = New System.Drawing.Size(408, 170)
        Me.ListChecks.TabIndex = 42
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ListChecks)
        Me.GroupBox4.Location = New System.Drawing.Point(444, 290)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(428, 200)
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " خيارات البطاقة "
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Location = New System.Drawing.Point(8, 498)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(120, 32)
        Me.CmdNew.TabIndex = 50
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Location = New System.Drawing.Point(134, 498)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(120, 32)
        Me.CmdSave.TabIndex = 51
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdBackup
        '
        Me.CmdBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBackup.Location = New System.Drawing.Point(260, 498)
        Me.CmdBackup.Name = "CmdBackup"
        Me.CmdBackup.Size = New System.Drawing.Size(120, 32)
        Me.CmdBackup.TabIndex = 52
        Me.CmdBackup.Text = "نسخ احتياطي"
        Me.CmdBackup.UseVisualStyleBackColor = True
        '
        'CmdRestore
        '
        Me.CmdRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRestore.Location = New System.Drawing.Point(386, 498)
        Me.CmdRestore.Name = "CmdRestore"
        Me.CmdRestore.Size = New System.Drawing.Size(120, 32)
        Me.CmdRestore.TabIndex = 53
        Me.CmdRestore.Text = "استعادة"
        Me.CmdRestore.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Location = New System.Drawing.Point(752, 498)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(120, 32)
        Me.CmdExit.TabIndex = 54
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'FrmZNA505
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(880, 538)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdBackup)
        Me.Controls.Add(Me.CmdRestore)
        Me.Controls.Add(Me.CmdExit)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmZNA505"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إدارة أنماط بطاقات المناقلة ..."
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents NumDoc01 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Note01 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents NumDoc02 As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Note02 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Note03 As System.Windows.Forms.Label
    Friend WithEvents Note04 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Note105 As System.Windows.Forms.ComboBox
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Note106 As System.Windows.Forms.ComboBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Note108 As System.Windows.Forms.ComboBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Note107 As System.Windows.Forms.ComboBox
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Note109 As System.Windows.Forms.ComboBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Note110 As System.Windows.Forms.TextBox
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Note111 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ListCols As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListChecks As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdBackup As System.Windows.Forms.Button
    Friend WithEvents CmdRestore As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
