<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmANE02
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmANE02))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Kind = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.PayPer = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.SDay = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TPay = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Discount = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TSale = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Identity = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Sol = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NameKhE = New System.Windows.Forms.TextBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.EMail = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Addr3 = New System.Windows.Forms.TextBox()
        Me.Addr2 = New System.Windows.Forms.TextBox()
        Me.Addr1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Phone2 = New System.Windows.Forms.TextBox()
        Me.Phone1 = New System.Windows.Forms.TextBox()
        Me.Web = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Phone3 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.Addr4 = New System.Windows.Forms.ComboBox()
        Me.Addr5 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NameKh = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Addr6 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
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
        Me.Bak = New System.Windows.Forms.TextBox()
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
        Me.CmdPrice = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.GroupBox1.Controls.Add(Me.Kind)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.PayPer)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.SDay)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.TPay)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.Option4)
        Me.GroupBox1.Controls.Add(Me.Option3)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.Discount)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.TSale)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Identity)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Sol)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.NameKhE)
        Me.GroupBox1.Controls.Add(Me.SP)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.NameKh)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.RMoney)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Addr6)
        Me.GroupBox1.Controls.Add(Me.Label10)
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
        Me.GroupBox1.Size = New System.Drawing.Size(962, 452)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Kind
        '
        Me.Kind.AccessibleDescription = "S"
        Me.Kind.AccessibleName = "K"
        Me.Kind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Kind.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Kind.FormattingEnabled = True
        Me.Kind.Location = New System.Drawing.Point(378, 18)
        Me.Kind.MaxLength = 20
        Me.Kind.Name = "Kind"
        Me.Kind.Size = New System.Drawing.Size(144, 24)
        Me.Kind.Sorted = True
        Me.Kind.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(286, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 13)
        Me.Label19.TabIndex = 66
        Me.Label19.Tag = ""
        Me.Label19.Text = "Department : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(504, 306)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(18, 13)
        Me.Label39.TabIndex = 64
        Me.Label39.Text = "%"
        '
        'PayPer
        '
        Me.PayPer.AccessibleDescription = "R"
        Me.PayPer.AccessibleName = "K"
        Me.PayPer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PayPer.Location = New System.Drawing.Point(378, 303)
        Me.PayPer.MaxLength = 10
        Me.PayPer.Name = "PayPer"
        Me.PayPer.Size = New System.Drawing.Size(122, 23)
        Me.PayPer.TabIndex = 19
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Navy
        Me.Label37.Location = New System.Drawing.Point(276, 306)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(100, 13)
        Me.Label37.TabIndex = 63
        Me.Label37.Tag = "21"
        Me.Label37.Text = "Payment Rate : "
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SDay
        '
        Me.SDay.AccessibleDescription = "S"
        Me.SDay.AccessibleName = "K"
        Me.SDay.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SDay.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SDay.FormattingEnabled = True
        Me.SDay.Location = New System.Drawing.Point(378, 276)
        Me.SDay.MaxLength = 10
        Me.SDay.Name = "SDay"
        Me.SDay.Size = New System.Drawing.Size(144, 24)
        Me.SDay.Sorted = True
        Me.SDay.TabIndex = 18
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Navy
        Me.Label36.Location = New System.Drawing.Point(276, 279)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(100, 13)
        Me.Label36.TabIndex = 62
        Me.Label36.Tag = "20"
        Me.Label36.Text = "Day Of Payment : "
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TPay
        '
        Me.TPay.AccessibleDescription = "S"
        Me.TPay.AccessibleName = "K"
        Me.TPay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TPay.FormattingEnabled = True
        Me.TPay.Location = New System.Drawing.Point(378, 249)
        Me.TPay.MaxLength = 20
        Me.TPay.Name = "TPay"
        Me.TPay.Size = New System.Drawing.Size(144, 24)
        Me.TPay.TabIndex = 17
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(276, 252)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 13)
        Me.Label35.TabIndex = 61
        Me.Label35.Text = "Method Of Pay : "
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option4
        '
        Me.Option4.AccessibleName = "K"
        Me.Option4.AutoSize = True
        Me.Option4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.Location = New System.Drawing.Point(176, 306)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(64, 17)
        Me.Option4.TabIndex = 16
        Me.Option4.Text = "Counter"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.AccessibleName = "K"
        Me.Option3.AutoSize = True
        Me.Option3.Checked = True
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(111, 306)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(60, 17)
        Me.Option3.TabIndex = 15
        Me.Option3.TabStop = True
        Me.Option3.Text = "Invoice"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Navy
        Me.Label34.Location = New System.Drawing.Point(9, 306)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(100, 13)
        Me.Label34.TabIndex = 57
        Me.Label34.Text = "Gifts Calculation : "
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(222, 279)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(18, 13)
        Me.Label38.TabIndex = 54
        Me.Label38.Text = "%"
        '
        'Discount
        '
        Me.Discount.AccessibleDescription = "R"
        Me.Discount.AccessibleName = "K"
        Me.Discount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Discount.Location = New System.Drawing.Point(111, 276)
        Me.Discount.MaxLength = 10
        Me.Discount.Name = "Discount"
        Me.Discount.Size = New System.Drawing.Size(107, 23)
        Me.Discount.TabIndex = 14
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Navy
        Me.Label33.Location = New System.Drawing.Point(9, 279)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 13)
        Me.Label33.TabIndex = 53
        Me.Label33.Text = "Discount Rate : "
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TSale
        '
        Me.TSale.AccessibleDescription = "S"
        Me.TSale.AccessibleName = "K"
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TSale.FormattingEnabled = True
        Me.TSale.Location = New System.Drawing.Point(111, 249)
        Me.TSale.MaxLength = 25
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(129, 24)
        Me.TSale.TabIndex = 13
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(9, 252)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 13)
        Me.Label25.TabIndex = 41
        Me.Label25.Text = "Auth Sale Price : "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(276, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 51
        Me.Label7.Tag = "17"
        Me.Label7.Text = "ACC T/S No : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Identity
        '
        Me.Identity.AccessibleDescription = "S"
        Me.Identity.AccessibleName = "K"
        Me.Identity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identity.Location = New System.Drawing.Point(378, 215)
        Me.Identity.MaxLength = 25
        Me.Identity.Name = "Identity"
        Me.Identity.Size = New System.Drawing.Size(144, 23)
        Me.Identity.TabIndex = 12
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(276, 219)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Tag = "18"
        Me.Label17.Text = "VAT Number : "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Sol
        '
        Me.Sol.AccessibleDescription = "R"
        Me.Sol.AccessibleName = "K"
        Me.Sol.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Sol.Location = New System.Drawing.Point(111, 215)
        Me.Sol.MaxLength = 12
        Me.Sol.Name = "Sol"
        Me.Sol.Size = New System.Drawing.Size(129, 23)
        Me.Sol.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(9, 219)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Credit Limit : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NameKhE
        '
        Me.NameKhE.AccessibleDescription = "S"
        Me.NameKhE.AccessibleName = "K"
        Me.NameKhE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameKhE.Location = New System.Drawing.Point(378, 188)
        Me.NameKhE.MaxLength = 20
        Me.NameKhE.Name = "NameKhE"
        Me.NameKhE.Size = New System.Drawing.Size(144, 23)
        Me.NameKhE.TabIndex = 10
        '
        'SP
        '
        Me.SP.AccessibleName = "K"
        Me.SP.AutoSize = True
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(542, 20)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(108, 17)
        Me.SP.TabIndex = 23
        Me.SP.Text = "Special Customer"
        Me.SP.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.EMail)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Addr3)
        Me.GroupBox2.Controls.Add(Me.Addr2)
        Me.GroupBox2.Controls.Add(Me.Addr1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Phone2)
        Me.GroupBox2.Controls.Add(Me.Phone1)
        Me.GroupBox2.Controls.Add(Me.Web)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Phone3)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Fax)
        Me.GroupBox2.Controls.Add(Me.Addr4)
        Me.GroupBox2.Controls.Add(Me.Addr5)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(531, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(420, 369)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        '
        'EMail
        '
        Me.EMail.AccessibleDescription = "S"
        Me.EMail.AccessibleName = "K"
        Me.EMail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.EMail.Location = New System.Drawing.Point(11, 273)
        Me.EMail.MaxLength = 80
        Me.EMail.Name = "EMail"
        Me.EMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EMail.Size = New System.Drawing.Size(398, 23)
        Me.EMail.TabIndex = 7
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(13, 256)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(383, 13)
        Me.Label21.TabIndex = 33
        Me.Label21.Tag = "27"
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
        Me.Label16.Size = New System.Drawing.Size(383, 13)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Address : "
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(13, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(383, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Phones No : "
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
        'Web
        '
        Me.Web.AccessibleDescription = "S"
        Me.Web.AccessibleName = "K"
        Me.Web.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Web.Location = New System.Drawing.Point(280, 335)
        Me.Web.MaxLength = 80
        Me.Web.Name = "Web"
        Me.Web.Size = New System.Drawing.Size(129, 23)
        Me.Web.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Purple
        Me.Label11.Location = New System.Drawing.Point(228, 339)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Local : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label11, "Click Here")
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(13, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(383, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Tag = "25"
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
        Me.Label26.Size = New System.Drawing.Size(383, 13)
        Me.Label26.TabIndex = 26
        Me.Label26.Tag = "26"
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
        Me.Addr4.Location = New System.Drawing.Point(81, 306)
        Me.Addr4.MaxLength = 80
        Me.Addr4.Name = "Addr4"
        Me.Addr4.Size = New System.Drawing.Size(328, 24)
        Me.Addr4.Sorted = True
        Me.Addr4.TabIndex = 8
        '
        'Addr5
        '
        Me.Addr5.AccessibleDescription = "S"
        Me.Addr5.AccessibleName = "K"
        Me.Addr5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr5.Location = New System.Drawing.Point(81, 335)
        Me.Addr5.MaxLength = 30
        Me.Addr5.Name = "Addr5"
        Me.Addr5.Size = New System.Drawing.Size(136, 23)
        Me.Addr5.TabIndex = 9
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(9, 339)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 13)
        Me.Label31.TabIndex = 34
        Me.Label31.Tag = "29"
        Me.Label31.Text = "Post Code : "
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(9, 310)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(70, 13)
        Me.Label29.TabIndex = 32
        Me.Label29.Tag = "28"
        Me.Label29.Text = "Area Code : "
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(9, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 13)
        Me.Label12.TabIndex = 46
        Me.Label12.Tag = "8"
        Me.Label12.Text = "Barcode : "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NameKh
        '
        Me.NameKh.AccessibleDescription = "S"
        Me.NameKh.AccessibleName = "K"
        Me.NameKh.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NameKh.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NameKh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameKh.FormattingEnabled = True
        Me.NameKh.Location = New System.Drawing.Point(111, 134)
        Me.NameKh.MaxLength = 20
        Me.NameKh.Name = "NameKh"
        Me.NameKh.Size = New System.Drawing.Size(129, 24)
        Me.NameKh.Sorted = True
        Me.NameKh.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(9, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Tag = "6"
        Me.Label3.Text = "Business Type : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RMoney
        '
        Me.RMoney.AccessibleDescription = "S"
        Me.RMoney.AccessibleName = "K"
        Me.RMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.FormattingEnabled = True
        Me.RMoney.Location = New System.Drawing.Point(378, 134)
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(144, 24)
        Me.RMoney.TabIndex = 6
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(276, 138)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 13)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "Customer Type : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Addr6
        '
        Me.Addr6.AccessibleDescription = "S"
        Me.Addr6.AccessibleName = "K"
        Me.Addr6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Addr6.Location = New System.Drawing.Point(111, 72)
        Me.Addr6.MaxLength = 120
        Me.Addr6.Name = "Addr6"
        Me.Addr6.Size = New System.Drawing.Size(411, 23)
        Me.Addr6.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(9, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Tag = "3"
        Me.Label10.Text = "Contact Name : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Nationality
        '
        Me.Nationality.AccessibleDescription = "S"
        Me.Nationality.AccessibleName = "K"
        Me.Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Nationality.Location = New System.Drawing.Point(111, 188)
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
        Me.SNameR.Location = New System.Drawing.Point(246, 107)
        Me.SNameR.Name = "SNameR"
        Me.SNameR.Size = New System.Drawing.Size(276, 16)
        Me.SNameR.TabIndex = 4
        Me.SNameR.Text = "Main Account Name"
        '
        'CodeR
        '
        Me.CodeR.AccessibleDescription = "N"
        Me.CodeR.AccessibleName = "K"
        Me.CodeR.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CodeR.Location = New System.Drawing.Point(111, 103)
        Me.CodeR.MaxLength = 9
        Me.CodeR.Name = "CodeR"
        Me.CodeR.Size = New System.Drawing.Size(129, 23)
        Me.CodeR.TabIndex = 4
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(64, 418)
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
        Me.KindR.Location = New System.Drawing.Point(111, 161)
        Me.KindR.MaxLength = 50
        Me.KindR.Name = "KindR"
        Me.KindR.Size = New System.Drawing.Size(129, 24)
        Me.KindR.Sorted = True
        Me.KindR.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(9, 422)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Tag = "31"
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(9, 165)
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
        Me.SMoney.Location = New System.Drawing.Point(378, 161)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(144, 24)
        Me.SMoney.TabIndex = 8
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(276, 165)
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
        Me.SName.Location = New System.Drawing.Point(111, 45)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(411, 23)
        Me.SName.TabIndex = 1
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "N"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(111, 18)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(129, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(9, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Customer Name : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(9, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Main Account : "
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
        Me.Label1.Text = "Customer Card : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Bak)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.SRased)
        Me.GroupBox4.Controls.Add(Me.Rased)
        Me.GroupBox4.Controls.Add(Me.Daen)
        Me.GroupBox4.Controls.Add(Me.Maden)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(11, 327)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(511, 82)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Balances "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Purple
        Me.Label6.Location = New System.Drawing.Point(228, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 19)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "The Rest"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Bak
        '
        Me.Bak.AccessibleName = "K"
        Me.Bak.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Bak.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Bak.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Bak.ForeColor = System.Drawing.Color.Purple
        Me.Bak.Location = New System.Drawing.Point(228, 46)
        Me.Bak.MaxLength = 12
        Me.Bak.Name = "Bak"
        Me.Bak.ReadOnly = True
        Me.Bak.Size = New System.Drawing.Size(96, 23)
        Me.Bak.TabIndex = 2
        Me.Bak.TabStop = False
        Me.Bak.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Purple
        Me.Label23.Location = New System.Drawing.Point(441, 27)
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
        Me.Label22.Location = New System.Drawing.Point(330, 27)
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
        Me.Label20.Location = New System.Drawing.Point(119, 27)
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
        Me.Label15.Location = New System.Drawing.Point(10, 27)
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
        Me.SRased.Location = New System.Drawing.Point(439, 46)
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
        Me.Rased.Location = New System.Drawing.Point(330, 46)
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
        Me.Daen.Location = New System.Drawing.Point(119, 46)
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
        Me.Maden.Location = New System.Drawing.Point(10, 46)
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
        Me.CmdExit.Location = New System.Drawing.Point(9, 466)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 7
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdMove
        '
        Me.CmdMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMove.Image = CType(resources.GetObject("CmdMove.Image"), System.Drawing.Image)
        Me.CmdMove.Location = New System.Drawing.Point(618, 466)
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
        Me.CmdSave.Location = New System.Drawing.Point(739, 466)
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
        Me.CmdNew.Location = New System.Drawing.Point(860, 466)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdPrice
        '
        Me.CmdPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdPrice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrice.Location = New System.Drawing.Point(130, 466)
        Me.CmdPrice.Name = "CmdPrice"
        Me.CmdPrice.Size = New System.Drawing.Size(115, 28)
        Me.CmdPrice.TabIndex = 6
        Me.CmdPrice.Text = "Delete Last Prices"
        Me.CmdPrice.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrice.UseVisualStyleBackColor = True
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
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(497, 466)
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
        Me.CmdVAT.Location = New System.Drawing.Point(376, 466)
        Me.CmdVAT.Name = "CmdVAT"
        Me.CmdVAT.Size = New System.Drawing.Size(115, 28)
        Me.CmdVAT.TabIndex = 5
        Me.CmdVAT.Text = "Tax Information"
        Me.CmdVAT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdVAT.UseVisualStyleBackColor = True
        '
        'FrmANE02
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(984, 502)
        Me.Controls.Add(Me.CmdVAT)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.CmdPrice)
        Me.Controls.Add(Me.CmdMove)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 541)
        Me.MinimumSize = New System.Drawing.Size(1000, 541)
        Me.Name = "FrmANE02"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Card ..."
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
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Addr4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Bak As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Nationality As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Addr6 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Sol As System.Windows.Forms.TextBox
    Friend WithEvents RMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Web As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NameKh As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Addr3 As System.Windows.Forms.TextBox
    Friend WithEvents Addr2 As System.Windows.Forms.TextBox
    Friend WithEvents Addr1 As System.Windows.Forms.TextBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NameKhE As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents EMail As System.Windows.Forms.TextBox
    Friend WithEvents TSale As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents PayPer As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents SDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TPay As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents CmdPrice As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Kind As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem
    Friend WithEvents CmdImage As Button
    Friend WithEvents CmdVAT As Button
End Class
