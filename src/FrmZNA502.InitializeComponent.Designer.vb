Partial Class FrmZNA502
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ' Laid out on FrmZNA501's pattern: the header box, the navigator and the bottom buttons are
        ' FrmZNA501's, and so are the images. Captions and option lists come from C_Labels.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZNA501))
        GroupBox06 = New Windows.Forms.GroupBox
        NumDoc01 = New Windows.Forms.TextBox
        Note01 = New Windows.Forms.TextBox
        Label22 = New Windows.Forms.Label
        Label67 = New Windows.Forms.Label
        NumDoc02 = New Windows.Forms.TextBox
        Note02 = New Windows.Forms.TextBox
        Label69 = New Windows.Forms.Label
        Label68 = New Windows.Forms.Label
        NoInv = New Windows.Forms.ComboBox
        Label08 = New Windows.Forms.Label
        Label71 = New Windows.Forms.Label
        Note03 = New Windows.Forms.Label
        Note04 = New Windows.Forms.Label
        FlowLayoutPanel1 = New Windows.Forms.FlowLayoutPanel
        MoveLast = New Windows.Forms.Button
        MoveNext = New Windows.Forms.Button
        SFindText = New Windows.Forms.TextBox
        MovePrevious = New Windows.Forms.Button
        MoveFirst = New Windows.Forms.Button
        CmdExit = New Windows.Forms.Button
        CmdSave = New Windows.Forms.Button
        CmdNew = New Windows.Forms.Button
        CmdBackup = New Windows.Forms.Button
        CmdRestore = New Windows.Forms.Button
        GroupBox02 = New Windows.Forms.GroupBox
        Note05 = New Windows.Forms.TextBox
        Label09 = New Windows.Forms.Label
        Name05 = New Windows.Forms.Label
        Note06 = New Windows.Forms.TextBox
        Label02 = New Windows.Forms.Label
        Name06 = New Windows.Forms.Label
        Note07 = New Windows.Forms.TextBox
        Label04 = New Windows.Forms.Label
        Name07 = New Windows.Forms.Label
        Note08 = New Windows.Forms.TextBox
        Label06 = New Windows.Forms.Label
        Name08 = New Windows.Forms.Label
        Note09 = New Windows.Forms.TextBox
        Label05 = New Windows.Forms.Label
        Name09 = New Windows.Forms.Label
        Note10 = New Windows.Forms.TextBox
        Label11 = New Windows.Forms.Label
        Name10 = New Windows.Forms.Label
        Note11 = New Windows.Forms.TextBox
        Label10 = New Windows.Forms.Label
        Name11 = New Windows.Forms.Label
        Note12 = New Windows.Forms.TextBox
        Label12 = New Windows.Forms.Label
        Name12 = New Windows.Forms.Label
        Note13 = New Windows.Forms.TextBox
        Label14 = New Windows.Forms.Label
        Name13 = New Windows.Forms.Label
        Note14 = New Windows.Forms.TextBox
        Label20 = New Windows.Forms.Label
        Name14 = New Windows.Forms.Label
        GroupBox03 = New Windows.Forms.GroupBox
        Note69 = New Windows.Forms.TextBox
        Label01 = New Windows.Forms.Label
        Note15 = New Windows.Forms.ComboBox
        Label15 = New Windows.Forms.Label
        Note16 = New Windows.Forms.ComboBox
        Label16 = New Windows.Forms.Label
        Note217 = New Windows.Forms.ComboBox
        Label07 = New Windows.Forms.Label
        Note17 = New Windows.Forms.ComboBox
        Label17 = New Windows.Forms.Label
        Note18 = New Windows.Forms.ComboBox
        Label18 = New Windows.Forms.Label
        Note19 = New Windows.Forms.ComboBox
        Label19 = New Windows.Forms.Label
        Note70 = New Windows.Forms.ComboBox
        Label03 = New Windows.Forms.Label
        Note20 = New Windows.Forms.TextBox
        Note21 = New Windows.Forms.ComboBox
        Label25 = New Windows.Forms.Label
        Note22 = New Windows.Forms.TextBox
        Label23 = New Windows.Forms.Label
        Label24 = New Windows.Forms.Label
        GroupBox01 = New Windows.Forms.GroupBox
        Note23_42 = New Windows.Forms.CheckedListBox
        CmdFields = New Windows.Forms.Button
        GroupBox05 = New Windows.Forms.GroupBox
        Note93_115 = New Windows.Forms.CheckedListBox
        CmdButtons = New Windows.Forms.Button
        GroupBox07 = New Windows.Forms.GroupBox
        Note71_73 = New Windows.Forms.CheckedListBox
        GroupBox08 = New Windows.Forms.GroupBox
        Note74_76 = New Windows.Forms.CheckedListBox
        GroupBox04 = New Windows.Forms.GroupBox
        Note43_70 = New Windows.Forms.CheckedListBox
        GroupBox10 = New Windows.Forms.GroupBox
        Note77 = New Windows.Forms.CheckedListBox
        GroupBox11 = New Windows.Forms.GroupBox
        Note78_81 = New Windows.Forms.CheckedListBox
        GroupBox12 = New Windows.Forms.GroupBox
        Note82_92 = New Windows.Forms.CheckedListBox
        ColorDialog1 = New Windows.Forms.ColorDialog
        GroupBox01.SuspendLayout()
        GroupBox02.SuspendLayout()
        GroupBox03.SuspendLayout()
        GroupBox04.SuspendLayout()
        GroupBox05.SuspendLayout()
        GroupBox06.SuspendLayout()
        GroupBox07.SuspendLayout()
        GroupBox08.SuspendLayout()
        GroupBox10.SuspendLayout()
        GroupBox11.SuspendLayout()
        GroupBox12.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox06
        '
        Me.GroupBox06.Controls.Add(Me.Label71)
        Me.GroupBox06.Controls.Add(Me.Note04)
        Me.GroupBox06.Controls.Add(Me.Note03)
        Me.GroupBox06.Controls.Add(Me.Label08)
        Me.GroupBox06.Controls.Add(Me.Label68)
        Me.GroupBox06.Controls.Add(Me.Note02)
        Me.GroupBox06.Controls.Add(Me.Label69)
        Me.GroupBox06.Controls.Add(Me.NumDoc02)
        Me.GroupBox06.Controls.Add(Me.Label67)
        Me.GroupBox06.Controls.Add(Me.Note01)
        Me.GroupBox06.Controls.Add(Me.Label22)
        Me.GroupBox06.Controls.Add(Me.NumDoc01)
        Me.GroupBox06.Controls.Add(Me.NoInv)
        Me.GroupBox06.Location = New System.Drawing.Point(8, 2)
        Me.GroupBox06.Name = "GroupBox06"
        Me.GroupBox06.Size = New System.Drawing.Size(529, 90)
        Me.GroupBox06.TabIndex = 0
        Me.GroupBox06.TabStop = False
        '
        'NumDoc01
        '
        Me.NumDoc01.AccessibleDescription = "S"
        Me.NumDoc01.AccessibleName = "K"
        Me.NumDoc01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumDoc01.Location = New System.Drawing.Point(335, 12)
        Me.NumDoc01.MaxLength = 15
        Me.NumDoc01.Name = "NumDoc01"
        Me.NumDoc01.Size = New System.Drawing.Size(120, 23)
        Me.NumDoc01.TabIndex = 0
        '
        'Note01
        '
        Me.Note01.AccessibleDescription = "S"
        Me.Note01.AccessibleName = "K"
        Me.Note01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note01.Location = New System.Drawing.Point(8, 12)
        Me.Note01.MaxLength = 255
        Me.Note01.Name = "Note01"
        Me.Note01.Size = New System.Drawing.Size(227, 23)
        Me.Note01.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(458, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 13)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "الإختصار : "
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.Color.Navy
        Me.Label67.Location = New System.Drawing.Point(238, 16)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(46, 13)
        Me.Label67.TabIndex = 54
        Me.Label67.Text = "الإسم : "
        '
        'NumDoc02
        '
        Me.NumDoc02.AccessibleDescription = "S"
        Me.NumDoc02.AccessibleName = "K"
        Me.NumDoc02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumDoc02.Location = New System.Drawing.Point(335, 36)
        Me.NumDoc02.MaxLength = 15
        Me.NumDoc02.Name = "NumDoc02"
        Me.NumDoc02.RightToLeft = Windows.Forms.RightToLeft.No
        Me.NumDoc02.Size = New System.Drawing.Size(120, 23)
        Me.NumDoc02.TabIndex = 2
        '
        'Note02
        '
        Me.Note02.AccessibleDescription = "S"
        Me.Note02.AccessibleName = "K"
        Me.Note02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note02.Location = New System.Drawing.Point(8, 36)
        Me.Note02.MaxLength = 255
        Me.Note02.Name = "Note02"
        Me.Note02.RightToLeft = Windows.Forms.RightToLeft.No
        Me.Note02.Size = New System.Drawing.Size(227, 23)
        Me.Note02.TabIndex = 3
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.Color.Navy
        Me.Label69.Location = New System.Drawing.Point(458, 40)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(58, 13)
        Me.Label69.TabIndex = 56
        Me.Label69.Text = "Shortcut : "
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.Color.Navy
        Me.Label68.Location = New System.Drawing.Point(238, 40)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(44, 13)
        Me.Label68.TabIndex = 58
        Me.Label68.Text = "Name : "
        '
        'NoInv
        '
        Me.NoInv.AccessibleDescription = "S"
        Me.NoInv.AccessibleName = "K"
        Me.NoInv.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Location = New System.Drawing.Point(335, 60)
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(120, 24)
        Me.NoInv.TabIndex = 4
        '
        'Label08
        '
        Me.Label08.AutoSize = True
        Me.Label08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label08.ForeColor = System.Drawing.Color.Navy
        Me.Label08.Location = New System.Drawing.Point(458, 64)
        Me.Label08.Name = "Label08"
        Me.Label08.Size = New System.Drawing.Size(68, 13)
        Me.Label08.TabIndex = 59
        Me.Label08.Text = "نوع العملية : "
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Navy
        Me.Label71.Location = New System.Drawing.Point(160, 67)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(72, 13)
        Me.Label71.TabIndex = 104
        Me.Label71.Text = "ألوان الجدول : "
        '
        'Note03
        '
        Me.Note03.BackColor = System.Drawing.Color.White
        Me.Note03.Cursor = Windows.Forms.Cursors.Hand
        Me.Note03.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note03.ForeColor = System.Drawing.Color.DarkGreen
        Me.Note03.Location = New System.Drawing.Point(88, 67)
        Me.Note03.Name = "Note03"
        Me.Note03.Size = New System.Drawing.Size(60, 13)
        Me.Note03.TabIndex = 102
        Me.Note03.Tag = "255; 255; 255"
        Me.Note03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Note04
        '
        Me.Note04.BackColor = System.Drawing.Color.Cyan
        Me.Note04.Cursor = Windows.Forms.Cursors.Hand
        Me.Note04.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note04.ForeColor = System.Drawing.Color.DarkGreen
        Me.Note04.Location = New System.Drawing.Point(9, 67)
        Me.Note04.Name = "Note04"
        Me.Note04.Size = New System.Drawing.Size(60, 13)
        Me.Note04.TabIndex = 103
        Me.Note04.Tag = "128; 255; 255"
        Me.Note04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(540, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 19
        '
        'MoveLast
        '
        Me.MoveLast.BackgroundImage = CType(resources.GetObject("MoveLast.BackgroundImage"), System.Drawing.Image)
        Me.MoveLast.BackgroundImageLayout = Windows.Forms.ImageLayout.Stretch
        Me.MoveLast.Cursor = Windows.Forms.Cursors.Hand
        Me.MoveLast.Location = New System.Drawing.Point(238, 3)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(40, 22)
        Me.MoveLast.TabIndex = 3
        Me.MoveLast.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.BackgroundImage = CType(resources.GetObject("MoveNext.BackgroundImage"), System.Drawing.Image)
        Me.MoveNext.BackgroundImageLayout = Windows.Forms.ImageLayout.Stretch
        Me.MoveNext.Cursor = Windows.Forms.Cursors.Hand
        Me.MoveNext.Location = New System.Drawing.Point(192, 3)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(40, 22)
        Me.MoveNext.TabIndex = 2
        Me.MoveNext.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'SFindText
        '
        Me.SFindText.BackColor = System.Drawing.SystemColors.Window
        Me.SFindText.BorderStyle = Windows.Forms.BorderStyle.None
        Me.SFindText.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SFindText.Location = New System.Drawing.Point(95, 3)
        Me.SFindText.MaxLength = 0
        Me.SFindText.Name = "SFindText"
        Me.SFindText.ReadOnly = True
        Me.SFindText.RightToLeft = Windows.Forms.RightToLeft.No
        Me.SFindText.Size = New System.Drawing.Size(91, 20)
        Me.SFindText.TabIndex = 4
        Me.SFindText.TabStop = False
        Me.SFindText.TextAlign = Windows.Forms.HorizontalAlignment.Center
        '
        'MovePrevious
        '
        Me.MovePrevious.BackgroundImage = CType(resources.GetObject("MovePrevious.BackgroundImage"), System.Drawing.Image)
        Me.MovePrevious.BackgroundImageLayout = Windows.Forms.ImageLayout.Stretch
        Me.MovePrevious.Cursor = Windows.Forms.Cursors.Hand
        Me.MovePrevious.Location = New System.Drawing.Point(49, 3)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(40, 22)
        Me.MovePrevious.TabIndex = 1
        Me.MovePrevious.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.BackgroundImage = CType(resources.GetObject("MoveFirst.BackgroundImage"), System.Drawing.Image)
        Me.MoveFirst.BackgroundImageLayout = Windows.Forms.ImageLayout.Stretch
        Me.MoveFirst.Cursor = Windows.Forms.Cursors.Hand
        Me.MoveFirst.Location = New System.Drawing.Point(3, 3)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(40, 22)
        Me.MoveFirst.TabIndex = 0
        Me.MoveFirst.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left), Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 565)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 16
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left), Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(709, 565)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 12
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left), Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(599, 565)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 13
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdBackup
        '
        Me.CmdBackup.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left), Windows.Forms.AnchorStyles)
        Me.CmdBackup.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdBackup.Location = New System.Drawing.Point(489, 565)
        Me.CmdBackup.Name = "CmdBackup"
        Me.CmdBackup.Size = New System.Drawing.Size(104, 28)
        Me.CmdBackup.TabIndex = 14
        Me.CmdBackup.Text = "Backup"
        Me.CmdBackup.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBackup.UseVisualStyleBackColor = True
        '
        'CmdRestore
        '
        Me.CmdRestore.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left), Windows.Forms.AnchorStyles)
        Me.CmdRestore.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdRestore.Location = New System.Drawing.Point(379, 565)
        Me.CmdRestore.Name = "CmdRestore"
        Me.CmdRestore.Size = New System.Drawing.Size(104, 28)
        Me.CmdRestore.TabIndex = 15
        Me.CmdRestore.Text = "Restore"
        Me.CmdRestore.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdRestore.UseVisualStyleBackColor = True
        '
        'GroupBox02
        '
        Me.GroupBox02.Controls.Add(Me.Name14)
        Me.GroupBox02.Controls.Add(Me.Label20)
        Me.GroupBox02.Controls.Add(Me.Note14)
        Me.GroupBox02.Controls.Add(Me.Name13)
        Me.GroupBox02.Controls.Add(Me.Label14)
        Me.GroupBox02.Controls.Add(Me.Note13)
        Me.GroupBox02.Controls.Add(Me.Name12)
        Me.GroupBox02.Controls.Add(Me.Label12)
        Me.GroupBox02.Controls.Add(Me.Note12)
        Me.GroupBox02.Controls.Add(Me.Name11)
        Me.GroupBox02.Controls.Add(Me.Label10)
        Me.GroupBox02.Controls.Add(Me.Note11)
        Me.GroupBox02.Controls.Add(Me.Name10)
        Me.GroupBox02.Controls.Add(Me.Label11)
        Me.GroupBox02.Controls.Add(Me.Note10)
        Me.GroupBox02.Controls.Add(Me.Name09)
        Me.GroupBox02.Controls.Add(Me.Label05)
        Me.GroupBox02.Controls.Add(Me.Note09)
        Me.GroupBox02.Controls.Add(Me.Name08)
        Me.GroupBox02.Controls.Add(Me.Label06)
        Me.GroupBox02.Controls.Add(Me.Note08)
        Me.GroupBox02.Controls.Add(Me.Name07)
        Me.GroupBox02.Controls.Add(Me.Label04)
        Me.GroupBox02.Controls.Add(Me.Note07)
        Me.GroupBox02.Controls.Add(Me.Name06)
        Me.GroupBox02.Controls.Add(Me.Label02)
        Me.GroupBox02.Controls.Add(Me.Note06)
        Me.GroupBox02.Controls.Add(Me.Name05)
        Me.GroupBox02.Controls.Add(Me.Label09)
        Me.GroupBox02.Controls.Add(Me.Note05)
        Me.GroupBox02.Location = New System.Drawing.Point(8, 94)
        Me.GroupBox02.Name = "GroupBox02"
        Me.GroupBox02.Size = New System.Drawing.Size(355, 266)
        Me.GroupBox02.TabIndex = 1
        Me.GroupBox02.TabStop = False
        '
        'Note05
        '
        Me.Note05.AccessibleDescription = "N"
        Me.Note05.AccessibleName = "K"
        Me.Note05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note05.MaxLength = 9
        Me.Note05.Location = New System.Drawing.Point(165, 14)
        Me.Note05.Name = "Note05"
        Me.Note05.Size = New System.Drawing.Size(92, 23)
        Me.Note05.TabIndex = 0
        '
        'Label09
        '
        Me.Label09.AutoSize = True
        Me.Label09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label09.ForeColor = System.Drawing.Color.Navy
        Me.Label09.Location = New System.Drawing.Point(260, 18)
        Me.Label09.Name = "Label09"
        Me.Label09.Size = New System.Drawing.Size(88, 13)
        Me.Label09.TabIndex = 50
        '
        'Name05
        '
        Me.Name05.BackColor = System.Drawing.Color.Lavender
        Me.Name05.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name05.Location = New System.Drawing.Point(8, 18)
        Me.Name05.Name = "Name05"
        Me.Name05.Size = New System.Drawing.Size(151, 17)
        Me.Name05.TabIndex = 70
        Me.Name05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note06
        '
        Me.Note06.AccessibleDescription = "N"
        Me.Note06.AccessibleName = "K"
        Me.Note06.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note06.MaxLength = 9
        Me.Note06.Location = New System.Drawing.Point(165, 38)
        Me.Note06.Name = "Note06"
        Me.Note06.Size = New System.Drawing.Size(92, 23)
        Me.Note06.TabIndex = 1
        '
        'Label02
        '
        Me.Label02.AutoSize = True
        Me.Label02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label02.ForeColor = System.Drawing.Color.Navy
        Me.Label02.Location = New System.Drawing.Point(260, 42)
        Me.Label02.Name = "Label02"
        Me.Label02.Size = New System.Drawing.Size(88, 13)
        Me.Label02.TabIndex = 51
        '
        'Name06
        '
        Me.Name06.BackColor = System.Drawing.Color.Lavender
        Me.Name06.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name06.Location = New System.Drawing.Point(8, 42)
        Me.Name06.Name = "Name06"
        Me.Name06.Size = New System.Drawing.Size(151, 17)
        Me.Name06.TabIndex = 71
        Me.Name06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note07
        '
        Me.Note07.AccessibleDescription = "N"
        Me.Note07.AccessibleName = "K"
        Me.Note07.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note07.MaxLength = 9
        Me.Note07.Location = New System.Drawing.Point(165, 62)
        Me.Note07.Name = "Note07"
        Me.Note07.Size = New System.Drawing.Size(92, 23)
        Me.Note07.TabIndex = 2
        '
        'Label04
        '
        Me.Label04.AutoSize = True
        Me.Label04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label04.ForeColor = System.Drawing.Color.Navy
        Me.Label04.Location = New System.Drawing.Point(260, 66)
        Me.Label04.Name = "Label04"
        Me.Label04.Size = New System.Drawing.Size(88, 13)
        Me.Label04.TabIndex = 52
        '
        'Name07
        '
        Me.Name07.BackColor = System.Drawing.Color.Lavender
        Me.Name07.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name07.Location = New System.Drawing.Point(8, 66)
        Me.Name07.Name = "Name07"
        Me.Name07.Size = New System.Drawing.Size(151, 17)
        Me.Name07.TabIndex = 72
        Me.Name07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note08
        '
        Me.Note08.AccessibleDescription = "N"
        Me.Note08.AccessibleName = "K"
        Me.Note08.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note08.MaxLength = 9
        Me.Note08.Location = New System.Drawing.Point(165, 86)
        Me.Note08.Name = "Note08"
        Me.Note08.Size = New System.Drawing.Size(92, 23)
        Me.Note08.TabIndex = 3
        '
        'Label06
        '
        Me.Label06.AutoSize = True
        Me.Label06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label06.ForeColor = System.Drawing.Color.Navy
        Me.Label06.Location = New System.Drawing.Point(260, 90)
        Me.Label06.Name = "Label06"
        Me.Label06.Size = New System.Drawing.Size(88, 13)
        Me.Label06.TabIndex = 53
        '
        'Name08
        '
        Me.Name08.BackColor = System.Drawing.Color.Lavender
        Me.Name08.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name08.Location = New System.Drawing.Point(8, 90)
        Me.Name08.Name = "Name08"
        Me.Name08.Size = New System.Drawing.Size(151, 17)
        Me.Name08.TabIndex = 73
        Me.Name08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note09
        '
        Me.Note09.AccessibleDescription = "N"
        Me.Note09.AccessibleName = "K"
        Me.Note09.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note09.MaxLength = 9
        Me.Note09.Location = New System.Drawing.Point(165, 110)
        Me.Note09.Name = "Note09"
        Me.Note09.Size = New System.Drawing.Size(92, 23)
        Me.Note09.TabIndex = 4
        '
        'Label05
        '
        Me.Label05.AutoSize = True
        Me.Label05.Cursor = Windows.Forms.Cursors.Hand
        Me.Label05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label05.ForeColor = System.Drawing.Color.Navy
        Me.Label05.Location = New System.Drawing.Point(260, 114)
        Me.Label05.Name = "Label05"
        Me.Label05.Size = New System.Drawing.Size(88, 13)
        Me.Label05.TabIndex = 54
        '
        'Name09
        '
        Me.Name09.BackColor = System.Drawing.Color.Lavender
        Me.Name09.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name09.Location = New System.Drawing.Point(8, 114)
        Me.Name09.Name = "Name09"
        Me.Name09.Size = New System.Drawing.Size(151, 17)
        Me.Name09.TabIndex = 74
        Me.Name09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note10
        '
        Me.Note10.AccessibleDescription = "N"
        Me.Note10.AccessibleName = "K"
        Me.Note10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note10.MaxLength = 9
        Me.Note10.Location = New System.Drawing.Point(165, 134)
        Me.Note10.Name = "Note10"
        Me.Note10.Size = New System.Drawing.Size(92, 23)
        Me.Note10.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(260, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 55
        '
        'Name10
        '
        Me.Name10.BackColor = System.Drawing.Color.Lavender
        Me.Name10.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name10.Location = New System.Drawing.Point(8, 138)
        Me.Name10.Name = "Name10"
        Me.Name10.Size = New System.Drawing.Size(151, 17)
        Me.Name10.TabIndex = 75
        Me.Name10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note11
        '
        Me.Note11.AccessibleDescription = "N"
        Me.Note11.AccessibleName = "K"
        Me.Note11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note11.MaxLength = 9
        Me.Note11.Location = New System.Drawing.Point(165, 158)
        Me.Note11.Name = "Note11"
        Me.Note11.Size = New System.Drawing.Size(92, 23)
        Me.Note11.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Cursor = Windows.Forms.Cursors.Hand
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(260, 162)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 13)
        Me.Label10.TabIndex = 56
        '
        'Name11
        '
        Me.Name11.BackColor = System.Drawing.Color.Lavender
        Me.Name11.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name11.Location = New System.Drawing.Point(8, 162)
        Me.Name11.Name = "Name11"
        Me.Name11.Size = New System.Drawing.Size(151, 17)
        Me.Name11.TabIndex = 76
        Me.Name11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note12
        '
        Me.Note12.AccessibleDescription = "N"
        Me.Note12.AccessibleName = "K"
        Me.Note12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note12.MaxLength = 9
        Me.Note12.Location = New System.Drawing.Point(165, 182)
        Me.Note12.Name = "Note12"
        Me.Note12.Size = New System.Drawing.Size(92, 23)
        Me.Note12.TabIndex = 7
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(260, 186)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 13)
        Me.Label12.TabIndex = 57
        '
        'Name12
        '
        Me.Name12.BackColor = System.Drawing.Color.Lavender
        Me.Name12.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name12.Location = New System.Drawing.Point(8, 186)
        Me.Name12.Name = "Name12"
        Me.Name12.Size = New System.Drawing.Size(151, 17)
        Me.Name12.TabIndex = 77
        Me.Name12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note13
        '
        Me.Note13.AccessibleDescription = "N"
        Me.Note13.AccessibleName = "K"
        Me.Note13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note13.MaxLength = 9
        Me.Note13.Location = New System.Drawing.Point(165, 206)
        Me.Note13.Name = "Note13"
        Me.Note13.Size = New System.Drawing.Size(92, 23)
        Me.Note13.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(260, 210)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 13)
        Me.Label14.TabIndex = 58
        '
        'Name13
        '
        Me.Name13.BackColor = System.Drawing.Color.Lavender
        Me.Name13.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name13.Location = New System.Drawing.Point(8, 210)
        Me.Name13.Name = "Name13"
        Me.Name13.Size = New System.Drawing.Size(151, 17)
        Me.Name13.TabIndex = 78
        Me.Name13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Note14
        '
        Me.Note14.AccessibleDescription = "N"
        Me.Note14.AccessibleName = "K"
        Me.Note14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note14.MaxLength = 9
        Me.Note14.Location = New System.Drawing.Point(165, 230)
        Me.Note14.Name = "Note14"
        Me.Note14.Size = New System.Drawing.Size(92, 23)
        Me.Note14.TabIndex = 9
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(260, 234)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 13)
        Me.Label20.TabIndex = 59
        '
        'Name14
        '
        Me.Name14.BackColor = System.Drawing.Color.Lavender
        Me.Name14.FlatStyle = Windows.Forms.FlatStyle.System
        Me.Name14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name14.Location = New System.Drawing.Point(8, 234)
        Me.Name14.Name = "Name14"
        Me.Name14.Size = New System.Drawing.Size(151, 17)
        Me.Name14.TabIndex = 79
        Me.Name14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox03
        '
        Me.GroupBox03.Controls.Add(Me.Label24)
        Me.GroupBox03.Controls.Add(Me.Label23)
        Me.GroupBox03.Controls.Add(Me.Note22)
        Me.GroupBox03.Controls.Add(Me.Label25)
        Me.GroupBox03.Controls.Add(Me.Note21)
        Me.GroupBox03.Controls.Add(Me.Note20)
        Me.GroupBox03.Controls.Add(Me.Label03)
        Me.GroupBox03.Controls.Add(Me.Note70)
        Me.GroupBox03.Controls.Add(Me.Label19)
        Me.GroupBox03.Controls.Add(Me.Note19)
        Me.GroupBox03.Controls.Add(Me.Label18)
        Me.GroupBox03.Controls.Add(Me.Note18)
        Me.GroupBox03.Controls.Add(Me.Label17)
        Me.GroupBox03.Controls.Add(Me.Note17)
        Me.GroupBox03.Controls.Add(Me.Label07)
        Me.GroupBox03.Controls.Add(Me.Note217)
        Me.GroupBox03.Controls.Add(Me.Label16)
        Me.GroupBox03.Controls.Add(Me.Note16)
        Me.GroupBox03.Controls.Add(Me.Label15)
        Me.GroupBox03.Controls.Add(Me.Note15)
        Me.GroupBox03.Controls.Add(Me.Label01)
        Me.GroupBox03.Controls.Add(Me.Note69)
        Me.GroupBox03.Location = New System.Drawing.Point(543, 31)
        Me.GroupBox03.Name = "GroupBox03"
        Me.GroupBox03.Size = New System.Drawing.Size(275, 282)
        Me.GroupBox03.TabIndex = 3
        Me.GroupBox03.TabStop = False
        '
        'Note69
        '
        Me.Note69.AccessibleDescription = "R"
        Me.Note69.AccessibleName = "K"
        Me.Note69.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note69.MaxLength = 9
        Me.Note69.Location = New System.Drawing.Point(8, 14)
        Me.Note69.Name = "Note69"
        Me.Note69.Size = New System.Drawing.Size(127, 23)
        Me.Note69.TabIndex = 0
        '
        'Label01
        '
        Me.Label01.AutoSize = True
        Me.Label01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label01.ForeColor = System.Drawing.Color.Navy
        Me.Label01.Location = New System.Drawing.Point(138, 18)
        Me.Label01.Name = "Label01"
        Me.Label01.Size = New System.Drawing.Size(132, 13)
        Me.Label01.TabIndex = 40
        '
        'Note15
        '
        Me.Note15.AccessibleDescription = "S"
        Me.Note15.AccessibleName = "K"
        Me.Note15.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note15.FormattingEnabled = True
        Me.Note15.Location = New System.Drawing.Point(8, 40)
        Me.Note15.Name = "Note15"
        Me.Note15.Size = New System.Drawing.Size(127, 24)
        Me.Note15.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(138, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(132, 13)
        Me.Label15.TabIndex = 41
        '
        'Note16
        '
        Me.Note16.AccessibleDescription = "S"
        Me.Note16.AccessibleName = "K"
        Me.Note16.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note16.FormattingEnabled = True
        Me.Note16.Location = New System.Drawing.Point(8, 66)
        Me.Note16.Name = "Note16"
        Me.Note16.Size = New System.Drawing.Size(127, 24)
        Me.Note16.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(138, 70)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(132, 13)
        Me.Label16.TabIndex = 42
        '
        'Note217
        '
        Me.Note217.AccessibleDescription = "S"
        Me.Note217.AccessibleName = "K"
        Me.Note217.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note217.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note217.FormattingEnabled = True
        Me.Note217.Location = New System.Drawing.Point(8, 92)
        Me.Note217.Name = "Note217"
        Me.Note217.Size = New System.Drawing.Size(127, 24)
        Me.Note217.TabIndex = 3
        '
        'Label07
        '
        Me.Label07.AutoSize = True
        Me.Label07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label07.ForeColor = System.Drawing.Color.Navy
        Me.Label07.Location = New System.Drawing.Point(138, 96)
        Me.Label07.Name = "Label07"
        Me.Label07.Size = New System.Drawing.Size(132, 13)
        Me.Label07.TabIndex = 43
        '
        'Note17
        '
        Me.Note17.AccessibleDescription = "S"
        Me.Note17.AccessibleName = "K"
        Me.Note17.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note17.FormattingEnabled = True
        Me.Note17.Location = New System.Drawing.Point(8, 118)
        Me.Note17.Name = "Note17"
        Me.Note17.Size = New System.Drawing.Size(127, 24)
        Me.Note17.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(138, 122)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(132, 13)
        Me.Label17.TabIndex = 44
        '
        'Note18
        '
        Me.Note18.AccessibleDescription = "S"
        Me.Note18.AccessibleName = "K"
        Me.Note18.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note18.FormattingEnabled = True
        Me.Note18.Location = New System.Drawing.Point(8, 144)
        Me.Note18.Name = "Note18"
        Me.Note18.Size = New System.Drawing.Size(127, 24)
        Me.Note18.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(138, 148)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(132, 13)
        Me.Label18.TabIndex = 45
        '
        'Note19
        '
        Me.Note19.AccessibleDescription = "S"
        Me.Note19.AccessibleName = "K"
        Me.Note19.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note19.FormattingEnabled = True
        Me.Note19.Location = New System.Drawing.Point(8, 170)
        Me.Note19.Name = "Note19"
        Me.Note19.Size = New System.Drawing.Size(127, 24)
        Me.Note19.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(138, 174)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(132, 13)
        Me.Label19.TabIndex = 46
        '
        'Note70
        '
        Me.Note70.AccessibleDescription = "S"
        Me.Note70.AccessibleName = "K"
        Me.Note70.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note70.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note70.FormattingEnabled = True
        Me.Note70.Location = New System.Drawing.Point(8, 196)
        Me.Note70.Name = "Note70"
        Me.Note70.Size = New System.Drawing.Size(127, 24)
        Me.Note70.TabIndex = 7
        '
        'Label03
        '
        Me.Label03.AutoSize = True
        Me.Label03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label03.ForeColor = System.Drawing.Color.Navy
        Me.Label03.Location = New System.Drawing.Point(138, 200)
        Me.Label03.Name = "Label03"
        Me.Label03.Size = New System.Drawing.Size(132, 13)
        Me.Label03.TabIndex = 47
        '
        'Note20
        '
        Me.Note20.AccessibleDescription = "S"
        Me.Note20.AccessibleName = "K"
        Me.Note20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note20.MaxLength = 3
        Me.Note20.Location = New System.Drawing.Point(73, 222)
        Me.Note20.Name = "Note20"
        Me.Note20.Size = New System.Drawing.Size(62, 23)
        Me.Note20.TabIndex = 8
        '
        'Note21
        '
        Me.Note21.AccessibleDescription = "S"
        Me.Note21.AccessibleName = "K"
        Me.Note21.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note21.FormattingEnabled = True
        Me.Note21.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.Note21.Location = New System.Drawing.Point(8, 222)
        Me.Note21.Name = "Note21"
        Me.Note21.Size = New System.Drawing.Size(62, 24)
        Me.Note21.TabIndex = 9
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(138, 226)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(132, 13)
        Me.Label25.TabIndex = 48
        '
        'Note22
        '
        Me.Note22.AccessibleDescription = "R"
        Me.Note22.AccessibleName = "K"
        Me.Note22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note22.MaxLength = 9
        Me.Note22.Location = New System.Drawing.Point(34, 248)
        Me.Note22.Name = "Note22"
        Me.Note22.Size = New System.Drawing.Size(101, 23)
        Me.Note22.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(8, 252)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(20, 17)
        Me.Label23.TabIndex = 60
        Me.Label23.Text = "%"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(138, 252)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(132, 13)
        Me.Label24.TabIndex = 49
        '
        'GroupBox01
        '
        Me.GroupBox01.Controls.Add(Me.CmdFields)
        Me.GroupBox01.Controls.Add(Me.Note23_42)
        Me.GroupBox01.Location = New System.Drawing.Point(369, 94)
        Me.GroupBox01.Name = "GroupBox01"
        Me.GroupBox01.Size = New System.Drawing.Size(168, 150)
        Me.GroupBox01.TabIndex = 2
        Me.GroupBox01.TabStop = False
        '
        'Note23_42
        '
        Me.Note23_42.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note23_42.ForeColor = System.Drawing.Color.Black
        Me.Note23_42.FormattingEnabled = True
        Me.Note23_42.Location = New System.Drawing.Point(8, 18)
        Me.Note23_42.Name = "Note23_42"
        Me.Note23_42.Size = New System.Drawing.Size(152, 89)
        Me.Note23_42.TabIndex = 0
        '
        'CmdFields
        '
        Me.CmdFields.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdFields.Location = New System.Drawing.Point(8, 113)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(152, 28)
        Me.CmdFields.TabIndex = 1
        Me.CmdFields.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'GroupBox05
        '
        Me.GroupBox05.Controls.Add(Me.CmdButtons)
        Me.GroupBox05.Controls.Add(Me.Note93_115)
        Me.GroupBox05.Location = New System.Drawing.Point(369, 246)
        Me.GroupBox05.Name = "GroupBox05"
        Me.GroupBox05.Size = New System.Drawing.Size(168, 150)
        Me.GroupBox05.TabIndex = 4
        Me.GroupBox05.TabStop = False
        '
        'Note93_115
        '
        Me.Note93_115.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note93_115.ForeColor = System.Drawing.Color.Black
        Me.Note93_115.FormattingEnabled = True
        Me.Note93_115.Location = New System.Drawing.Point(8, 18)
        Me.Note93_115.Name = "Note93_115"
        Me.Note93_115.Size = New System.Drawing.Size(152, 89)
        Me.Note93_115.TabIndex = 0
        '
        'CmdButtons
        '
        Me.CmdButtons.Cursor = Windows.Forms.Cursors.Hand
        Me.CmdButtons.Location = New System.Drawing.Point(8, 113)
        Me.CmdButtons.Name = "CmdButtons"
        Me.CmdButtons.Size = New System.Drawing.Size(152, 28)
        Me.CmdButtons.TabIndex = 1
        Me.CmdButtons.TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdButtons.UseVisualStyleBackColor = True
        '
        'GroupBox07
        '
        Me.GroupBox07.Controls.Add(Me.Note71_73)
        Me.GroupBox07.Location = New System.Drawing.Point(369, 398)
        Me.GroupBox07.Name = "GroupBox07"
        Me.GroupBox07.Size = New System.Drawing.Size(168, 78)
        Me.GroupBox07.TabIndex = 6
        Me.GroupBox07.TabStop = False
        '
        'Note71_73
        '
        Me.Note71_73.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note71_73.ForeColor = System.Drawing.Color.Black
        Me.Note71_73.FormattingEnabled = True
        Me.Note71_73.Location = New System.Drawing.Point(8, 18)
        Me.Note71_73.Name = "Note71_73"
        Me.Note71_73.Size = New System.Drawing.Size(152, 55)
        Me.Note71_73.TabIndex = 0
        '
        'GroupBox08
        '
        Me.GroupBox08.Controls.Add(Me.Note74_76)
        Me.GroupBox08.Location = New System.Drawing.Point(369, 478)
        Me.GroupBox08.Name = "GroupBox08"
        Me.GroupBox08.Size = New System.Drawing.Size(168, 78)
        Me.GroupBox08.TabIndex = 7
        Me.GroupBox08.TabStop = False
        '
        'Note74_76
        '
        Me.Note74_76.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note74_76.ForeColor = System.Drawing.Color.Black
        Me.Note74_76.FormattingEnabled = True
        Me.Note74_76.Location = New System.Drawing.Point(8, 18)
        Me.Note74_76.Name = "Note74_76"
        Me.Note74_76.Size = New System.Drawing.Size(152, 55)
        Me.Note74_76.TabIndex = 0
        '
        'GroupBox04
        '
        Me.GroupBox04.Controls.Add(Me.Note43_70)
        Me.GroupBox04.Location = New System.Drawing.Point(8, 362)
        Me.GroupBox04.Name = "GroupBox04"
        Me.GroupBox04.Size = New System.Drawing.Size(355, 194)
        Me.GroupBox04.TabIndex = 5
        Me.GroupBox04.TabStop = False
        '
        'Note43_70
        '
        Me.Note43_70.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note43_70.ForeColor = System.Drawing.Color.Black
        Me.Note43_70.FormattingEnabled = True
        Me.Note43_70.Location = New System.Drawing.Point(8, 18)
        Me.Note43_70.Name = "Note43_70"
        Me.Note43_70.Size = New System.Drawing.Size(339, 166)
        Me.Note43_70.TabIndex = 0
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Note77)
        Me.GroupBox10.Location = New System.Drawing.Point(543, 315)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(275, 44)
        Me.GroupBox10.TabIndex = 8
        Me.GroupBox10.TabStop = False
        '
        'Note77
        '
        Me.Note77.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note77.ForeColor = System.Drawing.Color.Black
        Me.Note77.FormattingEnabled = True
        Me.Note77.Location = New System.Drawing.Point(8, 16)
        Me.Note77.Name = "Note77"
        Me.Note77.Size = New System.Drawing.Size(259, 21)
        Me.Note77.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Note78_81)
        Me.GroupBox11.Location = New System.Drawing.Point(543, 361)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(275, 78)
        Me.GroupBox11.TabIndex = 9
        Me.GroupBox11.TabStop = False
        '
        'Note78_81
        '
        Me.Note78_81.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note78_81.ForeColor = System.Drawing.Color.Black
        Me.Note78_81.FormattingEnabled = True
        Me.Note78_81.Location = New System.Drawing.Point(8, 16)
        Me.Note78_81.Name = "Note78_81"
        Me.Note78_81.Size = New System.Drawing.Size(259, 55)
        Me.Note78_81.TabIndex = 0
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Note82_92)
        Me.GroupBox12.Location = New System.Drawing.Point(543, 441)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(275, 115)
        Me.GroupBox12.TabIndex = 10
        Me.GroupBox12.TabStop = False
        '
        'Note82_92
        '
        Me.Note82_92.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note82_92.ForeColor = System.Drawing.Color.Black
        Me.Note82_92.FormattingEnabled = True
        Me.Note82_92.Location = New System.Drawing.Point(8, 16)
        Me.Note82_92.Name = "Note82_92"
        Me.Note82_92.Size = New System.Drawing.Size(259, 89)
        Me.Note82_92.TabIndex = 0
        '
        'FrmZNA502
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(825, 602)
        Me.Controls.Add(Me.GroupBox06)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdBackup)
        Me.Controls.Add(Me.CmdRestore)
        Me.Controls.Add(Me.GroupBox02)
        Me.Controls.Add(Me.GroupBox03)
        Me.Controls.Add(Me.GroupBox01)
        Me.Controls.Add(Me.GroupBox05)
        Me.Controls.Add(Me.GroupBox07)
        Me.Controls.Add(Me.GroupBox08)
        Me.Controls.Add(Me.GroupBox04)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox12)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmZNA502"
        Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        GroupBox01.ResumeLayout(False)
        GroupBox02.ResumeLayout(False)
        GroupBox02.PerformLayout()
        GroupBox03.ResumeLayout(False)
        GroupBox03.PerformLayout()
        GroupBox04.ResumeLayout(False)
        GroupBox05.ResumeLayout(False)
        GroupBox06.ResumeLayout(False)
        GroupBox06.PerformLayout()
        GroupBox07.ResumeLayout(False)
        GroupBox08.ResumeLayout(False)
        GroupBox10.ResumeLayout(False)
        GroupBox11.ResumeLayout(False)
        GroupBox12.ResumeLayout(False)
        FlowLayoutPanel1.ResumeLayout(False)
        FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
