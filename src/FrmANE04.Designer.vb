<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmANE04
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmANE04))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SRMoney = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Addr6 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Identity = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Addr3 = New System.Windows.Forms.TextBox()
        Me.Addr2 = New System.Windows.Forms.TextBox()
        Me.Addr1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Phone2 = New System.Windows.Forms.TextBox()
        Me.Phone1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Phone3 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.Addr4 = New System.Windows.Forms.ComboBox()
        Me.Addr5 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Nationality = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.SNameR = New System.Windows.Forms.Label()
        Me.CodeR = New System.Windows.Forms.TextBox()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.KindR = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FRased = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SRased = New System.Windows.Forms.TextBox()
        Me.Rased = New System.Windows.Forms.TextBox()
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdMove = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.CmdVAT = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SRMoney)
        Me.GroupBox1.Controls.Add(Me.RMoney)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Option2)
        Me.GroupBox1.Controls.Add(Me.Option1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Addr6)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Identity)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.SP)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Nationality)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.SNameR)
        Me.GroupBox1.Controls.Add(Me.CodeR)
        Me.GroupBox1.Controls.Add(Me.Note)
        Me.GroupBox1.Controls.Add(Me.KindR)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(962, 424)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'SRMoney
        '
        Me.SRMoney.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SRMoney.ForeColor = System.Drawing.Color.Purple
        Me.SRMoney.Location = New System.Drawing.Point(246, 277)
        Me.SRMoney.Name = "SRMoney"
        Me.SRMoney.Size = New System.Drawing.Size(276, 16)
        Me.SRMoney.TabIndex = 69
        Me.SRMoney.Text = "Account Name"
        '
        'RMoney
        '
        Me.RMoney.AccessibleDescription = "N"
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.Location = New System.Drawing.Point(111, 273)
        Me.RMoney.MaxLength = 9
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(129, 23)
        Me.RMoney.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(9, 277)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Account Code : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option2
        '
        Me.Option2.AccessibleName = "K"
        Me.Option2.AutoSize = True
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(185, 84)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(45, 17)
        Me.Option2.TabIndex = 5
        Me.Option2.Text = "Part"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AccessibleName = "K"
        Me.Option1.AutoSize = True
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(125, 84)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(47, 17)
        Me.Option1.TabIndex = 4
        Me.Option1.TabStop = True
        Me.Option1.Text = "Main"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(9, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "Center Type : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Addr6
        '
        Me.Addr6.AccessibleDescription = "S"
        Me.Addr6.AccessibleName = "K"
        Me.Addr6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Addr6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr6.FormattingEnabled = True
        Me.Addr6.Location = New System.Drawing.Point(378, 18)
        Me.Addr6.MaxLength = 20
        Me.Addr6.Name = "Addr6"
        Me.Addr6.Size = New System.Drawing.Size(144, 24)
        Me.Addr6.Sorted = True
        Me.Addr6.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(286, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 13)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = "Department : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Identity
        '
        Me.Identity.AccessibleDescription = "S"
        Me.Identity.AccessibleName = "K"
        Me.Identity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identity.Location = New System.Drawing.Point(111, 241)
        Me.Identity.MaxLength = 25
        Me.Identity.Name = "Identity"
        Me.Identity.Size = New System.Drawing.Size(129, 23)
        Me.Identity.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(9, 245)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Tag = "11"
        Me.Label17.Text = "VAT Number : "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SP
        '
        Me.SP.AccessibleName = "K"
        Me.SP.AutoSize = True
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(542, 20)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(95, 17)
        Me.SP.TabIndex = 23
        Me.SP.Text = "Special Center"
        Me.SP.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Addr3)
        Me.GroupBox2.Controls.Add(Me.Addr2)
        Me.GroupBox2.Controls.Add(Me.Addr1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Phone2)
        Me.GroupBox2.Controls.Add(Me.Phone1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Phone3)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Fax)
        Me.GroupBox2.Controls.Add(Me.Addr4)
        Me.GroupBox2.Controls.Add(Me.Addr5)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(531, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(420, 340)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(13, 256)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(381, 13)
        Me.Label21.TabIndex = 33
        Me.Label21.Tag = "18"
        Me.Label21.Text = "E-Mail : "
        '
        'Addr3
        '
        Me.Addr3.AccessibleDescription = "S"
        Me.Addr3.AccessibleName = "K"
        Me.Addr3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr3.Location = New System.Drawing.Point(11, 89)
        Me.Addr3.MaxLength = 50
        Me.Addr3.Name = "Addr3"
        Me.Addr3.Size = New System.Drawing.Size(398, 23)
        Me.Addr3.TabIndex = 2
        '
        'Addr2
        '
        Me.Addr2.AccessibleDescription = "S"
        Me.Addr2.AccessibleName = "K"
        Me.Addr2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr2.Location = New System.Drawing.Point(11, 62)
        Me.Addr2.MaxLength = 50
        Me.Addr2.Name = "Addr2"
        Me.Addr2.Size = New System.Drawing.Size(398, 23)
        Me.Addr2.TabIndex = 1
        '
        'Addr1
        '
        Me.Addr1.AccessibleDescription = "S"
        Me.Addr1.AccessibleName = "K"
        Me.Addr1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr1.Location = New System.Drawing.Point(11, 35)
        Me.Addr1.MaxLength = 50
        Me.Addr1.Name = "Addr1"
        Me.Addr1.Size = New System.Drawing.Size(398, 23)
        Me.Addr1.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(13, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(381, 13)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Address : "
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(13, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(381, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Phones : "
        '
        'Phone2
        '
        Me.Phone2.AccessibleDescription = "S"
        Me.Phone2.AccessibleName = "K"
        Me.Phone2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone2.Location = New System.Drawing.Point(212, 135)
        Me.Phone2.MaxLength = 15
        Me.Phone2.Name = "Phone2"
        Me.Phone2.Size = New System.Drawing.Size(197, 23)
        Me.Phone2.TabIndex = 4
        '
        'Phone1
        '
        Me.Phone1.AccessibleDescription = "S"
        Me.Phone1.AccessibleName = "K"
        Me.Phone1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone1.Location = New System.Drawing.Point(11, 135)
        Me.Phone1.MaxLength = 15
        Me.Phone1.Name = "Phone1"
        Me.Phone1.Size = New System.Drawing.Size(197, 23)
        Me.Phone1.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(13, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(381, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Tag = "16"
        Me.Label9.Text = "Mobile No : "
        '
        'Phone3
        '
        Me.Phone3.AccessibleDescription = "S"
        Me.Phone3.AccessibleName = "K"
        Me.Phone3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone3.Location = New System.Drawing.Point(11, 181)
        Me.Phone3.MaxLength = 15
        Me.Phone3.Name = "Phone3"
        Me.Phone3.Size = New System.Drawing.Size(398, 23)
        Me.Phone3.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(13, 210)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(381, 13)
        Me.Label26.TabIndex = 26
        Me.Label26.Tag = "17"
        Me.Label26.Text = "Fax Number : "
        '
        'Fax
        '
        Me.Fax.AccessibleDescription = "S"
        Me.Fax.AccessibleName = "K"
        Me.Fax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Fax.Location = New System.Drawing.Point(11, 227)
        Me.Fax.MaxLength = 15
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(398, 23)
        Me.Fax.TabIndex = 6
        '
        'Addr4
        '
        Me.Addr4.AccessibleDescription = "S"
        Me.Addr4.AccessibleName = "K"
        Me.Addr4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Addr4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Addr4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr4.FormattingEnabled = True
        Me.Addr4.Location = New System.Drawing.Point(89, 306)
        Me.Addr4.MaxLength = 80
        Me.Addr4.Name = "Addr4"
        Me.Addr4.Size = New System.Drawing.Size(320, 24)
        Me.Addr4.Sorted = True
        Me.Addr4.TabIndex = 8
        '
        'Addr5
        '
        Me.Addr5.AccessibleDescription = "S"
        Me.Addr5.AccessibleName = "K"
        Me.Addr5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr5.Location = New System.Drawing.Point(11, 273)
        Me.Addr5.MaxLength = 120
        Me.Addr5.Name = "Addr5"
        Me.Addr5.Size = New System.Drawing.Size(398, 23)
        Me.Addr5.TabIndex = 7
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(13, 310)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 13)
        Me.Label29.TabIndex = 32
        Me.Label29.Tag = "19"
        Me.Label29.Text = "Area Code : "
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(9, 213)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 13)
        Me.Label12.TabIndex = 46
        Me.Label12.Tag = "10"
        Me.Label12.Text = "Barcode : "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Nationality
        '
        Me.Nationality.AccessibleDescription = "S"
        Me.Nationality.AccessibleName = "K"
        Me.Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Nationality.Location = New System.Drawing.Point(111, 209)
        Me.Nationality.MaxLength = 25
        Me.Nationality.Name = "Nationality"
        Me.Nationality.Size = New System.Drawing.Size(129, 23)
        Me.Nationality.TabIndex = 9
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(674, 15)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 100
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
        'SNameR
        '
        Me.SNameR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SNameR.ForeColor = System.Drawing.Color.Purple
        Me.SNameR.Location = New System.Drawing.Point(246, 117)
        Me.SNameR.Name = "SNameR"
        Me.SNameR.Size = New System.Drawing.Size(276, 16)
        Me.SNameR.TabIndex = 4
        Me.SNameR.Text = "Main Cost Center Name"
        '
        'CodeR
        '
        Me.CodeR.AccessibleDescription = "S"
        Me.CodeR.AccessibleName = "K"
        Me.CodeR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CodeR.Location = New System.Drawing.Point(111, 113)
        Me.CodeR.MaxLength = 20
        Me.CodeR.Name = "CodeR"
        Me.CodeR.Size = New System.Drawing.Size(129, 23)
        Me.CodeR.TabIndex = 6
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(64, 390)
        Me.Note.MaxLength = 120
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(888, 23)
        Me.Note.TabIndex = 21
        '
        'KindR
        '
        Me.KindR.AccessibleDescription = "S"
        Me.KindR.AccessibleName = "K"
        Me.KindR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KindR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.KindR.FormattingEnabled = True
        Me.KindR.Location = New System.Drawing.Point(111, 177)
        Me.KindR.MaxLength = 50
        Me.KindR.Name = "KindR"
        Me.KindR.Size = New System.Drawing.Size(129, 24)
        Me.KindR.Sorted = True
        Me.KindR.TabIndex = 8
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(9, 394)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Tag = "20"
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(9, 181)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Salesman : "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SMoney
        '
        Me.SMoney.AccessibleDescription = "S"
        Me.SMoney.AccessibleName = "K"
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(111, 145)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(129, 24)
        Me.SMoney.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(9, 149)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Currency Type : "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.AccessibleName = "K"
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(111, 50)
        Me.SName.MaxLength = 255
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(411, 23)
        Me.SName.TabIndex = 1
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(111, 18)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(129, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(9, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Center Name : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(9, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Main Center : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Center Code : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.FRased)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.SRased)
        Me.GroupBox4.Controls.Add(Me.Rased)
        Me.GroupBox4.Controls.Add(Me.Daen)
        Me.GroupBox4.Controls.Add(Me.Maden)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(11, 302)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(511, 78)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Balances "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Purple
        Me.Label6.Location = New System.Drawing.Point(228, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 19)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Open Balance"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FRased
        '
        Me.FRased.AccessibleDescription = "R"
        Me.FRased.AccessibleName = "K"
        Me.FRased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FRased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FRased.ForeColor = System.Drawing.Color.Purple
        Me.FRased.Location = New System.Drawing.Point(228, 44)
        Me.FRased.MaxLength = 12
        Me.FRased.Name = "FRased"
        Me.FRased.Size = New System.Drawing.Size(96, 23)
        Me.FRased.TabIndex = 2
        Me.FRased.TabStop = False
        Me.FRased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Purple
        Me.Label23.Location = New System.Drawing.Point(441, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 19)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Type"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Purple
        Me.Label22.Location = New System.Drawing.Point(330, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(102, 19)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Balance"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Purple
        Me.Label20.Location = New System.Drawing.Point(119, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(102, 19)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Credits Total"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Purple
        Me.Label15.Location = New System.Drawing.Point(10, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 19)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Debits Total"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SRased
        '
        Me.SRased.AccessibleName = "K"
        Me.SRased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SRased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SRased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SRased.ForeColor = System.Drawing.Color.Purple
        Me.SRased.Location = New System.Drawing.Point(439, 44)
        Me.SRased.MaxLength = 12
        Me.SRased.Name = "SRased"
        Me.SRased.ReadOnly = True
        Me.SRased.Size = New System.Drawing.Size(62, 23)
        Me.SRased.TabIndex = 4
        Me.SRased.TabStop = False
        Me.SRased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Rased
        '
        Me.Rased.AccessibleName = "K"
        Me.Rased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Rased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Rased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Rased.ForeColor = System.Drawing.Color.Purple
        Me.Rased.Location = New System.Drawing.Point(330, 44)
        Me.Rased.MaxLength = 12
        Me.Rased.Name = "Rased"
        Me.Rased.ReadOnly = True
        Me.Rased.Size = New System.Drawing.Size(103, 23)
        Me.Rased.TabIndex = 3
        Me.Rased.TabStop = False
        Me.Rased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Daen
        '
        Me.Daen.AccessibleName = "K"
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(119, 44)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(103, 23)
        Me.Daen.TabIndex = 1
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Maden
        '
        Me.Maden.AccessibleName = "K"
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(10, 44)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(103, 23)
        Me.Maden.TabIndex = 0
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(9, 438)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdMove
        '
        Me.CmdMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMove.Image = CType(resources.GetObject("CmdMove.Image"), System.Drawing.Image)
        Me.CmdMove.Location = New System.Drawing.Point(618, 438)
        Me.CmdMove.Name = "CmdMove"
        Me.CmdMove.Size = New System.Drawing.Size(115, 28)
        Me.CmdMove.TabIndex = 3
        Me.CmdMove.Text = "Statement"
        Me.CmdMove.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMove.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(739, 438)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(115, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(860, 438)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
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
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(497, 438)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(115, 28)
        Me.CmdImage.TabIndex = 4
        Me.CmdImage.Text = "Attached Docs"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'CmdVAT
        '
        Me.CmdVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdVAT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdVAT.Location = New System.Drawing.Point(376, 438)
        Me.CmdVAT.Name = "CmdVAT"
        Me.CmdVAT.Size = New System.Drawing.Size(115, 28)
        Me.CmdVAT.TabIndex = 5
        Me.CmdVAT.Text = "Tax Information"
        Me.CmdVAT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdVAT.UseVisualStyleBackColor = True
        '
        'FrmANE04
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(984, 474)
        Me.Controls.Add(Me.CmdVAT)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.CmdMove)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 513)
        Me.MinimumSize = New System.Drawing.Size(1000, 513)
        Me.Name = "FrmANE04"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cost Center Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Phone3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Phone2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Phone1 As System.Windows.Forms.TextBox
    Friend WithEvents Addr5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents KindR As System.Windows.Forms.ComboBox
    Friend WithEvents Identity As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents SRased As System.Windows.Forms.TextBox
    Friend WithEvents Rased As System.Windows.Forms.TextBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdMove As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents CodeR As System.Windows.Forms.TextBox
    Friend WithEvents SNameR As System.Windows.Forms.Label
    Friend WithEvents Fax As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Addr4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FRased As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Nationality As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Addr3 As System.Windows.Forms.TextBox
    Friend WithEvents Addr2 As System.Windows.Forms.TextBox
    Friend WithEvents Addr1 As System.Windows.Forms.TextBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Addr6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SRMoney As System.Windows.Forms.Label
    Friend WithEvents RMoney As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents CmdVAT As System.Windows.Forms.Button
End Class
