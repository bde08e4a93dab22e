<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSMA10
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSMA10))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Name2 = New System.Windows.Forms.Label()
        Me.Total = New System.Windows.Forms.Label()
        Me.Code2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CPay = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Balance = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Soler = New System.Windows.Forms.TextBox()
        Me.SolPay = New System.Windows.Forms.TextBox()
        Me.SolNet = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.DGPayment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSPay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNumDoc1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSolPay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.Sum1 = New System.Windows.Forms.TextBox()
        Me.Sum2 = New System.Windows.Forms.TextBox()
        Me.Sum3 = New System.Windows.Forms.TextBox()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TDate1 = New System.Windows.Forms.DateTimePicker()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Name2)
        Me.GroupBox1.Controls.Add(Me.Total)
        Me.GroupBox1.Controls.Add(Me.Code2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.CPay)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Balance)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Soler)
        Me.GroupBox1.Controls.Add(Me.SolPay)
        Me.GroupBox1.Controls.Add(Me.SolNet)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(891, 111)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Name2
        '
        Me.Name2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Name2.BackColor = System.Drawing.Color.Lavender
        Me.Name2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name2.ForeColor = System.Drawing.Color.Purple
        Me.Name2.Location = New System.Drawing.Point(172, 80)
        Me.Name2.Name = "Name2"
        Me.Name2.Size = New System.Drawing.Size(226, 17)
        Me.Name2.TabIndex = 69
        Me.Name2.Text = "إسم الحساب"
        Me.Name2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Total
        '
        Me.Total.BackColor = System.Drawing.Color.Black
        Me.Total.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Total.ForeColor = System.Drawing.Color.Lime
        Me.Total.Location = New System.Drawing.Point(11, 18)
        Me.Total.Name = "Total"
        Me.Total.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Total.Size = New System.Drawing.Size(190, 62)
        Me.Total.TabIndex = 68
        Me.Total.Text = "0.00"
        Me.Total.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Total, "إجمالي الحوالات")
        '
        'Code2
        '
        Me.Code2.AccessibleDescription = "N"
        Me.Code2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(408, 76)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(110, 23)
        Me.Code2.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(521, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "حـ / الحوالات : "
        '
        'CPay
        '
        Me.CPay.AccessibleDescription = "N"
        Me.CPay.AccessibleName = "K"
        Me.CPay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CPay.Location = New System.Drawing.Point(408, 47)
        Me.CPay.MaxLength = 14
        Me.CPay.Name = "CPay"
        Me.CPay.Size = New System.Drawing.Size(110, 23)
        Me.CPay.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(521, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "عدد الحوالات : "
        '
        'Balance
        '
        Me.Balance.AccessibleDescription = "R"
        Me.Balance.AccessibleName = "K"
        Me.Balance.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Balance.BackColor = System.Drawing.SystemColors.Window
        Me.Balance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Balance.Location = New System.Drawing.Point(686, 76)
        Me.Balance.MaxLength = 14
        Me.Balance.Name = "Balance"
        Me.Balance.ReadOnly = True
        Me.Balance.Size = New System.Drawing.Size(110, 23)
        Me.Balance.TabIndex = 2
        Me.Balance.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(799, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "المبلغ المتبقي : "
        '
        'Soler
        '
        Me.Soler.AccessibleDescription = "R"
        Me.Soler.AccessibleName = "K"
        Me.Soler.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Soler.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Soler.Location = New System.Drawing.Point(408, 18)
        Me.Soler.MaxLength = 14
        Me.Soler.Name = "Soler"
        Me.Soler.Size = New System.Drawing.Size(110, 23)
        Me.Soler.TabIndex = 3
        '
        'SolPay
        '
        Me.SolPay.AccessibleDescription = "R"
        Me.SolPay.AccessibleName = "K"
        Me.SolPay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolPay.BackColor = System.Drawing.SystemColors.Window
        Me.SolPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolPay.Location = New System.Drawing.Point(686, 47)
        Me.SolPay.MaxLength = 14
        Me.SolPay.Name = "SolPay"
        Me.SolPay.ReadOnly = True
        Me.SolPay.Size = New System.Drawing.Size(110, 23)
        Me.SolPay.TabIndex = 1
        Me.SolPay.TabStop = False
        '
        'SolNet
        '
        Me.SolNet.AccessibleDescription = "R"
        Me.SolNet.AccessibleName = "K"
        Me.SolNet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolNet.BackColor = System.Drawing.SystemColors.Window
        Me.SolNet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolNet.Location = New System.Drawing.Point(686, 18)
        Me.SolNet.MaxLength = 14
        Me.SolNet.Name = "SolNet"
        Me.SolNet.ReadOnly = True
        Me.SolNet.Size = New System.Drawing.Size(110, 23)
        Me.SolNet.TabIndex = 0
        Me.SolNet.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(799, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "مسدد الفاتورة : "
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(521, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "المبلغ المحوّل : "
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(799, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "صافي الفاتورة : "
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 461)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 21
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(688, 461)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 19
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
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
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGPayment, Me.DGDate, Me.DGNote, Me.DGNumDoc, Me.DGType, Me.DGCode2, Me.DGName2, Me.DGSPay, Me.DGNumDoc1, Me.Column1, Me.DGSolPay, Me.Column2, Me.Column3, Me.Column4})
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
        Me.DG.Location = New System.Drawing.Point(11, 123)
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
        Me.DG.Size = New System.Drawing.Size(891, 300)
        Me.DG.StandardTab = True
        Me.DG.TabIndex = 1
        '
        'DGPayment
        '
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DGPayment.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGPayment.HeaderText = "قيمة الحوالة"
        Me.DGPayment.Name = "DGPayment"
        Me.DGPayment.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate
        '
        DataGridViewCellStyle6.NullValue = Nothing
        Me.DGDate.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGDate.HeaderText = "تاريخ الإستحقاق"
        Me.DGDate.Name = "DGDate"
        Me.DGDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote
        '
        Me.DGNote.HeaderText = "ملاحظات"
        Me.DGNote.Name = "DGNote"
        Me.DGNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNumDoc
        '
        Me.DGNumDoc.HeaderText = "رقم المستند"
        Me.DGNumDoc.Name = "DGNumDoc"
        Me.DGNumDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGType
        '
        Me.DGType.HeaderText = "نوعه"
        Me.DGType.Name = "DGType"
        Me.DGType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode2
        '
        Me.DGCode2.HeaderText = "رمز الحساب"
        Me.DGCode2.Name = "DGCode2"
        Me.DGCode2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName2
        '
        Me.DGName2.HeaderText = "حساب المستندات المالية"
        Me.DGName2.Name = "DGName2"
        Me.DGName2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSPay
        '
        Me.DGSPay.HeaderText = "الحالة"
        Me.DGSPay.Name = "DGSPay"
        Me.DGSPay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNumDoc1
        '
        Me.DGNumDoc1.HeaderText = "Number"
        Me.DGNumDoc1.Name = "DGNumDoc1"
        Me.DGNumDoc1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGNumDoc1.Visible = False
        '
        'Column1
        '
        Me.Column1.HeaderText = "NumRec2345"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'DGSolPay
        '
        Me.DGSolPay.HeaderText = "المبلغ المسدد"
        Me.DGSolPay.Name = "DGSolPay"
        Me.DGSolPay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGSolPay.Visible = False
        '
        'Column2
        '
        Me.Column2.HeaderText = "NumCode3"
        Me.Column2.Name = "Column2"
        Me.Column2.Visible = False
        '
        'Column3
        '
        Me.Column3.HeaderText = "NoInv"
        Me.Column3.Name = "Column3"
        Me.Column3.Visible = False
        '
        'Column4
        '
        Me.Column4.HeaderText = "NumDoc"
        Me.Column4.Name = "Column4"
        Me.Column4.Visible = False
        '
        'Text1
        '
        Me.Text1.AccessibleDescription = "S"
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(24, 217)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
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
        Me.ACombo1.Location = New System.Drawing.Point(24, 189)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Visible = False
        '
        'Sum1
        '
        Me.Sum1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Sum1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Sum1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Sum1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Sum1.ForeColor = System.Drawing.Color.Purple
        Me.Sum1.Location = New System.Drawing.Point(11, 431)
        Me.Sum1.MaxLength = 12
        Me.Sum1.Name = "Sum1"
        Me.Sum1.ReadOnly = True
        Me.Sum1.Size = New System.Drawing.Size(139, 23)
        Me.Sum1.TabIndex = 15
        Me.Sum1.TabStop = False
        Me.Sum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Sum1, "إجمالي الحوالات")
        '
        'Sum2
        '
        Me.Sum2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Sum2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Sum2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Sum2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Sum2.ForeColor = System.Drawing.Color.Purple
        Me.Sum2.Location = New System.Drawing.Point(156, 431)
        Me.Sum2.MaxLength = 12
        Me.Sum2.Name = "Sum2"
        Me.Sum2.ReadOnly = True
        Me.Sum2.Size = New System.Drawing.Size(139, 23)
        Me.Sum2.TabIndex = 14
        Me.Sum2.TabStop = False
        Me.Sum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Sum2, "المسدد")
        '
        'Sum3
        '
        Me.Sum3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Sum3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Sum3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Sum3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Sum3.ForeColor = System.Drawing.Color.Purple
        Me.Sum3.Location = New System.Drawing.Point(301, 431)
        Me.Sum3.MaxLength = 12
        Me.Sum3.Name = "Sum3"
        Me.Sum3.ReadOnly = True
        Me.Sum3.Size = New System.Drawing.Size(139, 23)
        Me.Sum3.TabIndex = 13
        Me.Sum3.TabStop = False
        Me.Sum3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Sum3, "الرصيد المتبقي")
        '
        'CmdPrint
        '
        Me.CmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(798, 461)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(104, 28)
        Me.CmdPrint.TabIndex = 17
        Me.CmdPrint.Text = "طباعة"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'CmdRef
        '
        Me.CmdRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRef.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdRef.Image = CType(resources.GetObject("CmdRef.Image"), System.Drawing.Image)
        Me.CmdRef.Location = New System.Drawing.Point(578, 461)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(104, 28)
        Me.CmdRef.TabIndex = 20
        Me.CmdRef.Text = "إدراج التواريخ"
        Me.CmdRef.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'TDate1
        '
        Me.TDate1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate1.Location = New System.Drawing.Point(24, 245)
        Me.TDate1.Name = "TDate1"
        Me.TDate1.Size = New System.Drawing.Size(106, 23)
        Me.TDate1.TabIndex = 3
        Me.TDate1.Visible = False
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PopMnu.Size = New System.Drawing.Size(165, 54)
        '
        'EditAC
        '
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(164, 22)
        Me.EditAC.Text = "فتح بطاقة الحساب"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(161, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(164, 22)
        Me.MoveAC.Text = "حركة حساب محدد"
        '
        'FrmSMA10
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(914, 498)
        Me.Controls.Add(Me.TDate1)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdRef)
        Me.Controls.Add(Me.Sum3)
        Me.Controls.Add(Me.Sum2)
        Me.Controls.Add(Me.Sum1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.ACombo1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.DG)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(930, 537)
        Me.Name = "FrmSMA10"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "حوالات الفاتورة ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopMnu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Soler As System.Windows.Forms.TextBox
    Friend WithEvents SolPay As System.Windows.Forms.TextBox
    Friend WithEvents SolNet As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Sum1 As System.Windows.Forms.TextBox
    Friend WithEvents Sum2 As System.Windows.Forms.TextBox
    Friend WithEvents Sum3 As System.Windows.Forms.TextBox
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TDate1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Code2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CPay As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Balance As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Total As System.Windows.Forms.Label
    Friend WithEvents Name2 As System.Windows.Forms.Label
    Friend WithEvents DGPayment As DataGridViewTextBoxColumn
    Friend WithEvents DGDate As DataGridViewTextBoxColumn
    Friend WithEvents DGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc As DataGridViewTextBoxColumn
    Friend WithEvents DGType As DataGridViewTextBoxColumn
    Friend WithEvents DGCode2 As DataGridViewTextBoxColumn
    Friend WithEvents DGName2 As DataGridViewTextBoxColumn
    Friend WithEvents DGSPay As DataGridViewTextBoxColumn
    Friend WithEvents DGNumDoc1 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents DGSolPay As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
End Class
