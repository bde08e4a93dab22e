<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmENE5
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmENE5))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.NoInv = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Name2 = New System.Windows.Forms.Label()
        Me.Code2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Name3 = New System.Windows.Forms.Label()
        Me.Code3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DaysWork = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Month_Week = New System.Windows.Forms.TextBox()
        Me.SYear = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.DGDaen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMaden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSNumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSolM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGRMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.CmdFind = New System.Windows.Forms.Button()
        Me.CmdXls = New System.Windows.Forms.Button()
        Me.SQty = New System.Windows.Forms.TextBox()
        Me.SSum = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SPaid = New System.Windows.Forms.TextBox()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.CmdImage = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Send)
        Me.GroupBox1.Controls.Add(Me.Audit)
        Me.GroupBox1.Controls.Add(Me.NoInv)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Name2)
        Me.GroupBox1.Controls.Add(Me.Code2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Name3)
        Me.GroupBox1.Controls.Add(Me.Code3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.DaysWork)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.SDate)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Month_Week)
        Me.GroupBox1.Controls.Add(Me.SYear)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(817, 111)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Send
        '
        Me.Send.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Send.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Send.ForeColor = System.Drawing.Color.Purple
        Me.Send.Location = New System.Drawing.Point(703, 82)
        Me.Send.Name = "Send"
        Me.Send.Size = New System.Drawing.Size(98, 17)
        Me.Send.TabIndex = 8
        Me.Send.TabStop = False
        Me.Send.Text = "Confirm Table"
        Me.Send.UseVisualStyleBackColor = True
        '
        'Audit
        '
        Me.Audit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(599, 82)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(98, 17)
        Me.Audit.TabIndex = 7
        Me.Audit.TabStop = False
        Me.Audit.Text = "Audited Table"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'NoInv
        '
        Me.NoInv.AccessibleDescription = "S"
        Me.NoInv.AccessibleName = "K"
        Me.NoInv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.Location = New System.Drawing.Point(701, 47)
        Me.NoInv.MaxLength = 20
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(106, 24)
        Me.NoInv.Sorted = True
        Me.NoInv.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(609, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 78
        Me.Label5.Text = "Department : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Name2
        '
        Me.Name2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Name2.BackColor = System.Drawing.Color.Lavender
        Me.Name2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name2.ForeColor = System.Drawing.Color.Purple
        Me.Name2.Location = New System.Drawing.Point(249, 80)
        Me.Name2.Name = "Name2"
        Me.Name2.Size = New System.Drawing.Size(294, 17)
        Me.Name2.TabIndex = 42
        Me.Name2.Text = "Account Name"
        Me.Name2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Code2
        '
        Me.Code2.AccessibleDescription = "N"
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(133, 76)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(110, 23)
        Me.Code2.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(6, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 13)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "Accured Wages AC : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Name3
        '
        Me.Name3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Name3.BackColor = System.Drawing.Color.Lavender
        Me.Name3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name3.ForeColor = System.Drawing.Color.Purple
        Me.Name3.Location = New System.Drawing.Point(249, 51)
        Me.Name3.Name = "Name3"
        Me.Name3.Size = New System.Drawing.Size(294, 17)
        Me.Name3.TabIndex = 39
        Me.Name3.Text = "Account Name"
        Me.Name3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Code3
        '
        Me.Code3.AccessibleDescription = "N"
        Me.Code3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code3.Location = New System.Drawing.Point(133, 47)
        Me.Code3.MaxLength = 9
        Me.Code3.Name = "Code3"
        Me.Code3.Size = New System.Drawing.Size(110, 23)
        Me.Code3.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(6, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Cash Account : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DaysWork
        '
        Me.DaysWork.AccessibleName = "K"
        Me.DaysWork.BackColor = System.Drawing.Color.White
        Me.DaysWork.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.DaysWork.ForeColor = System.Drawing.Color.Red
        Me.DaysWork.Location = New System.Drawing.Point(525, 18)
        Me.DaysWork.MaxLength = 10
        Me.DaysWork.Name = "DaysWork"
        Me.DaysWork.ReadOnly = True
        Me.DaysWork.Size = New System.Drawing.Size(110, 23)
        Me.DaysWork.TabIndex = 2
        Me.DaysWork.TabStop = False
        Me.DaysWork.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(430, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Daily Working : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.SDate.Location = New System.Drawing.Point(701, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(106, 23)
        Me.SDate.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(609, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Date : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Month_Week
        '
        Me.Month_Week.AccessibleName = "K"
        Me.Month_Week.BackColor = System.Drawing.Color.White
        Me.Month_Week.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Month_Week.ForeColor = System.Drawing.Color.Red
        Me.Month_Week.Location = New System.Drawing.Point(313, 18)
        Me.Month_Week.MaxLength = 10
        Me.Month_Week.Name = "Month_Week"
        Me.Month_Week.ReadOnly = True
        Me.Month_Week.Size = New System.Drawing.Size(110, 23)
        Me.Month_Week.TabIndex = 1
        Me.Month_Week.TabStop = False
        Me.Month_Week.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SYear
        '
        Me.SYear.AccessibleName = "K"
        Me.SYear.BackColor = System.Drawing.Color.White
        Me.SYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SYear.ForeColor = System.Drawing.Color.Red
        Me.SYear.Location = New System.Drawing.Point(133, 18)
        Me.SYear.MaxLength = 10
        Me.SYear.Name = "SYear"
        Me.SYear.ReadOnly = True
        Me.SYear.Size = New System.Drawing.Size(110, 23)
        Me.SYear.TabIndex = 0
        Me.SYear.TabStop = False
        Me.SYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(242, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Month : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Year : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 460)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 21
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(614, 460)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 18
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        Me.DG.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGDaen, Me.DGMaden, Me.SGNote, Me.DGName, Me.DGType, Me.DGSNumDoc, Me.DGCode, Me.Column2, Me.DGMoney, Me.DGSolM, Me.DGCcode, Me.DGRMoney, Me.Column1})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG.EnableHeadersVisualStyles = False
        Me.DG.Location = New System.Drawing.Point(11, 146)
        Me.DG.MultiSelect = False
        Me.DG.Name = "DG"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DG.RowHeadersWidth = 50
        Me.DG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowTemplate.ReadOnly = True
        Me.DG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.Size = New System.Drawing.Size(817, 215)
        Me.DG.StandardTab = True
        Me.DG.TabIndex = 1
        '
        'DGDaen
        '
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DGDaen.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGDaen.HeaderText = "Employee Code"
        Me.DGDaen.Name = "DGDaen"
        Me.DGDaen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMaden
        '
        DataGridViewCellStyle6.NullValue = Nothing
        Me.DGMaden.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGMaden.HeaderText = "Employee Name"
        Me.DGMaden.Name = "DGMaden"
        Me.DGMaden.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SGNote
        '
        Me.SGNote.HeaderText = "Hours Working"
        Me.SGNote.Name = "SGNote"
        Me.SGNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName
        '
        Me.DGName.HeaderText = "Hour Rate"
        Me.DGName.Name = "DGName"
        Me.DGName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGType
        '
        Me.DGType.HeaderText = "Extra"
        Me.DGType.Name = "DGType"
        Me.DGType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSNumDoc
        '
        Me.DGSNumDoc.HeaderText = "Wages"
        Me.DGSNumDoc.Name = "DGSNumDoc"
        Me.DGSNumDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode
        '
        Me.DGCode.HeaderText = "Balance"
        Me.DGCode.Name = "DGCode"
        Me.DGCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.HeaderText = "Payment"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMoney
        '
        Me.DGMoney.HeaderText = "Currency"
        Me.DGMoney.Name = "DGMoney"
        Me.DGMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSolM
        '
        Me.DGSolM.HeaderText = "Exchange Rate"
        Me.DGSolM.Name = "DGSolM"
        Me.DGSolM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCcode
        '
        Me.DGCcode.HeaderText = "Notes"
        Me.DGCcode.Name = "DGCcode"
        Me.DGCcode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGRMoney
        '
        Me.DGRMoney.HeaderText = "Account Code"
        Me.DGRMoney.Name = "DGRMoney"
        Me.DGRMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGRMoney.Visible = False
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Visible = False
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(20, 224)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(110, 22)
        Me.Text1.TabIndex = 3
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AccessibleDescription = "S"
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(20, 196)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(110, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Visible = False
        '
        'CmdFind
        '
        Me.CmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind.Image = CType(resources.GetObject("CmdFind.Image"), System.Drawing.Image)
        Me.CmdFind.Location = New System.Drawing.Point(787, 368)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind, "Search - Quick Search - F11")
        Me.CmdFind.UseVisualStyleBackColor = True
        '
        'CmdXls
        '
        Me.CmdXls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdXls.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls.Image = CType(resources.GetObject("CmdXls.Image"), System.Drawing.Image)
        Me.CmdXls.Location = New System.Drawing.Point(740, 368)
        Me.CmdXls.Name = "CmdXls"
        Me.CmdXls.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdXls, "Export To Excel")
        Me.CmdXls.UseVisualStyleBackColor = True
        '
        'SQty
        '
        Me.SQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQty.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SQty.ForeColor = System.Drawing.Color.Purple
        Me.SQty.Location = New System.Drawing.Point(11, 371)
        Me.SQty.MaxLength = 12
        Me.SQty.Name = "SQty"
        Me.SQty.ReadOnly = True
        Me.SQty.Size = New System.Drawing.Size(139, 23)
        Me.SQty.TabIndex = 15
        Me.SQty.TabStop = False
        Me.SQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SQty, "Employees Total")
        '
        'SSum
        '
        Me.SSum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SSum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SSum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SSum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SSum.ForeColor = System.Drawing.Color.Purple
        Me.SSum.Location = New System.Drawing.Point(156, 371)
        Me.SSum.MaxLength = 12
        Me.SSum.Name = "SSum"
        Me.SSum.ReadOnly = True
        Me.SSum.Size = New System.Drawing.Size(139, 23)
        Me.SSum.TabIndex = 14
        Me.SSum.TabStop = False
        Me.SSum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SSum, "Total Wages")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 399)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(817, 53)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        '
        'Note
        '
        Me.Note.AccessibleDescription = "S"
        Me.Note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(66, 18)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(737, 23)
        Me.Note.TabIndex = 13
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(6, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(58, 13)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "Notes : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(724, 460)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(104, 28)
        Me.CmdPrint.TabIndex = 17
        Me.CmdPrint.Text = "Print"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'SPaid
        '
        Me.SPaid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SPaid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SPaid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SPaid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SPaid.ForeColor = System.Drawing.Color.Purple
        Me.SPaid.Location = New System.Drawing.Point(301, 371)
        Me.SPaid.MaxLength = 12
        Me.SPaid.Name = "SPaid"
        Me.SPaid.ReadOnly = True
        Me.SPaid.Size = New System.Drawing.Size(139, 23)
        Me.SPaid.TabIndex = 11
        Me.SPaid.TabStop = False
        Me.SPaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SPaid, "Total Paid")
        '
        'CmdFields
        '
        Me.CmdFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Image = CType(resources.GetObject("CmdFields.Image"), System.Drawing.Image)
        Me.CmdFields.Location = New System.Drawing.Point(693, 368)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdFields, "Columns Control")
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.Size = New System.Drawing.Size(175, 54)
        '
        'EditAC
        '
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(174, 22)
        Me.EditAC.Text = "Employee Card"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(171, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(174, 22)
        Me.MoveAC.Text = "Individual Account"
        '
        'CmdMaster
        '
        Me.CmdMaster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(504, 460)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(104, 28)
        Me.CmdMaster.TabIndex = 19
        Me.CmdMaster.Text = "Voucher"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(550, 117)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 104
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
        'CmdImage
        '
        Me.CmdImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdImage.Location = New System.Drawing.Point(121, 460)
        Me.CmdImage.Name = "CmdImage"
        Me.CmdImage.Size = New System.Drawing.Size(100, 28)
        Me.CmdImage.TabIndex = 20
        Me.CmdImage.Text = "Attached Docs"
        Me.CmdImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdImage.UseVisualStyleBackColor = True
        '
        'FrmENE5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(840, 498)
        Me.Controls.Add(Me.CmdFields)
        Me.Controls.Add(Me.CmdImage)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.SPaid)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.SSum)
        Me.Controls.Add(Me.SQty)
        Me.Controls.Add(Me.CmdFind)
        Me.Controls.Add(Me.CmdXls)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.ACombo1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DG)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(856, 536)
        Me.Name = "FrmENE5"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pay Employees Wages ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PopMnu.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Month_Week As System.Windows.Forms.TextBox
    Friend WithEvents SYear As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents CmdXls As System.Windows.Forms.Button
    Friend WithEvents SQty As System.Windows.Forms.TextBox
    Friend WithEvents SSum As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaysWork As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Name2 As System.Windows.Forms.Label
    Friend WithEvents Code2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Name3 As System.Windows.Forms.Label
    Friend WithEvents Code3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdMaster As System.Windows.Forms.Button
    Friend WithEvents SPaid As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Send As System.Windows.Forms.CheckBox
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents CmdImage As System.Windows.Forms.Button
    Friend WithEvents CmdFields As Button
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents SGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGSNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGCcode As DataGridViewTextBoxColumn
    Friend WithEvents DGRMoney As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
End Class
