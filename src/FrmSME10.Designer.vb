<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSME10
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmSME10))
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As DataGridViewCellStyle = New DataGridViewCellStyle()
        GroupBox1 = New GroupBox()
        Name2 = New Label()
        Total = New Label()
        Code2 = New TextBox()
        Label9 = New Label()
        CPay = New TextBox()
        Label8 = New Label()
        Balance = New TextBox()
        Label3 = New Label()
        Soler = New TextBox()
        SolPay = New TextBox()
        SolNet = New TextBox()
        Label5 = New Label()
        Label4 = New Label()
        Label1 = New Label()
        CmdExit = New Button()
        CmdSave = New Button()
        DG = New DataGridView()
        Text1 = New TextBox()
        ACombo1 = New ComboBox()
        Sum1 = New TextBox()
        Sum2 = New TextBox()
        Sum3 = New TextBox()
        CmdPrint = New Button()
        CmdRef = New Button()
        ToolTip1 = New ToolTip(components)
        TDate1 = New DateTimePicker()
        PopMnu = New ContextMenuStrip(components)
        EditAC = New ToolStripMenuItem()
        ToolStripSeparator12 = New ToolStripSeparator()
        MoveAC = New ToolStripMenuItem()
        DGPayment = New DataGridViewTextBoxColumn()
        DGDate = New DataGridViewTextBoxColumn()
        DGNote = New DataGridViewTextBoxColumn()
        DGNumDoc = New DataGridViewTextBoxColumn()
        DGType = New DataGridViewTextBoxColumn()
        DGCode2 = New DataGridViewTextBoxColumn()
        DGName2 = New DataGridViewTextBoxColumn()
        DGSPay = New DataGridViewTextBoxColumn()
        DGNumDoc1 = New DataGridViewTextBoxColumn()
        Column1 = New DataGridViewTextBoxColumn()
        DGSolPay = New DataGridViewTextBoxColumn()
        Column2 = New DataGridViewTextBoxColumn()
        Column3 = New DataGridViewTextBoxColumn()
        Column4 = New DataGridViewTextBoxColumn()
        GroupBox1.SuspendLayout()
        CType(DG, ComponentModel.ISupportInitialize).BeginInit()
        PopMnu.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(Name2)
        GroupBox1.Controls.Add(Total)
        GroupBox1.Controls.Add(Code2)
        GroupBox1.Controls.Add(Label9)
        GroupBox1.Controls.Add(CPay)
        GroupBox1.Controls.Add(Label8)
        GroupBox1.Controls.Add(Balance)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Soler)
        GroupBox1.Controls.Add(SolPay)
        GroupBox1.Controls.Add(SolNet)
        GroupBox1.Controls.Add(Label5)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Location = New Point(11, 4)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(891, 111)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        ' 
        ' Name2
        ' 
        Name2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Name2.BackColor = Color.Lavender
        Name2.FlatStyle = FlatStyle.System
        Name2.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Name2.ForeColor = Color.Purple
        Name2.Location = New Point(507, 80)
        Name2.Name = "Name2"
        Name2.Size = New Size(226, 17)
        Name2.TabIndex = 69
        Name2.Text = "Account Name"
        Name2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Total
        ' 
        Total.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Total.BackColor = Color.Black
        Total.Font = New Font("Tahoma", 26.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Total.ForeColor = Color.Lime
        Total.Location = New Point(692, 18)
        Total.Name = "Total"
        Total.RightToLeft = RightToLeft.No
        Total.Size = New Size(190, 62)
        Total.TabIndex = 68
        Total.Text = "0.00"
        Total.TextAlign = ContentAlignment.MiddleCenter
        ToolTip1.SetToolTip(Total, "Total Amount")
        ' 
        ' Code2
        ' 
        Code2.AccessibleDescription = "N"
        Code2.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Code2.Location = New Point(391, 76)
        Code2.MaxLength = 9
        Code2.Name = "Code2"
        Code2.Size = New Size(110, 23)
        Code2.TabIndex = 5
        ' 
        ' Label9
        ' 
        Label9.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label9.ForeColor = Color.Navy
        Label9.Location = New Point(269, 80)
        Label9.Name = "Label9"
        Label9.Size = New Size(120, 13)
        Label9.TabIndex = 19
        Label9.Text = "Transfer Account : "
        Label9.TextAlign = ContentAlignment.TopRight
        ' 
        ' CPay
        ' 
        CPay.AccessibleDescription = "N"
        CPay.AccessibleName = "K"
        CPay.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        CPay.Location = New Point(391, 47)
        CPay.MaxLength = 14
        CPay.Name = "CPay"
        CPay.Size = New Size(110, 23)
        CPay.TabIndex = 4
        ' 
        ' Label8
        ' 
        Label8.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label8.ForeColor = Color.Navy
        Label8.Location = New Point(269, 51)
        Label8.Name = "Label8"
        Label8.Size = New Size(120, 13)
        Label8.TabIndex = 17
        Label8.Text = "Transfers Qty : "
        Label8.TextAlign = ContentAlignment.TopRight
        ' 
        ' Balance
        ' 
        Balance.AccessibleDescription = "R"
        Balance.AccessibleName = "K"
        Balance.BackColor = SystemColors.Window
        Balance.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Balance.Location = New Point(123, 76)
        Balance.MaxLength = 14
        Balance.Name = "Balance"
        Balance.ReadOnly = True
        Balance.Size = New Size(110, 23)
        Balance.TabIndex = 2
        Balance.TabStop = False
        ' 
        ' Label3
        ' 
        Label3.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label3.ForeColor = Color.Navy
        Label3.Location = New Point(6, 80)
        Label3.Name = "Label3"
        Label3.Size = New Size(115, 13)
        Label3.TabIndex = 13
        Label3.Text = "Balance Value : "
        Label3.TextAlign = ContentAlignment.TopRight
        ' 
        ' Soler
        ' 
        Soler.AccessibleDescription = "R"
        Soler.AccessibleName = "K"
        Soler.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Soler.Location = New Point(391, 18)
        Soler.MaxLength = 14
        Soler.Name = "Soler"
        Soler.Size = New Size(110, 23)
        Soler.TabIndex = 3
        ' 
        ' SolPay
        ' 
        SolPay.AccessibleDescription = "R"
        SolPay.AccessibleName = "K"
        SolPay.BackColor = SystemColors.Window
        SolPay.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        SolPay.Location = New Point(123, 47)
        SolPay.MaxLength = 14
        SolPay.Name = "SolPay"
        SolPay.ReadOnly = True
        SolPay.Size = New Size(110, 23)
        SolPay.TabIndex = 1
        SolPay.TabStop = False
        ' 
        ' SolNet
        ' 
        SolNet.AccessibleDescription = "R"
        SolNet.AccessibleName = "K"
        SolNet.BackColor = SystemColors.Window
        SolNet.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        SolNet.Location = New Point(123, 18)
        SolNet.MaxLength = 14
        SolNet.Name = "SolNet"
        SolNet.ReadOnly = True
        SolNet.Size = New Size(110, 23)
        SolNet.TabIndex = 0
        SolNet.TabStop = False
        ' 
        ' Label5
        ' 
        Label5.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label5.ForeColor = Color.Navy
        Label5.Location = New Point(6, 51)
        Label5.Name = "Label5"
        Label5.Size = New Size(115, 13)
        Label5.TabIndex = 4
        Label5.Text = "Paid Amount : "
        Label5.TextAlign = ContentAlignment.TopRight
        ' 
        ' Label4
        ' 
        Label4.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label4.ForeColor = Color.Navy
        Label4.Location = New Point(269, 22)
        Label4.Name = "Label4"
        Label4.Size = New Size(120, 13)
        Label4.TabIndex = 3
        Label4.Text = "Transfer Value : "
        Label4.TextAlign = ContentAlignment.TopRight
        ' 
        ' Label1
        ' 
        Label1.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.Navy
        Label1.Location = New Point(6, 22)
        Label1.Name = "Label1"
        Label1.Size = New Size(115, 13)
        Label1.TabIndex = 0
        Label1.Text = "Net Amount : "
        Label1.TextAlign = ContentAlignment.TopRight
        ' 
        ' CmdExit
        ' 
        CmdExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        CmdExit.Cursor = Cursors.Hand
        CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), Image)
        CmdExit.Location = New Point(11, 461)
        CmdExit.Name = "CmdExit"
        CmdExit.Size = New Size(104, 28)
        CmdExit.TabIndex = 21
        CmdExit.Text = "Close"
        CmdExit.TextImageRelation = TextImageRelation.TextBeforeImage
        CmdExit.UseVisualStyleBackColor = True
        ' 
        ' CmdSave
        ' 
        CmdSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CmdSave.Cursor = Cursors.Hand
        CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), Image)
        CmdSave.Location = New Point(688, 461)
        CmdSave.Name = "CmdSave"
        CmdSave.Size = New Size(104, 28)
        CmdSave.TabIndex = 19
        CmdSave.Text = "Save"
        CmdSave.TextImageRelation = TextImageRelation.TextBeforeImage
        CmdSave.UseVisualStyleBackColor = True
        ' 
        ' DG
        ' 
        DG.AllowUserToAddRows = False
        DG.AllowUserToDeleteRows = False
        DG.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.True
        DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DG.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DG.BorderStyle = BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = Color.Lavender
        DataGridViewCellStyle2.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle2.ForeColor = Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = Color.Lavender
        DataGridViewCellStyle2.SelectionForeColor = Color.Navy
        DataGridViewCellStyle2.WrapMode = DataGridViewTriState.True
        DG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        DG.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DG.Columns.AddRange(New DataGridViewColumn() {DGPayment, DGDate, DGNote, DGNumDoc, DGType, DGCode2, DGName2, DGSPay, DGNumDoc1, Column1, DGSolPay, Column2, Column3, Column4})
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = SystemColors.Window
        DataGridViewCellStyle3.Font = New Font("Tahoma", 9F)
        DataGridViewCellStyle3.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.True
        DG.DefaultCellStyle = DataGridViewCellStyle3
        DG.EditMode = DataGridViewEditMode.EditProgrammatically
        DG.EnableHeadersVisualStyles = False
        DG.Location = New Point(11, 123)
        DG.MultiSelect = False
        DG.Name = "DG"
        DataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = Color.Lavender
        DataGridViewCellStyle4.Font = New Font("Tahoma", 8F)
        DataGridViewCellStyle4.ForeColor = Color.Navy
        DataGridViewCellStyle4.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = DataGridViewTriState.True
        DG.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        DG.RowHeadersWidth = 50
        DG.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        DG.RowTemplate.ReadOnly = True
        DG.RowTemplate.Resizable = DataGridViewTriState.False
        DG.SelectionMode = DataGridViewSelectionMode.CellSelect
        DG.Size = New Size(891, 300)
        DG.StandardTab = True
        DG.TabIndex = 1
        ' 
        ' Text1
        ' 
        Text1.AccessibleDescription = "S"
        Text1.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Text1.Location = New Point(24, 217)
        Text1.MaxLength = 50
        Text1.Name = "Text1"
        Text1.Size = New Size(106, 22)
        Text1.TabIndex = 3
        Text1.Visible = False
        ' 
        ' ACombo1
        ' 
        ACombo1.AccessibleDescription = "S"
        ACombo1.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        ACombo1.AutoCompleteSource = AutoCompleteSource.ListItems
        ACombo1.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        ACombo1.FormattingEnabled = True
        ACombo1.Location = New Point(24, 189)
        ACombo1.Name = "ACombo1"
        ACombo1.Size = New Size(106, 22)
        ACombo1.Sorted = True
        ACombo1.TabIndex = 2
        ACombo1.Visible = False
        ' 
        ' Sum1
        ' 
        Sum1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Sum1.BackColor = Color.FromArgb(CByte(255), CByte(255), CByte(192))
        Sum1.BorderStyle = BorderStyle.FixedSingle
        Sum1.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Sum1.ForeColor = Color.Purple
        Sum1.Location = New Point(11, 431)
        Sum1.MaxLength = 12
        Sum1.Name = "Sum1"
        Sum1.ReadOnly = True
        Sum1.Size = New Size(139, 23)
        Sum1.TabIndex = 15
        Sum1.TabStop = False
        Sum1.TextAlign = HorizontalAlignment.Center
        ToolTip1.SetToolTip(Sum1, "Total Amount")
        ' 
        ' Sum2
        ' 
        Sum2.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Sum2.BackColor = Color.FromArgb(CByte(255), CByte(255), CByte(192))
        Sum2.BorderStyle = BorderStyle.FixedSingle
        Sum2.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Sum2.ForeColor = Color.Purple
        Sum2.Location = New Point(156, 431)
        Sum2.MaxLength = 12
        Sum2.Name = "Sum2"
        Sum2.ReadOnly = True
        Sum2.Size = New Size(139, 23)
        Sum2.TabIndex = 14
        Sum2.TabStop = False
        Sum2.TextAlign = HorizontalAlignment.Center
        ToolTip1.SetToolTip(Sum2, "Paid")
        ' 
        ' Sum3
        ' 
        Sum3.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Sum3.BackColor = Color.FromArgb(CByte(255), CByte(255), CByte(192))
        Sum3.BorderStyle = BorderStyle.FixedSingle
        Sum3.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(178))
        Sum3.ForeColor = Color.Purple
        Sum3.Location = New Point(301, 431)
        Sum3.MaxLength = 12
        Sum3.Name = "Sum3"
        Sum3.ReadOnly = True
        Sum3.Size = New Size(139, 23)
        Sum3.TabIndex = 13
        Sum3.TabStop = False
        Sum3.TextAlign = HorizontalAlignment.Center
        ToolTip1.SetToolTip(Sum3, "Balance")
        ' 
        ' CmdPrint
        ' 
        CmdPrint.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CmdPrint.Cursor = Cursors.Hand
        CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), Image)
        CmdPrint.Location = New Point(798, 461)
        CmdPrint.Name = "CmdPrint"
        CmdPrint.Size = New Size(104, 28)
        CmdPrint.TabIndex = 17
        CmdPrint.Text = "Print"
        CmdPrint.TextImageRelation = TextImageRelation.TextBeforeImage
        CmdPrint.UseVisualStyleBackColor = True
        ' 
        ' CmdRef
        ' 
        CmdRef.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CmdRef.Cursor = Cursors.Hand
        CmdRef.Image = CType(resources.GetObject("CmdRef.Image"), Image)
        CmdRef.Location = New Point(578, 461)
        CmdRef.Name = "CmdRef"
        CmdRef.Size = New Size(104, 28)
        CmdRef.TabIndex = 20
        CmdRef.Text = "Dates Insert"
        CmdRef.TextImageRelation = TextImageRelation.TextBeforeImage
        CmdRef.UseVisualStyleBackColor = True
        ' 
        ' ToolTip1
        ' 
        ToolTip1.IsBalloon = True
        ToolTip1.OwnerDraw = True
        ToolTip1.ShowAlways = True
        ToolTip1.StripAmpersands = True
        ' 
        ' TDate1
        ' 
        TDate1.CalendarFont = New Font("Tahoma", 9.75F)
        TDate1.CalendarForeColor = Color.Navy
        TDate1.Font = New Font("Tahoma", 9.75F)
        TDate1.Format = DateTimePickerFormat.[Short]
        TDate1.Location = New Point(24, 245)
        TDate1.Name = "TDate1"
        TDate1.Size = New Size(106, 23)
        TDate1.TabIndex = 3
        TDate1.Visible = False
        ' 
        ' PopMnu
        ' 
        PopMnu.Items.AddRange(New ToolStripItem() {EditAC, ToolStripSeparator12, MoveAC})
        PopMnu.Name = "ContextMenuStrip1"
        PopMnu.Size = New Size(148, 54)
        ' 
        ' EditAC
        ' 
        EditAC.Name = "EditAC"
        EditAC.Size = New Size(147, 22)
        EditAC.Text = "Account Card"
        ' 
        ' ToolStripSeparator12
        ' 
        ToolStripSeparator12.Name = "ToolStripSeparator12"
        ToolStripSeparator12.Size = New Size(144, 6)
        ' 
        ' MoveAC
        ' 
        MoveAC.Name = "MoveAC"
        MoveAC.Size = New Size(147, 22)
        MoveAC.Text = "Statement"
        ' 
        ' DGPayment
        ' 
        DataGridViewCellStyle5.NullValue = Nothing
        DGPayment.DefaultCellStyle = DataGridViewCellStyle5
        DGPayment.HeaderText = "Transfer"
        DGPayment.Name = "DGPayment"
        DGPayment.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGDate
        ' 
        DataGridViewCellStyle6.NullValue = Nothing
        DGDate.DefaultCellStyle = DataGridViewCellStyle6
        DGDate.HeaderText = "Due To Date"
        DGDate.Name = "DGDate"
        DGDate.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGNote
        ' 
        DGNote.HeaderText = "Notes"
        DGNote.Name = "DGNote"
        DGNote.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGNumDoc
        ' 
        DGNumDoc.HeaderText = "Document No"
        DGNumDoc.Name = "DGNumDoc"
        DGNumDoc.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGType
        ' 
        DGType.HeaderText = "Type"
        DGType.Name = "DGType"
        DGType.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGCode2
        ' 
        DGCode2.HeaderText = "Account Code"
        DGCode2.Name = "DGCode2"
        DGCode2.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGName2
        ' 
        DGName2.HeaderText = "Document Account"
        DGName2.Name = "DGName2"
        DGName2.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGSPay
        ' 
        DGSPay.HeaderText = "Document Case"
        DGSPay.Name = "DGSPay"
        DGSPay.SortMode = DataGridViewColumnSortMode.NotSortable
        ' 
        ' DGNumDoc1
        ' 
        DGNumDoc1.HeaderText = "Number"
        DGNumDoc1.Name = "DGNumDoc1"
        DGNumDoc1.SortMode = DataGridViewColumnSortMode.NotSortable
        DGNumDoc1.Visible = False
        ' 
        ' Column1
        ' 
        Column1.HeaderText = "NumRec2345"
        Column1.Name = "Column1"
        Column1.Visible = False
        ' 
        ' DGSolPay
        ' 
        DGSolPay.HeaderText = "Paid Amount"
        DGSolPay.Name = "DGSolPay"
        DGSolPay.SortMode = DataGridViewColumnSortMode.NotSortable
        DGSolPay.Visible = False
        ' 
        ' Column2
        ' 
        Column2.HeaderText = "NumCode3"
        Column2.Name = "Column2"
        Column2.Visible = False
        ' 
        ' Column3
        ' 
        Column3.HeaderText = "NoInv"
        Column3.Name = "Column3"
        Column3.Visible = False
        ' 
        ' Column4
        ' 
        Column4.HeaderText = "NumDoc"
        Column4.Name = "Column4"
        Column4.Visible = False
        ' 
        ' FrmSME10
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        BackColor = Color.Lavender
        ClientSize = New Size(914, 498)
        Controls.Add(TDate1)
        Controls.Add(CmdPrint)
        Controls.Add(CmdRef)
        Controls.Add(Sum3)
        Controls.Add(Sum2)
        Controls.Add(Sum1)
        Controls.Add(Text1)
        Controls.Add(ACombo1)
        Controls.Add(CmdExit)
        Controls.Add(GroupBox1)
        Controls.Add(CmdSave)
        Controls.Add(DG)
        DoubleBuffered = True
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        MaximizeBox = False
        MinimumSize = New Size(930, 537)
        Name = "FrmSME10"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Invoice Transfers ..."
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(DG, ComponentModel.ISupportInitialize).EndInit()
        PopMnu.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Soler As TextBox
    Friend WithEvents SolPay As TextBox
    Friend WithEvents SolNet As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents DG As DataGridView
    Friend WithEvents Text1 As TextBox
    Friend WithEvents ACombo1 As ComboBox
    Friend WithEvents Sum1 As TextBox
    Friend WithEvents Sum2 As TextBox
    Friend WithEvents Sum3 As TextBox
    Friend WithEvents CmdPrint As Button
    Friend WithEvents CmdRef As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TDate1 As DateTimePicker
    Friend WithEvents PopMnu As ContextMenuStrip
    Friend WithEvents EditAC As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents MoveAC As ToolStripMenuItem
    Friend WithEvents Code2 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents CPay As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Balance As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Total As Label
    Friend WithEvents Name2 As Label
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
