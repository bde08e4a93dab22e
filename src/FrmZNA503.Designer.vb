<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmZNA503
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZNA503))
        Me.CmdExit = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.NumDoc01 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.NoInv = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdFields = New System.Windows.Forms.Button
        Me.Note13_32 = New System.Windows.Forms.CheckedListBox
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.SFindText = New System.Windows.Forms.TextBox
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.Note04 = New System.Windows.Forms.Label
        Me.Note03 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Note02 = New System.Windows.Forms.TextBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.NumDoc02 = New System.Windows.Forms.TextBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Note01 = New System.Windows.Forms.TextBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Note11 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Note51 = New System.Windows.Forms.ComboBox
        Me.Note10 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Note12 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Note09 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Note08 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Note07 = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Note06 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Note05 = New System.Windows.Forms.ComboBox
        Me.Name33 = New System.Windows.Forms.Label
        Me.Note33 = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Note34_41 = New System.Windows.Forms.CheckedListBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Note42_45 = New System.Windows.Forms.CheckedListBox
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.Option3 = New System.Windows.Forms.RadioButton
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Note46_50 = New System.Windows.Forms.CheckedListBox
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdRestore = New System.Windows.Forms.Button
        Me.CmdBackup = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 350)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 16
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(709, 350)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 12
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'NumDoc01
        '
        Me.NumDoc01.AccessibleDescription = "S"
        Me.NumDoc01.AccessibleName = "K"
        Me.NumDoc01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumDoc01.Location = New System.Drawing.Point(79, 12)
        Me.NumDoc01.MaxLength = 15
        Me.NumDoc01.Name = "NumDoc01"
        Me.NumDoc01.Size = New System.Drawing.Size(120, 23)
        Me.NumDoc01.TabIndex = 0
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Navy
        Me.Label22.Location = New System.Drawing.Point(7, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(70, 13)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "الإختصار : "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NoInv
        '
        Me.NoInv.AccessibleDescription = "S"
        Me.NoInv.AccessibleName = "K"
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Location = New System.Drawing.Point(79, 60)
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(120, 24)
        Me.NoInv.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmdFields)
        Me.GroupBox1.Controls.Add(Me.Note13_32)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 248)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Table Fields "
        '
        'CmdFields
        '
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Location = New System.Drawing.Point(8, 212)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(152, 28)
        Me.CmdFields.TabIndex = 1
        Me.CmdFields.Text = "Advanced Field Setting"
        Me.CmdFields.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'Note13_32
        '
        Me.Note13_32.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note13_32.ForeColor = System.Drawing.Color.Black
        Me.Note13_32.FormattingEnabled = True
        Me.Note13_32.Items.AddRange(New Object() {"Warehouse", "Group", "Product Code", "Product Name", "Barcode", "Size", "Color", "Serial No", "Qty", "Type", "Discount", "Unit Price", "VAT", "VAT Total", "Without VAT", "Total Amount", "Note", "Production", "Expiry Date", "Qty Now"})
        Me.Note13_32.Location = New System.Drawing.Point(8, 16)
        Me.Note13_32.Name = "Note13_32"
        Me.Note13_32.Size = New System.Drawing.Size(152, 191)
        Me.Note13_32.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(540, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 19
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
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.Note04)
        Me.GroupBox6.Controls.Add(Me.Note03)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label68)
        Me.GroupBox6.Controls.Add(Me.Note02)
        Me.GroupBox6.Controls.Add(Me.Label69)
        Me.GroupBox6.Controls.Add(Me.NumDoc02)
        Me.GroupBox6.Controls.Add(Me.Label67)
        Me.GroupBox6.Controls.Add(Me.Note01)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.NumDoc01)
        Me.GroupBox6.Controls.Add(Me.NoInv)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(529, 90)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Navy
        Me.Label71.Location = New System.Drawing.Point(295, 67)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(81, 13)
        Me.Label71.TabIndex = 104
        Me.Label71.Text = "Table Colors : "
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note04
        '
        Me.Note04.BackColor = System.Drawing.Color.Cyan
        Me.Note04.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Note04.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note04.ForeColor = System.Drawing.Color.DarkGreen
        Me.Note04.Location = New System.Drawing.Point(462, 67)
        Me.Note04.Name = "Note04"
        Me.Note04.Size = New System.Drawing.Size(60, 13)
        Me.Note04.TabIndex = 103
        Me.Note04.Tag = "128; 255; 255"
        Me.Note04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Note03
        '
        Me.Note03.BackColor = System.Drawing.Color.White
        Me.Note03.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Note03.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note03.ForeColor = System.Drawing.Color.DarkGreen
        Me.Note03.Location = New System.Drawing.Point(382, 67)
        Me.Note03.Name = "Note03"
        Me.Note03.Size = New System.Drawing.Size(60, 13)
        Me.Note03.TabIndex = 102
        Me.Note03.Tag = "255; 255; 255"
        Me.Note03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(7, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "Operation : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.Color.Navy
        Me.Label68.Location = New System.Drawing.Point(242, 40)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(52, 13)
        Me.Label68.TabIndex = 58
        Me.Label68.Text = "Name : "
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note02
        '
        Me.Note02.AccessibleDescription = "S"
        Me.Note02.AccessibleName = "K"
        Me.Note02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note02.Location = New System.Drawing.Point(296, 36)
        Me.Note02.MaxLength = 255
        Me.Note02.Name = "Note02"
        Me.Note02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Note02.Size = New System.Drawing.Size(227, 23)
        Me.Note02.TabIndex = 3
        '
        'Label69
        '
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.Color.Navy
        Me.Label69.Location = New System.Drawing.Point(7, 40)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(70, 13)
        Me.Label69.TabIndex = 56
        Me.Label69.Text = "Shortcut : "
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumDoc02
        '
        Me.NumDoc02.AccessibleDescription = "S"
        Me.NumDoc02.AccessibleName = "K"
        Me.NumDoc02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumDoc02.Location = New System.Drawing.Point(79, 36)
        Me.NumDoc02.MaxLength = 15
        Me.NumDoc02.Name = "NumDoc02"
        Me.NumDoc02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumDoc02.Size = New System.Drawing.Size(120, 23)
        Me.NumDoc02.TabIndex = 2
        '
        'Label67
        '
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.Color.Navy
        Me.Label67.Location = New System.Drawing.Point(242, 16)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(52, 13)
        Me.Label67.TabIndex = 54
        Me.Label67.Text = "الإسم : "
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note01
        '
        Me.Note01.AccessibleDescription = "S"
        Me.Note01.AccessibleName = "K"
        Me.Note01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note01.Location = New System.Drawing.Point(296, 12)
        Me.Note01.MaxLength = 255
        Me.Note01.Name = "Note01"
        Me.Note01.Size = New System.Drawing.Size(227, 23)
        Me.Note01.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Note11)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Note51)
        Me.GroupBox3.Controls.Add(Me.Note10)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Note12)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Note09)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Note08)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Note07)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Note06)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Note05)
        Me.GroupBox3.Location = New System.Drawing.Point(182, 94)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(355, 248)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Default Values "
        '
        'Note11
        '
        Me.Note11.AccessibleDescription = "S"
        Me.Note11.AccessibleName = "K"
        Me.Note11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note11.FormattingEnabled = True
        Me.Note11.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.Note11.Location = New System.Drawing.Point(246, 186)
        Me.Note11.Name = "Note11"
        Me.Note11.Size = New System.Drawing.Size(99, 24)
        Me.Note11.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(6, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(134, 13)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "Minimum Pricing : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note51
        '
        Me.Note51.AccessibleDescription = "S"
        Me.Note51.AccessibleName = "K"
        Me.Note51.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note51.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note51.FormattingEnabled = True
        Me.Note51.Location = New System.Drawing.Point(142, 74)
        Me.Note51.Name = "Note51"
        Me.Note51.Size = New System.Drawing.Size(203, 24)
        Me.Note51.TabIndex = 2
        '
        'Note10
        '
        Me.Note10.AccessibleDescription = "S"
        Me.Note10.AccessibleName = "K"
        Me.Note10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note10.Location = New System.Drawing.Point(142, 186)
        Me.Note10.MaxLength = 3
        Me.Note10.Name = "Note10"
        Me.Note10.Size = New System.Drawing.Size(99, 23)
        Me.Note10.TabIndex = 6
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(6, 190)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(134, 13)
        Me.Label25.TabIndex = 77
        Me.Label25.Text = "Card Code && Digits : "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Lavender
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label23.Location = New System.Drawing.Point(325, 218)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(20, 17)
        Me.Label23.TabIndex = 75
        Me.Label23.Text = "%"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Note12
        '
        Me.Note12.AccessibleDescription = "R"
        Me.Note12.AccessibleName = "K"
        Me.Note12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note12.Location = New System.Drawing.Point(142, 214)
        Me.Note12.MaxLength = 9
        Me.Note12.Name = "Note12"
        Me.Note12.Size = New System.Drawing.Size(177, 23)
        Me.Note12.TabIndex = 8
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(6, 218)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(134, 13)
        Me.Label24.TabIndex = 74
        Me.Label24.Text = "VAT Percentage : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(6, 162)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(134, 13)
        Me.Label19.TabIndex = 69
        Me.Label19.Text = "Default Currency : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note09
        '
        Me.Note09.AccessibleDescription = "S"
        Me.Note09.AccessibleName = "K"
        Me.Note09.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note09.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note09.FormattingEnabled = True
        Me.Note09.Location = New System.Drawing.Point(142, 158)
        Me.Note09.Name = "Note09"
        Me.Note09.Size = New System.Drawing.Size(203, 24)
        Me.Note09.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(6, 134)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(134, 13)
        Me.Label18.TabIndex = 67
        Me.Label18.Text = "Default Group : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note08
        '
        Me.Note08.AccessibleDescription = "S"
        Me.Note08.AccessibleName = "K"
        Me.Note08.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note08.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note08.FormattingEnabled = True
        Me.Note08.Location = New System.Drawing.Point(142, 130)
        Me.Note08.Name = "Note08"
        Me.Note08.Size = New System.Drawing.Size(203, 24)
        Me.Note08.Sorted = True
        Me.Note08.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(6, 106)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(134, 13)
        Me.Label17.TabIndex = 65
        Me.Label17.Text = "Default Warehouse : "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note07
        '
        Me.Note07.AccessibleDescription = "S"
        Me.Note07.AccessibleName = "K"
        Me.Note07.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note07.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note07.FormattingEnabled = True
        Me.Note07.Location = New System.Drawing.Point(142, 102)
        Me.Note07.Name = "Note07"
        Me.Note07.Size = New System.Drawing.Size(203, 24)
        Me.Note07.Sorted = True
        Me.Note07.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(6, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(134, 13)
        Me.Label16.TabIndex = 63
        Me.Label16.Text = "Default Offers Pricing : "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note06
        '
        Me.Note06.AccessibleDescription = "S"
        Me.Note06.AccessibleName = "K"
        Me.Note06.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note06.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note06.FormattingEnabled = True
        Me.Note06.Location = New System.Drawing.Point(142, 46)
        Me.Note06.Name = "Note06"
        Me.Note06.Size = New System.Drawing.Size(203, 24)
        Me.Note06.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(6, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(134, 13)
        Me.Label15.TabIndex = 61
        Me.Label15.Text = "Default Card Pricing : "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note05
        '
        Me.Note05.AccessibleDescription = "S"
        Me.Note05.AccessibleName = "K"
        Me.Note05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Note05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note05.FormattingEnabled = True
        Me.Note05.Location = New System.Drawing.Point(142, 18)
        Me.Note05.Name = "Note05"
        Me.Note05.Size = New System.Drawing.Size(203, 24)
        Me.Note05.TabIndex = 0
        '
        'Name33
        '
        Me.Name33.BackColor = System.Drawing.Color.Lavender
        Me.Name33.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name33.Location = New System.Drawing.Point(110, 19)
        Me.Name33.Name = "Name33"
        Me.Name33.Size = New System.Drawing.Size(162, 17)
        Me.Name33.TabIndex = 72
        Me.Name33.Text = "Cost Center Name"
        Me.Name33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Note33
        '
        Me.Note33.AccessibleDescription = "S"
        Me.Note33.AccessibleName = ""
        Me.Note33.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note33.Location = New System.Drawing.Point(8, 15)
        Me.Note33.MaxLength = 20
        Me.Note33.Name = "Note33"
        Me.Note33.Size = New System.Drawing.Size(96, 23)
        Me.Note33.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Note34_41)
        Me.GroupBox4.Location = New System.Drawing.Point(543, 76)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(275, 93)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Card Options "
        '
        'Note34_41
        '
        Me.Note34_41.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note34_41.ForeColor = System.Drawing.Color.Black
        Me.Note34_41.FormattingEnabled = True
        Me.Note34_41.Items.AddRange(New Object() {"When Adding New, Include Same Values", "Keep Card After Creating Invoice From It", "Enable Offers & Gifts Feature In Invoice", "Allow User To Exceed Product Available", "Add VAT To Price When Printing Card", "Allow User To Exceed Minimum Price", "Allow User To Change VAT Method", "View The Second Name Of Product", "Pricing & Payment According Account"})
        Me.Note34_41.Location = New System.Drawing.Point(8, 14)
        Me.Note34_41.Name = "Note34_41"
        Me.Note34_41.Size = New System.Drawing.Size(259, 72)
        Me.Note34_41.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Note33)
        Me.GroupBox5.Controls.Add(Me.Name33)
        Me.GroupBox5.Location = New System.Drawing.Point(543, 31)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(275, 44)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Cost Center "
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Note42_45)
        Me.GroupBox11.Location = New System.Drawing.Point(543, 170)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(275, 78)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = " VAT "
        '
        'Note42_45
        '
        Me.Note42_45.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note42_45.ForeColor = System.Drawing.Color.Black
        Me.Note42_45.FormattingEnabled = True
        Me.Note42_45.Items.AddRange(New Object() {"Use Of Value Added VAT", "Unit Price Included VAT", "VAT Before Discount & Addition", "VAT Applies To Gifts & Offers"})
        Me.Note42_45.Location = New System.Drawing.Point(8, 15)
        Me.Note42_45.Name = "Note42_45"
        Me.Note42_45.Size = New System.Drawing.Size(259, 55)
        Me.Note42_45.TabIndex = 0
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Option3)
        Me.GroupBox12.Controls.Add(Me.Option2)
        Me.GroupBox12.Controls.Add(Me.Option1)
        Me.GroupBox12.Controls.Add(Me.Label1)
        Me.GroupBox12.Controls.Add(Me.Note46_50)
        Me.GroupBox12.Location = New System.Drawing.Point(543, 249)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(275, 93)
        Me.GroupBox12.TabIndex = 6
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = " Card Style "
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(200, 72)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(68, 17)
        Me.Option3.TabIndex = 3
        Me.Option3.Text = "Suppliers"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(118, 72)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(76, 17)
        Me.Option2.TabIndex = 2
        Me.Option2.Text = "Customers"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(43, 72)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(69, 17)
        Me.Option1.TabIndex = 1
        Me.Option1.TabStop = True
        Me.Option1.Text = "Accounts"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(4, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "List : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Note46_50
        '
        Me.Note46_50.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note46_50.ForeColor = System.Drawing.Color.Black
        Me.Note46_50.FormattingEnabled = True
        Me.Note46_50.Items.AddRange(New Object() {"Fixed Card Number", "Fixed Pricing Method", "Fixed Card Date", "Fixed Discount Fields", "Force The Cost Center Field"})
        Me.Note46_50.Location = New System.Drawing.Point(8, 14)
        Me.Note46_50.Name = "Note46_50"
        Me.Note46_50.Size = New System.Drawing.Size(259, 55)
        Me.Note46_50.TabIndex = 0
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(599, 350)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 13
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdRestore
        '
        Me.CmdRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRestore.Location = New System.Drawing.Point(379, 350)
        Me.CmdRestore.Name = "CmdRestore"
        Me.CmdRestore.Size = New System.Drawing.Size(104, 28)
        Me.CmdRestore.TabIndex = 15
        Me.CmdRestore.Text = "Restore"
        Me.CmdRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdRestore.UseVisualStyleBackColor = True
        '
        'CmdBackup
        '
        Me.CmdBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdBackup.Location = New System.Drawing.Point(489, 350)
        Me.CmdBackup.Name = "CmdBackup"
        Me.CmdBackup.Size = New System.Drawing.Size(104, 28)
        Me.CmdBackup.TabIndex = 14
        Me.CmdBackup.Text = "Backup"
        Me.CmdBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBackup.UseVisualStyleBackColor = True
        '
        'FrmZNA503
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(825, 387)
        Me.Controls.Add(Me.CmdRestore)
        Me.Controls.Add(Me.CmdBackup)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmZNA503"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إدارة أنماط الطلبيات والعروض ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents NumDoc01 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Note13_32 As System.Windows.Forms.CheckedListBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Note02 As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents NumDoc02 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Note01 As System.Windows.Forms.TextBox
    Friend WithEvents Note04 As System.Windows.Forms.Label
    Friend WithEvents Note03 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Note07 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Note06 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Note05 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Note34_41 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Name33 As System.Windows.Forms.Label
    Friend WithEvents Note33 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Note09 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Note08 As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Note12 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Note10 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Note42_45 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Note46_50 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdFields As System.Windows.Forms.Button
    Friend WithEvents CmdRestore As System.Windows.Forms.Button
    Friend WithEvents CmdBackup As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Note51 As System.Windows.Forms.ComboBox
    Friend WithEvents Note11 As System.Windows.Forms.ComboBox
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
