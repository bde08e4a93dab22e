Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SP1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Bar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SP2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HMenu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator101 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator102 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator103 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator104 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator201 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator202 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator203 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator204 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator301 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator302 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator303 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator304 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator305 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator310 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator401 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB49 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB4A = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB4B = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator402 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator403 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB66 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator404 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator405 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator501 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator502 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator503 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator504 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator505 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator601 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator602 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator603 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator604 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator605 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator606 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuE1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator701 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator702 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator703 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuE5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator704 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator705 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMenu8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator801 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ501 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ502 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ503 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ504 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ505 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ506 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ507 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem44 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ508 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ509 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ510 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator802 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator803 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator804 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator805 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.xLangMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolF2 = New System.Windows.Forms.ToolStripButton()
        Me.AnalogClock1 = New Analog.AnalogClock()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PnlBackground = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SerialPort2 = New System.IO.Ports.SerialPort(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SP1, Me.SP7, Me.Bar1, Me.SP2, Me.SP3, Me.SP4, Me.SP5, Me.SP6})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 409)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusStrip1.Size = New System.Drawing.Size(813, 24)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SP1
        '
        Me.SP1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP1.Name = "SP1"
        Me.SP1.Size = New System.Drawing.Size(108, 19)
        Me.SP1.Spring = True
        Me.SP1.Text = "Ready"
        Me.SP1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SP7
        '
        Me.SP7.AutoSize = False
        Me.SP7.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP7.Name = "SP7"
        Me.SP7.Size = New System.Drawing.Size(400, 19)
        Me.SP7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Bar1
        '
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(100, 18)
        Me.Bar1.Visible = False
        '
        'SP2
        '
        Me.SP2.AutoSize = False
        Me.SP2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP2.Name = "SP2"
        Me.SP2.Size = New System.Drawing.Size(70, 19)
        Me.SP2.Text = "CapsLock"
        '
        'SP3
        '
        Me.SP3.AutoSize = False
        Me.SP3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP3.Name = "SP3"
        Me.SP3.Size = New System.Drawing.Size(70, 19)
        Me.SP3.Text = "NumLock"
        '
        'SP4
        '
        Me.SP4.AutoSize = False
        Me.SP4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP4.Name = "SP4"
        Me.SP4.Size = New System.Drawing.Size(70, 19)
        Me.SP4.Text = "ScrollLock"
        '
        'SP5
        '
        Me.SP5.AutoSize = False
        Me.SP5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP5.Name = "SP5"
        Me.SP5.Size = New System.Drawing.Size(80, 19)
        Me.SP5.Text = "Time"
        '
        'SP6
        '
        Me.SP6.AutoSize = False
        Me.SP6.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP6.Name = "SP6"
        Me.SP6.Size = New System.Drawing.Size(80, 19)
        Me.SP6.Text = "Date"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HMenu1, Me.HMenu2, Me.HMenu3, Me.HMenu4, Me.HMenu5, Me.HMenu6, Me.HMenu7, Me.HMenu8, Me.xLangMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(813, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HMenu1
        '
        Me.HMenu1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuF1, Me.MenuF2, Me.MenuF3, Me.ToolStripSeparator101, Me.MenuF4, Me.ToolStripSeparator102, Me.MenuF5, Me.MenuF6, Me.MenuF8, Me.ToolStripSeparator103, Me.MenuF7, Me.ToolStripSeparator104, Me.MenuExit})
        Me.HMenu1.Name = "HMenu1"
        Me.HMenu1.Size = New System.Drawing.Size(57, 20)
        Me.HMenu1.Text = "ال&ملفات"
        '
        'MenuF1
        '
        Me.MenuF1.Image = CType(resources.GetObject("MenuF1.Image"), System.Drawing.Image)
        Me.MenuF1.Name = "MenuF1"
        Me.MenuF1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.MenuF1.Size = New System.Drawing.Size(258, 22)
        Me.MenuF1.Text = "إنشاء ملف قاعدة البيانات"
        '
        'MenuF2
        '
        Me.MenuF2.Image = CType(resources.GetObject("MenuF2.Image"), System.Drawing.Image)
        Me.MenuF2.Name = "MenuF2"
        Me.MenuF2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MenuF2.Size = New System.Drawing.Size(258, 22)
        Me.MenuF2.Text = "فتح ملف قاعدة البيانات"
        '
        'MenuF3
        '
        Me.MenuF3.Image = CType(resources.GetObject("MenuF3.Image"), System.Drawing.Image)
        Me.MenuF3.Name = "MenuF3"
        Me.MenuF3.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuF3.Size = New System.Drawing.Size(258, 22)
        Me.MenuF3.Text = "إغلاق ملف قاعدة البيانات"
        '
        'ToolStripSeparator101
        '
        Me.ToolStripSeparator101.Name = "ToolStripSeparator101"
        Me.ToolStripSeparator101.Size = New System.Drawing.Size(255, 6)
        '
        'MenuF4
        '
        Me.MenuF4.Image = CType(resources.GetObject("MenuF4.Image"), System.Drawing.Image)
        Me.MenuF4.Name = "MenuF4"
        Me.MenuF4.Size = New System.Drawing.Size(258, 22)
        Me.MenuF4.Text = "صيانة ملف قاعدة البيانات"
        '
        'ToolStripSeparator102
        '
        Me.ToolStripSeparator102.Name = "ToolStripSeparator102"
        Me.ToolStripSeparator102.Size = New System.Drawing.Size(255, 6)
        '
        'MenuF5
        '
        Me.MenuF5.Image = CType(resources.GetObject("MenuF5.Image"), System.Drawing.Image)
        Me.MenuF5.Name = "MenuF5"
        Me.MenuF5.Size = New System.Drawing.Size(258, 22)
        Me.MenuF5.Text = "... BackUp && Restore Database"
        '
        'MenuF6
        '
        Me.MenuF6.Image = CType(resources.GetObject("MenuF6.Image"), System.Drawing.Image)
        Me.MenuF6.Name = "MenuF6"
        Me.MenuF6.Size = New System.Drawing.Size(258, 22)
        Me.MenuF6.Text = "نسخ قاعدة البيانات إلى ملف Access"
        '
        'MenuF8
        '
        Me.MenuF8.Image = CType(resources.GetObject("MenuF8.Image"), System.Drawing.Image)
        Me.MenuF8.Name = "MenuF8"
        Me.MenuF8.Size = New System.Drawing.Size(258, 22)
        Me.MenuF8.Text = "نسخ قاعدة البيانات إلى ملف SQLite"
        '
        'ToolStripSeparator103
        '
        Me.ToolStripSeparator103.Name = "ToolStripSeparator103"
        Me.ToolStripSeparator103.Size = New System.Drawing.Size(255, 6)
        '
        'MenuF7
        '
        Me.MenuF7.Image = CType(resources.GetObject("MenuF7.Image"), System.Drawing.Image)
        Me.MenuF7.Name = "MenuF7"
        Me.MenuF7.Size = New System.Drawing.Size(258, 22)
        Me.MenuF7.Text = "استيراد وتصدير قاعدة بيانات خارجية ..."
        '
        'ToolStripSeparator104
        '
        Me.ToolStripSeparator104.Name = "ToolStripSeparator104"
        Me.ToolStripSeparator104.Size = New System.Drawing.Size(255, 6)
        '
        'MenuExit
        '
        Me.MenuExit.Image = CType(resources.GetObject("MenuExit.Image"), System.Drawing.Image)
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.MenuExit.Size = New System.Drawing.Size(258, 22)
        Me.MenuExit.Text = "خروج من البرنامج"
        '
        'HMenu2
        '
        Me.HMenu2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuC1, Me.ToolStripSeparator201, Me.MenuC2, Me.ToolStripSeparator202, Me.MenuC4, Me.ToolStripSeparator203, Me.MenuC3, Me.MenuC6, Me.ToolStripSeparator204, Me.MenuC7, Me.MenuC5})
        Me.HMenu2.Name = "HMenu2"
        Me.HMenu2.Size = New System.Drawing.Size(54, 20)
        Me.HMenu2.Text = "ال&ثوابت"
        '
        'MenuC1
        '
        Me.MenuC1.Image = CType(resources.GetObject("MenuC1.Image"), System.Drawing.Image)
        Me.MenuC1.Name = "MenuC1"
        Me.MenuC1.Size = New System.Drawing.Size(166, 22)
        Me.MenuC1.Text = "الثوابت العامة ..."
        '
        'ToolStripSeparator201
        '
        Me.ToolStripSeparator201.Name = "ToolStripSeparator201"
        Me.ToolStripSeparator201.Size = New System.Drawing.Size(163, 6)
        '
        'MenuC2
        '
        Me.MenuC2.Image = CType(resources.GetObject("MenuC2.Image"), System.Drawing.Image)
        Me.MenuC2.Name = "MenuC2"
        Me.MenuC2.Size = New System.Drawing.Size(166, 22)
        Me.MenuC2.Text = "إدارة المستخدمين"
        '
        'ToolStripSeparator202
        '
        Me.ToolStripSeparator202.Name = "ToolStripSeparator202"
        Me.ToolStripSeparator202.Size = New System.Drawing.Size(163, 6)
        '
        'MenuC4
        '
        Me.MenuC4.Image = CType(resources.GetObject("MenuC4.Image"), System.Drawing.Image)
        Me.MenuC4.Name = "MenuC4"
        Me.MenuC4.Size = New System.Drawing.Size(166, 22)
        Me.MenuC4.Text = "قائمة العملات ..."
        '
        'ToolStripSeparator203
        '
        Me.ToolStripSeparator203.Name = "ToolStripSeparator203"
        Me.ToolStripSeparator203.Size = New System.Drawing.Size(163, 6)
        '
        'MenuC3
        '
        Me.MenuC3.Image = CType(resources.GetObject("MenuC3.Image"), System.Drawing.Image)
        Me.MenuC3.Name = "MenuC3"
        Me.MenuC3.Size = New System.Drawing.Size(166, 22)
        Me.MenuC3.Text = "قائمة المجموعات"
        '
        'MenuC6
        '
        Me.MenuC6.Image = CType(resources.GetObject("MenuC6.Image"), System.Drawing.Image)
        Me.MenuC6.Name = "MenuC6"
        Me.MenuC6.Size = New System.Drawing.Size(166, 22)
        Me.MenuC6.Text = "قائمة المستودعات"
        '
        'ToolStripSeparator204
        '
        Me.ToolStripSeparator204.Name = "ToolStripSeparator204"
        Me.ToolStripSeparator204.Size = New System.Drawing.Size(163, 6)
        '
        'MenuC7
        '
        Me.MenuC7.Image = CType(resources.GetObject("MenuC7.Image"), System.Drawing.Image)
        Me.MenuC7.Name = "MenuC7"
        Me.MenuC7.Size = New System.Drawing.Size(166, 22)
        Me.MenuC7.Text = "مندوبين المبيعات"
        '
        'MenuC5
        '
        Me.MenuC5.Image = CType(resources.GetObject("MenuC5.Image"), System.Drawing.Image)
        Me.MenuC5.Name = "MenuC5"
        Me.MenuC5.Size = New System.Drawing.Size(166, 22)
        Me.MenuC5.Text = "الإختصارات الخاصة"
        '
        'HMenu3
        '
        Me.HMenu3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA01, Me.MenuA02, Me.MenuA03, Me.ToolStripSeparator301, Me.MenuA04, Me.ToolStripSeparator302, Me.MenuA10, Me.ToolStripSeparator303, Me.MenuA20, Me.ToolStripSeparator304, Me.MenuA30, Me.ToolStripSeparator305, Me.MenuA40})
        Me.HMenu3.Name = "HMenu3"
        Me.HMenu3.Size = New System.Drawing.Size(64, 20)
        Me.HMenu3.Text = "ال&حسابات"
        '
        'MenuA01
        '
        Me.MenuA01.Image = CType(resources.GetObject("MenuA01.Image"), System.Drawing.Image)
        Me.MenuA01.Name = "MenuA01"
        Me.MenuA01.Size = New System.Drawing.Size(188, 22)
        Me.MenuA01.Text = "قائمة بطاقات الحسابات"
        '
        'MenuA02
        '
        Me.MenuA02.Image = CType(resources.GetObject("MenuA02.Image"), System.Drawing.Image)
        Me.MenuA02.Name = "MenuA02"
        Me.MenuA02.Size = New System.Drawing.Size(188, 22)
        Me.MenuA02.Text = "قائمة بطاقات الزبائن"
        '
        'MenuA03
        '
        Me.MenuA03.Image = CType(resources.GetObject("MenuA03.Image"), System.Drawing.Image)
        Me.MenuA03.Name = "MenuA03"
        Me.MenuA03.Size = New System.Drawing.Size(188, 22)
        Me.MenuA03.Text = "قائمة بطاقات الموردون"
        '
        'ToolStripSeparator301
        '
        Me.ToolStripSeparator301.Name = "ToolStripSeparator301"
        Me.ToolStripSeparator301.Size = New System.Drawing.Size(185, 6)
        '
        'MenuA04
        '
        Me.MenuA04.Image = CType(resources.GetObject("MenuA04.Image"), System.Drawing.Image)
        Me.MenuA04.Name = "MenuA04"
        Me.MenuA04.Size = New System.Drawing.Size(188, 22)
        Me.MenuA04.Text = "بطاقات مراكز التكلفة"
        '
        'ToolStripSeparator302
        '
        Me.ToolStripSeparator302.Name = "ToolStripSeparator302"
        Me.ToolStripSeparator302.Size = New System.Drawing.Size(185, 6)
        '
        'MenuA10
        '
        Me.MenuA10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA11, Me.MenuA12, Me.MenuA13})
        Me.MenuA10.Image = CType(resources.GetObject("MenuA10.Image"), System.Drawing.Image)
        Me.MenuA10.Name = "MenuA10"
        Me.MenuA10.Size = New System.Drawing.Size(188, 22)
        Me.MenuA10.Text = "حركة حساب محدد"
        '
        'MenuA11
        '
        Me.MenuA11.Name = "MenuA11"
        Me.MenuA11.Size = New System.Drawing.Size(162, 22)
        Me.MenuA11.Text = "حركة حساب عامة"
        '
        'MenuA12
        '
        Me.MenuA12.Name = "MenuA12"
        Me.MenuA12.Size = New System.Drawing.Size(162, 22)
        Me.MenuA12.Text = "حركة مركز التكلفة"
        '
        'MenuA13
        '
        Me.MenuA13.Name = "MenuA13"
        Me.MenuA13.Size = New System.Drawing.Size(162, 22)
        Me.MenuA13.Text = "حركة حساب خاصة"
        '
        'ToolStripSeparator303
        '
        Me.ToolStripSeparator303.Name = "ToolStripSeparator303"
        Me.ToolStripSeparator303.Size = New System.Drawing.Size(185, 6)
        '
        'MenuA20
        '
        Me.MenuA20.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA21, Me.MenuA22, Me.MenuA23})
        Me.MenuA20.Image = CType(resources.GetObject("MenuA20.Image"), System.Drawing.Image)
        Me.MenuA20.Name = "MenuA20"
        Me.MenuA20.Size = New System.Drawing.Size(188, 22)
        Me.MenuA20.Text = "ميزان المراجعة"
        '
        'MenuA21
        '
        Me.MenuA21.Name = "MenuA21"
        Me.MenuA21.Size = New System.Drawing.Size(169, 22)
        Me.MenuA21.Text = "ميزان مراجعة عام"
        '
        'MenuA22
        '
        Me.MenuA22.Name = "MenuA22"
        Me.MenuA22.Size = New System.Drawing.Size(169, 22)
        Me.MenuA22.Text = "ميزان مراجعة سنوي"
        '
        'MenuA23
        '
        Me.MenuA23.Name = "MenuA23"
        Me.MenuA23.Size = New System.Drawing.Size(169, 22)
        Me.MenuA23.Text = "ميزان مراجعة خاص"
        '
        'ToolStripSeparator304
        '
        Me.ToolStripSeparator304.Name = "ToolStripSeparator304"
        Me.ToolStripSeparator304.Size = New System.Drawing.Size(185, 6)
        '
        'MenuA30
        '
        Me.MenuA30.Image = CType(resources.GetObject("MenuA30.Image"), System.Drawing.Image)
        Me.MenuA30.Name = "MenuA30"
        Me.MenuA30.Size = New System.Drawing.Size(188, 22)
        Me.MenuA30.Text = "الحسابات الختامية"
        '
        'ToolStripSeparator305
        '
        Me.ToolStripSeparator305.Name = "ToolStripSeparator305"
        Me.ToolStripSeparator305.Size = New System.Drawing.Size(185, 6)
        '
        'MenuA40
        '
        Me.MenuA40.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA41, Me.MenuA42, Me.ToolStripSeparator310, Me.MenuA43, Me.MenuA44, Me.MenuA45})
        Me.MenuA40.Image = CType(resources.GetObject("MenuA40.Image"), System.Drawing.Image)
        Me.MenuA40.Name = "MenuA40"
        Me.MenuA40.Size = New System.Drawing.Size(188, 22)
        Me.MenuA40.Text = "تقارير مختلفة"
        '
        'MenuA41
        '
        Me.MenuA41.Name = "MenuA41"
        Me.MenuA41.Size = New System.Drawing.Size(181, 22)
        Me.MenuA41.Text = "جمعية الزبائن"
        '
        'MenuA42
        '
        Me.MenuA42.Name = "MenuA42"
        Me.MenuA42.Size = New System.Drawing.Size(181, 22)
        Me.MenuA42.Text = "الزبائن والأقساط"
        '
        'ToolStripSeparator310
        '
        Me.ToolStripSeparator310.Name = "ToolStripSeparator310"
        Me.ToolStripSeparator310.Size = New System.Drawing.Size(178, 6)
        '
        'MenuA43
        '
        Me.MenuA43.Name = "MenuA43"
        Me.MenuA43.Size = New System.Drawing.Size(181, 22)
        Me.MenuA43.Text = "الحسابات الجامدة"
        '
        'MenuA44
        '
        Me.MenuA44.Name = "MenuA44"
        Me.MenuA44.Size = New System.Drawing.Size(181, 22)
        Me.MenuA44.Text = "الحسابات الأكثر حركة"
        '
        'MenuA45
        '
        Me.MenuA45.Name = "MenuA45"
        Me.MenuA45.Size = New System.Drawing.Size(181, 22)
        Me.MenuA45.Text = "الحسابات وآخر حركة ..."
        '
        'HMenu4
        '
        Me.HMenu4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB1, Me.MenuB2, Me.MenuB3, Me.ToolStripSeparator401, Me.MenuB4, Me.ToolStripSeparator402, Me.MenuB5, Me.ToolStripSeparator403, Me.MenuB6, Me.ToolStripSeparator404, Me.MenuB7, Me.ToolStripSeparator405, Me.MenuB8})
        Me.HMenu4.Name = "HMenu4"
        Me.HMenu4.Size = New System.Drawing.Size(80, 20)
        Me.HMenu4.Text = "الم&ستودعات"
        '
        'MenuB1
        '
        Me.MenuB1.Image = CType(resources.GetObject("MenuB1.Image"), System.Drawing.Image)
        Me.MenuB1.Name = "MenuB1"
        Me.MenuB1.Size = New System.Drawing.Size(182, 22)
        Me.MenuB1.Text = "قائمة بطاقات المواد"
        '
        'MenuB2
        '
        Me.MenuB2.Image = CType(resources.GetObject("MenuB2.Image"), System.Drawing.Image)
        Me.MenuB2.Name = "MenuB2"
        Me.MenuB2.Size = New System.Drawing.Size(182, 22)
        Me.MenuB2.Text = "جرد المستودعات"
        '
        'MenuB3
        '
        Me.MenuB3.Image = CType(resources.GetObject("MenuB3.Image"), System.Drawing.Image)
        Me.MenuB3.Name = "MenuB3"
        Me.MenuB3.Size = New System.Drawing.Size(182, 22)
        Me.MenuB3.Text = "كمية أول المدة ..."
        '
        'ToolStripSeparator401
        '
        Me.ToolStripSeparator401.Name = "ToolStripSeparator401"
        Me.ToolStripSeparator401.Size = New System.Drawing.Size(179, 6)
        '
        'MenuB4
        '
        Me.MenuB4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB41, Me.MenuB42, Me.MenuB43, Me.ToolStripMenuItem23, Me.MenuB44, Me.MenuB45, Me.MenuB46, Me.ToolStripMenuItem24, Me.MenuB47, Me.MenuB48, Me.MenuB49, Me.ToolStripMenuItem2, Me.MenuB4A, Me.MenuB4B})
        Me.MenuB4.Image = CType(resources.GetObject("MenuB4.Image"), System.Drawing.Image)
        Me.MenuB4.Name = "MenuB4"
        Me.MenuB4.Size = New System.Drawing.Size(182, 22)
        Me.MenuB4.Text = "تقارير الحركات"
        '
        'MenuB41
        '
        Me.MenuB41.Name = "MenuB41"
        Me.MenuB41.Size = New System.Drawing.Size(206, 22)
        Me.MenuB41.Text = "الحركة اليومية للمواد"
        '
        'MenuB42
        '
        Me.MenuB42.Name = "MenuB42"
        Me.MenuB42.Size = New System.Drawing.Size(206, 22)
        Me.MenuB42.Text = "الحركة اليومية للمجموعات"
        '
        'MenuB43
        '
        Me.MenuB43.Name = "MenuB43"
        Me.MenuB43.Size = New System.Drawing.Size(206, 22)
        Me.MenuB43.Text = "الحركة اليومية للمستودعات"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(203, 6)
        '
        'MenuB44
        '
        Me.MenuB44.Name = "MenuB44"
        Me.MenuB44.Size = New System.Drawing.Size(206, 22)
        Me.MenuB44.Text = "حركة مادة محددة"
        '
        'MenuB45
        '
        Me.MenuB45.Name = "MenuB45"
        Me.MenuB45.Size = New System.Drawing.Size(206, 22)
        Me.MenuB45.Text = "حركة مجموعة محددة"
        '
        'MenuB46
        '
        Me.MenuB46.Name = "MenuB46"
        Me.MenuB46.Size = New System.Drawing.Size(206, 22)
        Me.MenuB46.Text = "حركة مستودع محدد"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(203, 6)
        '
        'MenuB47
        '
        Me.MenuB47.Name = "MenuB47"
        Me.MenuB47.Size = New System.Drawing.Size(206, 22)
        Me.MenuB47.Text = "حركة إجمالي المواد"
        '
        'MenuB48
        '
        Me.MenuB48.Name = "MenuB48"
        Me.MenuB48.Size = New System.Drawing.Size(206, 22)
        Me.MenuB48.Text = "حركة إجمالي المجموعات"
        '
        'MenuB49
        '
        Me.MenuB49.Name = "MenuB49"
        Me.MenuB49.Size = New System.Drawing.Size(206, 22)
        Me.MenuB49.Text = "حركة إجمالي المستودعات"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(203, 6)
        '
        'MenuB4A
        '
        Me.MenuB4A.Name = "MenuB4A"
        Me.MenuB4A.Size = New System.Drawing.Size(206, 22)
        Me.MenuB4A.Text = "المواد الجامدة"
        '
        'MenuB4B
        '
        Me.MenuB4B.Name = "MenuB4B"
        Me.MenuB4B.Size = New System.Drawing.Size(206, 22)
        Me.MenuB4B.Text = "المواد الأكثر حركة"
        '
        'ToolStripSeparator402
        '
        Me.ToolStripSeparator402.Name = "ToolStripSeparator402"
        Me.ToolStripSeparator402.Size = New System.Drawing.Size(179, 6)
        '
        'MenuB5
        '
        Me.MenuB5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB51, Me.ToolStripMenuItem1, Me.MenuB52, Me.MenuB53, Me.ToolStripMenuItem25, Me.MenuB54})
        Me.MenuB5.Image = CType(resources.GetObject("MenuB5.Image"), System.Drawing.Image)
        Me.MenuB5.Name = "MenuB5"
        Me.MenuB5.Size = New System.Drawing.Size(182, 22)
        Me.MenuB5.Text = "تقارير الأرباح"
        '
        'MenuB51
        '
        Me.MenuB51.Name = "MenuB51"
        Me.MenuB51.Size = New System.Drawing.Size(186, 22)
        Me.MenuB51.Text = "قائمة المواد وأرباحها"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(183, 6)
        '
        'MenuB52
        '
        Me.MenuB52.Name = "MenuB52"
        Me.MenuB52.Size = New System.Drawing.Size(186, 22)
        Me.MenuB52.Text = "قائمة الحسابات والأرباح"
        '
        'MenuB53
        '
        Me.MenuB53.Name = "MenuB53"
        Me.MenuB53.Size = New System.Drawing.Size(186, 22)
        Me.MenuB53.Text = "مراكز التكلفة والأرباح"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(183, 6)
        '
        'MenuB54
        '
        Me.MenuB54.Name = "MenuB54"
        Me.MenuB54.Size = New System.Drawing.Size(186, 22)
        Me.MenuB54.Text = "قائمة الفواتير وأرباحها"
        '
        'ToolStripSeparator403
        '
        Me.ToolStripSeparator403.Name = "ToolStripSeparator403"
        Me.ToolStripSeparator403.Size = New System.Drawing.Size(179, 6)
        '
        'MenuB6
        '
        Me.MenuB6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB61, Me.ToolStripMenuItem39, Me.MenuB63, Me.MenuB64, Me.ToolStripMenuItem40, Me.MenuB65, Me.MenuB66, Me.ToolStripMenuItem41, Me.MenuB67})
        Me.MenuB6.Image = CType(resources.GetObject("MenuB6.Image"), System.Drawing.Image)
        Me.MenuB6.Name = "MenuB6"
        Me.MenuB6.Size = New System.Drawing.Size(182, 22)
        Me.MenuB6.Text = "تقارير المبيعات"
        '
        'MenuB61
        '
        Me.MenuB61.Name = "MenuB61"
        Me.MenuB61.Size = New System.Drawing.Size(200, 22)
        Me.MenuB61.Text = "كشف مبيعات البائع"
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New System.Drawing.Size(197, 6)
        '
        'MenuB63
        '
        Me.MenuB63.Name = "MenuB63"
        Me.MenuB63.Size = New System.Drawing.Size(200, 22)
        Me.MenuB63.Text = "كشف المواد والزبائن"
        '
        'MenuB64
        '
        Me.MenuB64.Name = "MenuB64"
        Me.MenuB64.Size = New System.Drawing.Size(200, 22)
        Me.MenuB64.Text = "كشف الزبائن والمواد"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(197, 6)
        '
        'MenuB65
        '
        Me.MenuB65.Name = "MenuB65"
        Me.MenuB65.Size = New System.Drawing.Size(200, 22)
        Me.MenuB65.Text = "كشف المجموعات والزبائن"
        '
        'MenuB66
        '
        Me.MenuB66.Name = "MenuB66"
        Me.MenuB66.Size = New System.Drawing.Size(200, 22)
        Me.MenuB66.Text = "كشف الزبائن والمجموعات"
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New System.Drawing.Size(197, 6)
        '
        'MenuB67
        '
        Me.MenuB67.Name = "MenuB67"
        Me.MenuB67.Size = New System.Drawing.Size(200, 22)
        Me.MenuB67.Text = "جدول زيارات البائعين"
        '
        'ToolStripSeparator404
        '
        Me.ToolStripSeparator404.Name = "ToolStripSeparator404"
        Me.ToolStripSeparator404.Size = New System.Drawing.Size(179, 6)
        '
        'MenuB7
        '
        Me.MenuB7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB71, Me.ToolStripMenuItem3, Me.MenuB72, Me.MenuB73})
        Me.MenuB7.Image = CType(resources.GetObject("MenuB7.Image"), System.Drawing.Image)
        Me.MenuB7.Name = "MenuB7"
        Me.MenuB7.Size = New System.Drawing.Size(182, 22)
        Me.MenuB7.Text = "تقارير نقاط البيع"
        '
        'MenuB71
        '
        Me.MenuB71.Name = "MenuB71"
        Me.MenuB71.Size = New System.Drawing.Size(143, 22)
        Me.MenuB71.Text = "التقرير اليومي"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(140, 6)
        '
        'MenuB72
        '
        Me.MenuB72.Name = "MenuB72"
        Me.MenuB72.Size = New System.Drawing.Size(143, 22)
        Me.MenuB72.Text = "تقرير إجمالي"
        '
        'MenuB73
        '
        Me.MenuB73.Name = "MenuB73"
        Me.MenuB73.Size = New System.Drawing.Size(143, 22)
        Me.MenuB73.Text = "تقرير تفصيلي"
        '
        'ToolStripSeparator405
        '
        Me.ToolStripSeparator405.Name = "ToolStripSeparator405"
        Me.ToolStripSeparator405.Size = New System.Drawing.Size(179, 6)
        '
        'MenuB8
        '
        Me.MenuB8.Image = CType(resources.GetObject("MenuB8.Image"), System.Drawing.Image)
        Me.MenuB8.Name = "MenuB8"
        Me.MenuB8.Size = New System.Drawing.Size(182, 22)
        Me.MenuB8.Text = "ضريبة القيمة المضافة"
        '
        'HMenu5
        '
        Me.HMenu5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuQ1, Me.ToolStripSeparator501, Me.MenuQ2, Me.MenuQ3, Me.ToolStripSeparator502, Me.MenuQ5, Me.MenuQ6, Me.ToolStripSeparator503, Me.MenuQ8, Me.ToolStripSeparator504, Me.MenuQ7, Me.ToolStripSeparator505, Me.MenuQ4})
        Me.HMenu5.Name = "HMenu5"
        Me.HMenu5.Size = New System.Drawing.Size(94, 20)
        Me.HMenu5.Text = "الحر&كات اليومية"
        '
        'MenuQ1
        '
        Me.MenuQ1.Image = CType(resources.GetObject("MenuQ1.Image"), System.Drawing.Image)
        Me.MenuQ1.Name = "MenuQ1"
        Me.MenuQ1.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ1.Text = "تنظيم سندات القيد"
        '
        'ToolStripSeparator501
        '
        Me.ToolStripSeparator501.Name = "ToolStripSeparator501"
        Me.ToolStripSeparator501.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQ2
        '
        Me.MenuQ2.Image = CType(resources.GetObject("MenuQ2.Image"), System.Drawing.Image)
        Me.MenuQ2.Name = "MenuQ2"
        Me.MenuQ2.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ2.Text = "تنظيم السندات النقدية"
        '
        'MenuQ3
        '
        Me.MenuQ3.Image = CType(resources.GetObject("MenuQ3.Image"), System.Drawing.Image)
        Me.MenuQ3.Name = "MenuQ3"
        Me.MenuQ3.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ3.Text = "إيصالات الدفع والقبض"
        '
        'ToolStripSeparator502
        '
        Me.ToolStripSeparator502.Name = "ToolStripSeparator502"
        Me.ToolStripSeparator502.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQ5
        '
        Me.MenuQ5.Image = CType(resources.GetObject("MenuQ5.Image"), System.Drawing.Image)
        Me.MenuQ5.Name = "MenuQ5"
        Me.MenuQ5.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ5.Text = "تنظيم المستندات المالية"
        '
        'MenuQ6
        '
        Me.MenuQ6.Image = CType(resources.GetObject("MenuQ6.Image"), System.Drawing.Image)
        Me.MenuQ6.Name = "MenuQ6"
        Me.MenuQ6.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ6.Text = "حركات المستندات المالية"
        '
        'ToolStripSeparator503
        '
        Me.ToolStripSeparator503.Name = "ToolStripSeparator503"
        Me.ToolStripSeparator503.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQ8
        '
        Me.MenuQ8.Image = CType(resources.GetObject("MenuQ8.Image"), System.Drawing.Image)
        Me.MenuQ8.Name = "MenuQ8"
        Me.MenuQ8.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ8.Text = "تنظيم تسديد الفواتير"
        '
        'ToolStripSeparator504
        '
        Me.ToolStripSeparator504.Name = "ToolStripSeparator504"
        Me.ToolStripSeparator504.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQ7
        '
        Me.MenuQ7.Image = CType(resources.GetObject("MenuQ7.Image"), System.Drawing.Image)
        Me.MenuQ7.Name = "MenuQ7"
        Me.MenuQ7.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ7.Text = "تسوية أرصدة الحسابات"
        '
        'ToolStripSeparator505
        '
        Me.ToolStripSeparator505.Name = "ToolStripSeparator505"
        Me.ToolStripSeparator505.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQ4
        '
        Me.MenuQ4.Image = CType(resources.GetObject("MenuQ4.Image"), System.Drawing.Image)
        Me.MenuQ4.Name = "MenuQ4"
        Me.MenuQ4.Size = New System.Drawing.Size(194, 22)
        Me.MenuQ4.Text = "الحركة اليومية للحسابات"
        '
        'HMenu6
        '
        Me.HMenu6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI10, Me.ToolStripSeparator601, Me.MenuI20, Me.ToolStripSeparator602, Me.MenuI30, Me.ToolStripSeparator603, Me.MenuI40, Me.ToolStripSeparator604, Me.MenuI50, Me.ToolStripSeparator605, Me.MenuI60, Me.MenuI70, Me.ToolStripSeparator606, Me.MenuI80})
        Me.HMenu6.Name = "HMenu6"
        Me.HMenu6.Size = New System.Drawing.Size(54, 20)
        Me.HMenu6.Text = "ال&فواتير"
        '
        'MenuI10
        '
        Me.MenuI10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI11, Me.MenuI12, Me.MenuI13})
        Me.MenuI10.Image = CType(resources.GetObject("MenuI10.Image"), System.Drawing.Image)
        Me.MenuI10.Name = "MenuI10"
        Me.MenuI10.Size = New System.Drawing.Size(178, 22)
        Me.MenuI10.Text = "قائمة فواتير المواد"
        '
        'MenuI11
        '
        Me.MenuI11.Image = CType(resources.GetObject("MenuI11.Image"), System.Drawing.Image)
        Me.MenuI11.Name = "MenuI11"
        Me.MenuI11.Size = New System.Drawing.Size(157, 22)
        Me.MenuI11.Text = "فواتير المبيعات"
        '
        'MenuI12
        '
        Me.MenuI12.Image = CType(resources.GetObject("MenuI12.Image"), System.Drawing.Image)
        Me.MenuI12.Name = "MenuI12"
        Me.MenuI12.Size = New System.Drawing.Size(157, 22)
        Me.MenuI12.Text = "فواتير المشتريات"
        '
        'MenuI13
        '
        Me.MenuI13.Image = CType(resources.GetObject("MenuI13.Image"), System.Drawing.Image)
        Me.MenuI13.Name = "MenuI13"
        Me.MenuI13.Size = New System.Drawing.Size(157, 22)
        Me.MenuI13.Text = "الإدخال والإخراج"
        '
        'ToolStripSeparator601
        '
        Me.ToolStripSeparator601.Name = "ToolStripSeparator601"
        Me.ToolStripSeparator601.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI20
        '
        Me.MenuI20.Image = CType(resources.GetObject("MenuI20.Image"), System.Drawing.Image)
        Me.MenuI20.Name = "MenuI20"
        Me.MenuI20.Size = New System.Drawing.Size(178, 22)
        Me.MenuI20.Text = "نقاط البيع النقدية"
        '
        'ToolStripSeparator602
        '
        Me.ToolStripSeparator602.Name = "ToolStripSeparator602"
        Me.ToolStripSeparator602.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI30
        '
        Me.MenuI30.Image = CType(resources.GetObject("MenuI30.Image"), System.Drawing.Image)
        Me.MenuI30.Name = "MenuI30"
        Me.MenuI30.Size = New System.Drawing.Size(178, 22)
        Me.MenuI30.Text = "تصنيع وتفكيك المواد"
        '
        'ToolStripSeparator603
        '
        Me.ToolStripSeparator603.Name = "ToolStripSeparator603"
        Me.ToolStripSeparator603.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI40
        '
        Me.MenuI40.Image = CType(resources.GetObject("MenuI40.Image"), System.Drawing.Image)
        Me.MenuI40.Name = "MenuI40"
        Me.MenuI40.Size = New System.Drawing.Size(178, 22)
        Me.MenuI40.Text = "بطاقات مناقلة المواد"
        '
        'ToolStripSeparator604
        '
        Me.ToolStripSeparator604.Name = "ToolStripSeparator604"
        Me.ToolStripSeparator604.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI50
        '
        Me.MenuI50.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI51, Me.MenuI52})
        Me.MenuI50.Image = CType(resources.GetObject("MenuI50.Image"), System.Drawing.Image)
        Me.MenuI50.Name = "MenuI50"
        Me.MenuI50.Size = New System.Drawing.Size(178, 22)
        Me.MenuI50.Text = "الطلبيات والعروض"
        '
        'MenuI51
        '
        Me.MenuI51.Name = "MenuI51"
        Me.MenuI51.Size = New System.Drawing.Size(186, 22)
        Me.MenuI51.Text = "العروض وطلبات البيع"
        '
        'MenuI52
        '
        Me.MenuI52.Name = "MenuI52"
        Me.MenuI52.Size = New System.Drawing.Size(186, 22)
        Me.MenuI52.Text = "العروض وطلبات الشراء"
        '
        'ToolStripSeparator605
        '
        Me.ToolStripSeparator605.Name = "ToolStripSeparator605"
        Me.ToolStripSeparator605.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI60
        '
        Me.MenuI60.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI61, Me.MenuI62, Me.MenuI63, Me.MenuI64})
        Me.MenuI60.Image = CType(resources.GetObject("MenuI60.Image"), System.Drawing.Image)
        Me.MenuI60.Name = "MenuI60"
        Me.MenuI60.Size = New System.Drawing.Size(178, 22)
        Me.MenuI60.Text = "قائمة الفواتير الموجزة"
        '
        'MenuI61
        '
        Me.MenuI61.Name = "MenuI61"
        Me.MenuI61.Size = New System.Drawing.Size(179, 22)
        Me.MenuI61.Text = "فواتير المبيعات"
        '
        'MenuI62
        '
        Me.MenuI62.Name = "MenuI62"
        Me.MenuI62.Size = New System.Drawing.Size(179, 22)
        Me.MenuI62.Text = "فواتير المشتريات"
        '
        'MenuI63
        '
        Me.MenuI63.Name = "MenuI63"
        Me.MenuI63.Size = New System.Drawing.Size(179, 22)
        Me.MenuI63.Text = "عروض وطلبات البيع"
        '
        'MenuI64
        '
        Me.MenuI64.Name = "MenuI64"
        Me.MenuI64.Size = New System.Drawing.Size(179, 22)
        Me.MenuI64.Text = "عروض وطلبات الشراء"
        '
        'MenuI70
        '
        Me.MenuI70.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI71, Me.MenuI72})
        Me.MenuI70.Image = CType(resources.GetObject("MenuI70.Image"), System.Drawing.Image)
        Me.MenuI70.Name = "MenuI70"
        Me.MenuI70.Size = New System.Drawing.Size(178, 22)
        Me.MenuI70.Text = "قائمة الفواتير الأفقية"
        '
        'MenuI71
        '
        Me.MenuI71.Name = "MenuI71"
        Me.MenuI71.Size = New System.Drawing.Size(157, 22)
        Me.MenuI71.Text = "فواتير المبيعات"
        '
        'MenuI72
        '
        Me.MenuI72.Name = "MenuI72"
        Me.MenuI72.Size = New System.Drawing.Size(157, 22)
        Me.MenuI72.Text = "فواتير المشتريات"
        '
        'ToolStripSeparator606
        '
        Me.ToolStripSeparator606.Name = "ToolStripSeparator606"
        Me.ToolStripSeparator606.Size = New System.Drawing.Size(175, 6)
        '
        'MenuI80
        '
        Me.MenuI80.Image = CType(resources.GetObject("MenuI80.Image"), System.Drawing.Image)
        Me.MenuI80.Name = "MenuI80"
        Me.MenuI80.Size = New System.Drawing.Size(178, 22)
        Me.MenuI80.Text = "قائمة العقود المبرمة"
        '
        'HMenu7
        '
        Me.HMenu7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuE1, Me.ToolStripSeparator701, Me.MenuE2, Me.ToolStripSeparator702, Me.MenuE3, Me.ToolStripSeparator703, Me.MenuE4, Me.MenuE5, Me.ToolStripSeparator704, Me.MenuE6, Me.ToolStripSeparator705, Me.MenuE7})
        Me.HMenu7.Name = "HMenu7"
        Me.HMenu7.Size = New System.Drawing.Size(67, 20)
        Me.HMenu7.Text = "المو&ظفين"
        '
        'MenuE1
        '
        Me.MenuE1.Image = CType(resources.GetObject("MenuE1.Image"), System.Drawing.Image)
        Me.MenuE1.Name = "MenuE1"
        Me.MenuE1.Size = New System.Drawing.Size(191, 22)
        Me.MenuE1.Text = "قائمة بطاقات الموظفين"
        '
        'ToolStripSeparator701
        '
        Me.ToolStripSeparator701.Name = "ToolStripSeparator701"
        Me.ToolStripSeparator701.Size = New System.Drawing.Size(188, 6)
        '
        'MenuE2
        '
        Me.MenuE2.Image = CType(resources.GetObject("MenuE2.Image"), System.Drawing.Image)
        Me.MenuE2.Name = "MenuE2"
        Me.MenuE2.Size = New System.Drawing.Size(191, 22)
        Me.MenuE2.Text = "كشف حساب الموظف"
        '
        'ToolStripSeparator702
        '
        Me.ToolStripSeparator702.Name = "ToolStripSeparator702"
        Me.ToolStripSeparator702.Size = New System.Drawing.Size(188, 6)
        '
        'MenuE3
        '
        Me.MenuE3.Image = CType(resources.GetObject("MenuE3.Image"), System.Drawing.Image)
        Me.MenuE3.Name = "MenuE3"
        Me.MenuE3.Size = New System.Drawing.Size(191, 22)
        Me.MenuE3.Text = "جدول الدوام اليومي ..."
        '
        'ToolStripSeparator703
        '
        Me.ToolStripSeparator703.Name = "ToolStripSeparator703"
        Me.ToolStripSeparator703.Size = New System.Drawing.Size(188, 6)
        '
        'MenuE4
        '
        Me.MenuE4.Image = CType(resources.GetObject("MenuE4.Image"), System.Drawing.Image)
        Me.MenuE4.Name = "MenuE4"
        Me.MenuE4.Size = New System.Drawing.Size(191, 22)
        Me.MenuE4.Text = "ترحيل الأجور للموظفين"
        '
        'MenuE5
        '
        Me.MenuE5.Image = CType(resources.GetObject("MenuE5.Image"), System.Drawing.Image)
        Me.MenuE5.Name = "MenuE5"
        Me.MenuE5.Size = New System.Drawing.Size(191, 22)
        Me.MenuE5.Text = "تسديد رواتب الموظفين"
        '
        'ToolStripSeparator704
        '
        Me.ToolStripSeparator704.Name = "ToolStripSeparator704"
        Me.ToolStripSeparator704.Size = New System.Drawing.Size(188, 6)
        '
        'MenuE6
        '
        Me.MenuE6.Image = CType(resources.GetObject("MenuE6.Image"), System.Drawing.Image)
        Me.MenuE6.Name = "MenuE6"
        Me.MenuE6.Size = New System.Drawing.Size(191, 22)
        Me.MenuE6.Text = "جدول سلف الموظفين"
        '
        'ToolStripSeparator705
        '
        Me.ToolStripSeparator705.Name = "ToolStripSeparator705"
        Me.ToolStripSeparator705.Size = New System.Drawing.Size(188, 6)
        '
        'MenuE7
        '
        Me.MenuE7.Image = CType(resources.GetObject("MenuE7.Image"), System.Drawing.Image)
        Me.MenuE7.Name = "MenuE7"
        Me.MenuE7.Size = New System.Drawing.Size(191, 22)
        Me.MenuE7.Text = "قائمة الورديات"
        '
        'HMenu8
        '
        Me.HMenu8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuZ10, Me.ToolStripSeparator801, Me.MenuZ50, Me.MenuZ30, Me.ToolStripSeparator802, Me.MenuZ40, Me.MenuZ60, Me.MenuZ70, Me.ToolStripSeparator803, Me.MenuZ80, Me.MenuZ90, Me.ToolStripSeparator804, Me.MenuZ20, Me.MenuZ21, Me.MenuZ22, Me.ToolStripSeparator805, Me.MenuAbout})
        Me.HMenu8.Name = "HMenu8"
        Me.HMenu8.Size = New System.Drawing.Size(60, 20)
        Me.HMenu8.Text = "ال&خدمات"
        '
        'MenuZ10
        '
        Me.MenuZ10.Image = CType(resources.GetObject("MenuZ10.Image"), System.Drawing.Image)
        Me.MenuZ10.Name = "MenuZ10"
        Me.MenuZ10.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuZ10.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ10.Text = "الآلة الحاسبة"
        '
        'ToolStripSeparator801
        '
        Me.ToolStripSeparator801.Name = "ToolStripSeparator801"
        Me.ToolStripSeparator801.Size = New System.Drawing.Size(192, 6)
        '
        'MenuZ50
        '
        Me.MenuZ50.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuZ501, Me.MenuZ502, Me.MenuZ503, Me.ToolStripMenuItem42, Me.MenuZ504, Me.MenuZ505, Me.ToolStripMenuItem43, Me.MenuZ506, Me.MenuZ507, Me.ToolStripMenuItem44, Me.MenuZ508, Me.ToolStripMenuItem45, Me.MenuZ509, Me.ToolStripMenuItem46, Me.MenuZ510})
        Me.MenuZ50.Image = CType(resources.GetObject("MenuZ50.Image"), System.Drawing.Image)
        Me.MenuZ50.Name = "MenuZ50"
        Me.MenuZ50.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ50.Text = "إدارة الأنماط"
        '
        'MenuZ501
        '
        Me.MenuZ501.Image = CType(resources.GetObject("MenuZ501.Image"), System.Drawing.Image)
        Me.MenuZ501.Name = "MenuZ501"
        Me.MenuZ501.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ501.Text = "فواتير المواد"
        '
        'MenuZ502
        '
        Me.MenuZ502.Image = CType(resources.GetObject("MenuZ502.Image"), System.Drawing.Image)
        Me.MenuZ502.Name = "MenuZ502"
        Me.MenuZ502.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ502.Text = "نقاط البيع النقدي"
        '
        'MenuZ503
        '
        Me.MenuZ503.Image = CType(resources.GetObject("MenuZ503.Image"), System.Drawing.Image)
        Me.MenuZ503.Name = "MenuZ503"
        Me.MenuZ503.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ503.Text = "طلبيات وعروض"
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New System.Drawing.Size(157, 6)
        '
        'MenuZ504
        '
        Me.MenuZ504.Image = CType(resources.GetObject("MenuZ504.Image"), System.Drawing.Image)
        Me.MenuZ504.Name = "MenuZ504"
        Me.MenuZ504.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ504.Text = "التجميع والتفكيك"
        '
        'MenuZ505
        '
        Me.MenuZ505.Image = CType(resources.GetObject("MenuZ505.Image"), System.Drawing.Image)
        Me.MenuZ505.Name = "MenuZ505"
        Me.MenuZ505.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ505.Text = "بطاقات المناقلة"
        '
        'ToolStripMenuItem43
        '
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New System.Drawing.Size(157, 6)
        '
        'MenuZ506
        '
        Me.MenuZ506.Image = CType(resources.GetObject("MenuZ506.Image"), System.Drawing.Image)
        Me.MenuZ506.Name = "MenuZ506"
        Me.MenuZ506.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ506.Text = "الفواتير الموجزة"
        '
        'MenuZ507
        '
        Me.MenuZ507.Image = CType(resources.GetObject("MenuZ507.Image"), System.Drawing.Image)
        Me.MenuZ507.Name = "MenuZ507"
        Me.MenuZ507.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ507.Text = "الفواتير الأفقية"
        '
        'ToolStripMenuItem44
        '
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.ToolStripMenuItem44.Size = New System.Drawing.Size(157, 6)
        '
        'MenuZ508
        '
        Me.MenuZ508.Image = CType(resources.GetObject("MenuZ508.Image"), System.Drawing.Image)
        Me.MenuZ508.Name = "MenuZ508"
        Me.MenuZ508.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ508.Text = "المستندات المالية"
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New System.Drawing.Size(157, 6)
        '
        'MenuZ509
        '
        Me.MenuZ509.Image = CType(resources.GetObject("MenuZ509.Image"), System.Drawing.Image)
        Me.MenuZ509.Name = "MenuZ509"
        Me.MenuZ509.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ509.Text = "السندات النقدية"
        '
        'ToolStripMenuItem46
        '
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New System.Drawing.Size(157, 6)
        '
        'MenuZ510
        '
        Me.MenuZ510.Image = CType(resources.GetObject("MenuZ510.Image"), System.Drawing.Image)
        Me.MenuZ510.Name = "MenuZ510"
        Me.MenuZ510.Size = New System.Drawing.Size(160, 22)
        Me.MenuZ510.Text = "العقود المبرمة"
        '
        'MenuZ30
        '
        Me.MenuZ30.Image = CType(resources.GetObject("MenuZ30.Image"), System.Drawing.Image)
        Me.MenuZ30.Name = "MenuZ30"
        Me.MenuZ30.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ30.Text = "إعداد طباعة نقاط البيع ..."
        '
        'ToolStripSeparator802
        '
        Me.ToolStripSeparator802.Name = "ToolStripSeparator802"
        Me.ToolStripSeparator802.Size = New System.Drawing.Size(192, 6)
        '
        'MenuZ40
        '
        Me.MenuZ40.Image = CType(resources.GetObject("MenuZ40.Image"), System.Drawing.Image)
        Me.MenuZ40.Name = "MenuZ40"
        Me.MenuZ40.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ40.Text = "دليل الهاتف"
        '
        'MenuZ60
        '
        Me.MenuZ60.Image = CType(resources.GetObject("MenuZ60.Image"), System.Drawing.Image)
        Me.MenuZ60.Name = "MenuZ60"
        Me.MenuZ60.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ60.Text = "جدول الآليات"
        '
        'MenuZ70
        '
        Me.MenuZ70.Image = CType(resources.GetObject("MenuZ70.Image"), System.Drawing.Image)
        Me.MenuZ70.Name = "MenuZ70"
        Me.MenuZ70.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ70.Text = "جدول الموجودات"
        '
        'ToolStripSeparator803
        '
        Me.ToolStripSeparator803.Name = "ToolStripSeparator803"
        Me.ToolStripSeparator803.Size = New System.Drawing.Size(192, 6)
        '
        'MenuZ80
        '
        Me.MenuZ80.Image = CType(resources.GetObject("MenuZ80.Image"), System.Drawing.Image)
        Me.MenuZ80.Name = "MenuZ80"
        Me.MenuZ80.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ80.Text = "نقل حركة حساب لآخر"
        '
        'MenuZ90
        '
        Me.MenuZ90.Image = CType(resources.GetObject("MenuZ90.Image"), System.Drawing.Image)
        Me.MenuZ90.Name = "MenuZ90"
        Me.MenuZ90.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ90.Text = "نقل حركة مادة لأخرى"
        '
        'ToolStripSeparator804
        '
        Me.ToolStripSeparator804.Name = "ToolStripSeparator804"
        Me.ToolStripSeparator804.Size = New System.Drawing.Size(192, 6)
        '
        'MenuZ20
        '
        Me.MenuZ20.Image = CType(resources.GetObject("MenuZ20.Image"), System.Drawing.Image)
        Me.MenuZ20.Name = "MenuZ20"
        Me.MenuZ20.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ20.Text = "إعادة ترتيب الأرصدة"
        '
        'MenuZ21
        '
        Me.MenuZ21.Image = CType(resources.GetObject("MenuZ21.Image"), System.Drawing.Image)
        Me.MenuZ21.Name = "MenuZ21"
        Me.MenuZ21.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ21.Text = "المزامنة ..."
        '
        'MenuZ22
        '
        Me.MenuZ22.Image = CType(resources.GetObject("MenuZ22.Image"), System.Drawing.Image)
        Me.MenuZ22.Name = "MenuZ22"
        Me.MenuZ22.Size = New System.Drawing.Size(195, 22)
        Me.MenuZ22.Text = "جدول الأرشيف ..."
        '
        'ToolStripSeparator805
        '
        Me.ToolStripSeparator805.Name = "ToolStripSeparator805"
        Me.ToolStripSeparator805.Size = New System.Drawing.Size(192, 6)
        '
        'MenuAbout
        '
        Me.MenuAbout.Image = CType(resources.GetObject("MenuAbout.Image"), System.Drawing.Image)
        Me.MenuAbout.Name = "MenuAbout"
        Me.MenuAbout.Size = New System.Drawing.Size(195, 22)
        Me.MenuAbout.Text = "حول البرنامج"
        '
        'xLangMenu
        '
        Me.xLangMenu.Name = "xLangMenu"
        Me.xLangMenu.Size = New System.Drawing.Size(57, 20)
        Me.xLangMenu.Text = "&English"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolF2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(813, 39)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "مجموعة البرامج المطورة"
        '
        'ToolF2
        '
        Me.ToolF2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolF2.Image = CType(resources.GetObject("ToolF2.Image"), System.Drawing.Image)
        Me.ToolF2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolF2.Name = "ToolF2"
        Me.ToolF2.Size = New System.Drawing.Size(36, 36)
        Me.ToolF2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolF2.ToolTipText = "فتح قاعدة البيانات"
        '
        'AnalogClock1
        '
        Me.AnalogClock1.BackColor = System.Drawing.Color.Navy
        Me.AnalogClock1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.AnalogClock1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnalogClock1.Location = New System.Drawing.Point(12, 91)
        Me.AnalogClock1.MinimumSize = New System.Drawing.Size(125, 125)
        Me.AnalogClock1.Name = "AnalogClock1"
        Me.AnalogClock1.Size = New System.Drawing.Size(200, 200)
        Me.AnalogClock1.TabIndex = 9
        Me.AnalogClock1.Text = "Clock"
        Me.AnalogClock1.Theme = Analog.AnalogClock.Themes.FashionModern
        Me.AnalogClock1.ThemeDotColor = System.Drawing.Color.Yellow
        Me.AnalogClock1.ThemeImage = CType(resources.GetObject("AnalogClock1.ThemeImage"), System.Drawing.Image)
        Me.AnalogClock1.ThemeMask = Analog.AnalogClock.Masks.None
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 385)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(813, 24)
        Me.Panel1.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 14)
        Me.Label1.TabIndex = 5
        '
        'Timer2
        '
        Me.Timer2.Interval = 30
        '
        'PnlBackground
        '
        Me.PnlBackground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlBackground.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlBackground.Location = New System.Drawing.Point(0, 65)
        Me.PnlBackground.Name = "PnlBackground"
        Me.PnlBackground.Size = New System.Drawing.Size(813, 189)
        Me.PnlBackground.TabIndex = 18
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "فتح قاعدة البيانات.png")
        Me.ImageList1.Images.SetKeyName(1, "خروج1.png")
        Me.ImageList1.Images.SetKeyName(2, "بطاقة العملات.png")
        Me.ImageList1.Images.SetKeyName(3, "بطاقة الحسابات.png")
        Me.ImageList1.Images.SetKeyName(4, "بطاقة زبون.png")
        Me.ImageList1.Images.SetKeyName(5, "بطاقة مورد.png")
        Me.ImageList1.Images.SetKeyName(6, "مركز التكلفة.png")
        Me.ImageList1.Images.SetKeyName(7, "حركة حساب.png")
        Me.ImageList1.Images.SetKeyName(8, "كشف مركز تكلفة.png")
        Me.ImageList1.Images.SetKeyName(9, "الحسابات الختامية.png")
        Me.ImageList1.Images.SetKeyName(10, "تقارير الحسابات المختلفة.png")
        Me.ImageList1.Images.SetKeyName(11, "بطاقة المواد.png")
        Me.ImageList1.Images.SetKeyName(12, "بطاقة سندات القيد.png")
        Me.ImageList1.Images.SetKeyName(13, "جرد المستودع.png")
        Me.ImageList1.Images.SetKeyName(14, "تقارير حركات المواد.png")
        Me.ImageList1.Images.SetKeyName(15, "تقارير الأرباح مواد.png")
        Me.ImageList1.Images.SetKeyName(16, "حركة مادة.png")
        Me.ImageList1.Images.SetKeyName(17, "حركات الأوراق المالية.png")
        Me.ImageList1.Images.SetKeyName(18, "الصندوق.png")
        Me.ImageList1.Images.SetKeyName(19, "بنك.png")
        Me.ImageList1.Images.SetKeyName(20, "بنك 2.png")
        Me.ImageList1.Images.SetKeyName(21, "بنك 3.png")
        Me.ImageList1.Images.SetKeyName(22, "الأرصدة الخاصة-1.png")
        Me.ImageList1.Images.SetKeyName(23, "الإيصالات النقدية-1.png")
        Me.ImageList1.Images.SetKeyName(24, "آلة حاسبة-1.png")
        Me.ImageList1.Images.SetKeyName(25, "الثوابت العامة-1.png")
        Me.ImageList1.Images.SetKeyName(26, "الحركة اليومية للحسابات-1.png")
        Me.ImageList1.Images.SetKeyName(27, "الحسابات 1-1.png")
        Me.ImageList1.Images.SetKeyName(28, "تقارير المواد المختلفة.png")
        Me.ImageList1.Images.SetKeyName(29, "الحسابات 2-1.png")
        Me.ImageList1.Images.SetKeyName(30, "المجموعات-1.png")
        Me.ImageList1.Images.SetKeyName(31, "المستثمرين-1.png")
        Me.ImageList1.Images.SetKeyName(32, "المواد الجامدة والأكثر حركة-1.png")
        Me.ImageList1.Images.SetKeyName(33, "إنشاء نسخة احتياطية-1.png")
        Me.ImageList1.Images.SetKeyName(34, "بطاقة الأوراق المالية-1.png")
        Me.ImageList1.Images.SetKeyName(35, "بطاقة فاتورة المواد-4.png")
        Me.ImageList1.Images.SetKeyName(36, "تجميع المواد-1.png")
        Me.ImageList1.Images.SetKeyName(37, "تسوية الأرصدة-1.png")
        Me.ImageList1.Images.SetKeyName(38, "تعديل الجداول-1.png")
        Me.ImageList1.Images.SetKeyName(39, "فاورة مبيعات.png")
        Me.ImageList1.Images.SetKeyName(40, "نقاط البيع-1.png")
        Me.ImageList1.Images.SetKeyName(41, "ميزان المراجعة-1.png")
        Me.ImageList1.Images.SetKeyName(42, "مستودعات-1.png")
        Me.ImageList1.Images.SetKeyName(43, "فواتير المناقلة-1.png")
        Me.ImageList1.Images.SetKeyName(44, "فاتورة دون مواد-1.png")
        Me.ImageList1.Images.SetKeyName(45, "عروض الأسعار-1.png")
        Me.ImageList1.Images.SetKeyName(46, "خروج2-1.png")
        Me.ImageList1.Images.SetKeyName(47, "دليل الهاتف-1.png")
        Me.ImageList1.Images.SetKeyName(48, "صيانة ملف قاعدة البيانات-1.png")
        Me.ImageList1.Images.SetKeyName(49, "كلمة السر-1.png")
        Me.ImageList1.Images.SetKeyName(50, "استعادة النسخة الاحتياطية.png")
        Me.ImageList1.Images.SetKeyName(51, "إغلاق قاعدة البيانات.png")
        Me.ImageList1.Images.SetKeyName(52, "BarCode.png")
        Me.ImageList1.Images.SetKeyName(53, "Product.png")
        Me.ImageList1.Images.SetKeyName(54, "Purchase Information.png")
        Me.ImageList1.Images.SetKeyName(55, "Purchase.png")
        Me.ImageList1.Images.SetKeyName(56, "Qty.png")
        Me.ImageList1.Images.SetKeyName(57, "refresh1.png")
        Me.ImageList1.Images.SetKeyName(58, "Return List.png")
        Me.ImageList1.Images.SetKeyName(59, "search_folder.png")
        Me.ImageList1.Images.SetKeyName(60, "Service.png")
        Me.ImageList1.Images.SetKeyName(61, "Special List.png")
        Me.ImageList1.Images.SetKeyName(62, "SupplierInformation.png")
        Me.ImageList1.Images.SetKeyName(63, "Transport.png")
        Me.ImageList1.Images.SetKeyName(64, "VAT.png")
        Me.ImageList1.Images.SetKeyName(65, "Android.png")
        Me.ImageList1.Images.SetKeyName(66, "Cash.png")
        Me.ImageList1.Images.SetKeyName(67, "Accountant 2 Rating.png")
        Me.ImageList1.Images.SetKeyName(68, "Accountant 2 WorkPlace.png")
        Me.ImageList1.Images.SetKeyName(69, "Accountant 2.png")
        Me.ImageList1.Images.SetKeyName(70, "Accountant WorkPlace.png")
        Me.ImageList1.Images.SetKeyName(71, "Accountant.png")
        Me.ImageList1.Images.SetKeyName(72, "Advertising---Marketing.png")
        Me.ImageList1.Images.SetKeyName(73, "Armor Truck.png")
        Me.ImageList1.Images.SetKeyName(74, "ATM 2 Add.png")
        Me.ImageList1.Images.SetKeyName(75, "ATM 2 Withdraw.png")
        Me.ImageList1.Images.SetKeyName(76, "ATM 2.png")
        Me.ImageList1.Images.SetKeyName(77, "ATM Progress.png")
        Me.ImageList1.Images.SetKeyName(78, "ATM Transfer.png")
        Me.ImageList1.Images.SetKeyName(79, "Automotive.png")
        Me.ImageList1.Images.SetKeyName(80, "Bank Teller 2.png")
        Me.ImageList1.Images.SetKeyName(81, "Bank Teller 3.png")
        Me.ImageList1.Images.SetKeyName(82, "Bank Teller Security.png")
        Me.ImageList1.Images.SetKeyName(83, "Bank User Funds.png")
        Me.ImageList1.Images.SetKeyName(84, "Bank User Rating.png")
        Me.ImageList1.Images.SetKeyName(85, "Bank User Search.png")
        Me.ImageList1.Images.SetKeyName(86, "Bank User Security.png")
        Me.ImageList1.Images.SetKeyName(87, "Bank User.png")
        Me.ImageList1.Images.SetKeyName(88, "Barcode Reader.png")
        Me.ImageList1.Images.SetKeyName(89, "Barcode Scan 2.png")
        Me.ImageList1.Images.SetKeyName(90, "Barcode Scan.png")
        Me.ImageList1.Images.SetKeyName(91, "Basket 2 Count.png")
        Me.ImageList1.Images.SetKeyName(92, "Basket 2.png")
        Me.ImageList1.Images.SetKeyName(93, "Basket Count.png")
        Me.ImageList1.Images.SetKeyName(94, "Basket.png")
        Me.ImageList1.Images.SetKeyName(95, "Books 2.png")
        Me.ImageList1.Images.SetKeyName(96, "Books 3.png")
        Me.ImageList1.Images.SetKeyName(97, "Books with Tax 2.png")
        Me.ImageList1.Images.SetKeyName(98, "Books with Tax 3.png")
        Me.ImageList1.Images.SetKeyName(99, "Books with Tax 4.png")
        Me.ImageList1.Images.SetKeyName(100, "Books.png")
        Me.ImageList1.Images.SetKeyName(101, "Briefcase.png")
        Me.ImageList1.Images.SetKeyName(102, "Cabinet 2 Insert.png")
        Me.ImageList1.Images.SetKeyName(103, "Cabinet 2 Remove.png")
        Me.ImageList1.Images.SetKeyName(104, "Cabinet 2.png")
        Me.ImageList1.Images.SetKeyName(105, "Cabinet 3 Insert.png")
        Me.ImageList1.Images.SetKeyName(106, "Cabinet 3 Remove.png")
        Me.ImageList1.Images.SetKeyName(107, "Card Swiper 2.png")
        Me.ImageList1.Images.SetKeyName(108, "Card Swiper.png")
        Me.ImageList1.Images.SetKeyName(109, "Cash Register.png")
        Me.ImageList1.Images.SetKeyName(110, "Cash Withdraw.png")
        Me.ImageList1.Images.SetKeyName(111, "Check Edit 1.png")
        Me.ImageList1.Images.SetKeyName(112, "Check Sign 4.png")
        Me.ImageList1.Images.SetKeyName(113, "Check Sign.png")
        Me.ImageList1.Images.SetKeyName(114, "Check.png")
        Me.ImageList1.Images.SetKeyName(115, "Coins-and-Stamps.png")
        Me.ImageList1.Images.SetKeyName(116, "Credit Card.png")
        Me.ImageList1.Images.SetKeyName(117, "Financial Review 2.png")
        Me.ImageList1.Images.SetKeyName(118, "Financial Review 3.png")
        Me.ImageList1.Images.SetKeyName(119, "Industrial.png")
        Me.ImageList1.Images.SetKeyName(120, "Industrial-2.png")
        Me.ImageList1.Images.SetKeyName(121, "Investment.png")
        Me.ImageList1.Images.SetKeyName(122, "Loan Information .png")
        Me.ImageList1.Images.SetKeyName(123, "Loan.png")
        Me.ImageList1.Images.SetKeyName(124, "Mining-and-Drilling.png")
        Me.ImageList1.Images.SetKeyName(125, "Money Box In.png")
        Me.ImageList1.Images.SetKeyName(126, "Money Box Out.png")
        Me.ImageList1.Images.SetKeyName(127, "Printing-and-Publishing.png")
        Me.ImageList1.Images.SetKeyName(128, "Safe Open with Money.png")
        Me.ImageList1.Images.SetKeyName(129, "Safe Open.png")
        Me.ImageList1.Images.SetKeyName(130, "Safe.png")
        Me.ImageList1.Images.SetKeyName(131, "Security.png")
        Me.ImageList1.Images.SetKeyName(132, "Shipping 2.png")
        Me.ImageList1.Images.SetKeyName(133, "Sign Dollar 2.png")
        Me.ImageList1.Images.SetKeyName(134, "Sign Dollar.png")
        Me.ImageList1.Images.SetKeyName(135, "SpreadSheet Warning.png")
        Me.ImageList1.Images.SetKeyName(136, "SpreadSheet.png")
        Me.ImageList1.Images.SetKeyName(137, "Admin_min.png")
        Me.ImageList1.Images.SetKeyName(138, "Invoice 2-0.png")
        Me.ImageList1.Images.SetKeyName(139, "Invoice-0.png")
        Me.ImageList1.Images.SetKeyName(140, "POS1.png")
        Me.ImageList1.Images.SetKeyName(141, "بحري.png")
        Me.ImageList1.Images.SetKeyName(142, "cute_ball_time.png")
        Me.ImageList1.Images.SetKeyName(143, "cloud-sync-icon.png")
        Me.ImageList1.Images.SetKeyName(144, "Main - 128X128.png")
        Me.ImageList1.Images.SetKeyName(145, "DailyReporter-Icon-1024x1024.png")
        Me.ImageList1.Images.SetKeyName(146, "Delivery.png")
        Me.ImageList1.Images.SetKeyName(147, "POS.png")
        Me.ImageList1.Images.SetKeyName(148, "restaurant.png")
        Me.ImageList1.Images.SetKeyName(149, "Section.png")
        Me.ImageList1.Images.SetKeyName(150, "Section1.png")
        Me.ImageList1.Images.SetKeyName(151, "Table.png")
        Me.ImageList1.Images.SetKeyName(152, "Takeaway.png")
        Me.ImageList1.Images.SetKeyName(153, "unnamed.png")
        Me.ImageList1.Images.SetKeyName(154, "وجبات.png")
        Me.ImageList1.Images.SetKeyName(155, "maps-enable.png")
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(813, 433)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AnalogClock1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PnlBackground)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "مجموعة البرامج المطورة - برنامج المحاسبة والمستودعات"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
