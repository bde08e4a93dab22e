<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBAA61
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBAA61))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.P01 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.P02 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.P11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.P04 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.P03 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.P06 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.P12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.P09 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.P08 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.P07 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubTotal = New System.Windows.Forms.StatusStrip()
        Me.SQtyOut1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SQtyOut2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SQtyOut3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSumOut = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSumPaid = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSolRet = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.CheckBox()
        Me.BName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SalesMan = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SGroup = New System.Windows.Forms.ComboBox()
        Me.SStock = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.List2 = New System.Windows.Forms.CheckedListBox()
        Me.List1 = New System.Windows.Forms.CheckedListBox()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.T_Code = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.F_Code = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SubTotal.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.P01, Me.ToolStripSeparator1, Me.P02, Me.ToolStripSeparator2, Me.P11, Me.ToolStripSeparator3, Me.P04, Me.ToolStripSeparator5, Me.P03, Me.ToolStripSeparator7, Me.P06, Me.ToolStripSeparator9, Me.P12, Me.ToolStripSeparator6, Me.P09, Me.ToolStripSeparator8, Me.P08, Me.ToolStripSeparator4, Me.P07, Me.ToolStripSeparator12})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'P01
        '
        resources.ApplyResources(Me.P01, "P01")
        Me.P01.ForeColor = System.Drawing.Color.Purple
        Me.P01.Name = "P01"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'P02
        '
        resources.ApplyResources(Me.P02, "P02")
        Me.P02.ForeColor = System.Drawing.Color.Purple
        Me.P02.Name = "P02"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'P11
        '
        resources.ApplyResources(Me.P11, "P11")
        Me.P11.ForeColor = System.Drawing.Color.Purple
        Me.P11.Name = "P11"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'P04
        '
        resources.ApplyResources(Me.P04, "P04")
        Me.P04.ForeColor = System.Drawing.Color.Purple
        Me.P04.Name = "P04"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'P03
        '
        resources.ApplyResources(Me.P03, "P03")
        Me.P03.ForeColor = System.Drawing.Color.Purple
        Me.P03.Name = "P03"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'P06
        '
        resources.ApplyResources(Me.P06, "P06")
        Me.P06.ForeColor = System.Drawing.Color.Purple
        Me.P06.Name = "P06"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'P12
        '
        resources.ApplyResources(Me.P12, "P12")
        Me.P12.ForeColor = System.Drawing.Color.Purple
        Me.P12.Name = "P12"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'P09
        '
        resources.ApplyResources(Me.P09, "P09")
        Me.P09.ForeColor = System.Drawing.Color.Purple
        Me.P09.Name = "P09"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'P08
        '
        resources.ApplyResources(Me.P08, "P08")
        Me.P08.ForeColor = System.Drawing.Color.Purple
        Me.P08.Name = "P08"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'P07
        '
        resources.ApplyResources(Me.P07, "P07")
        Me.P07.ForeColor = System.Drawing.Color.Purple
        Me.P07.Name = "P07"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'SubTotal
        '
        Me.SubTotal.BackColor = System.Drawing.Color.Black
        Me.SubTotal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQtyOut1, Me.SQtyOut2, Me.SQtyOut3, Me.SSumOut, Me.SSumPaid, Me.SSolRet})
        resources.ApplyResources(Me.SubTotal, "SubTotal")
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ShowItemToolTips = True
        Me.SubTotal.SizingGrip = False
        '
        'SQtyOut1
        '
        resources.ApplyResources(Me.SQtyOut1, "SQtyOut1")
        Me.SQtyOut1.AutoToolTip = True
        Me.SQtyOut1.ForeColor = System.Drawing.Color.Yellow
        Me.SQtyOut1.Name = "SQtyOut1"
        '
        'SQtyOut2
        '
        resources.ApplyResources(Me.SQtyOut2, "SQtyOut2")
        Me.SQtyOut2.AutoToolTip = True
        Me.SQtyOut2.ForeColor = System.Drawing.Color.Yellow
        Me.SQtyOut2.Name = "SQtyOut2"
        '
        'SQtyOut3
        '
        resources.ApplyResources(Me.SQtyOut3, "SQtyOut3")
        Me.SQtyOut3.AutoToolTip = True
        Me.SQtyOut3.ForeColor = System.Drawing.Color.Yellow
        Me.SQtyOut3.Name = "SQtyOut3"
        '
        'SSumOut
        '
        resources.ApplyResources(Me.SSumOut, "SSumOut")
        Me.SSumOut.AutoToolTip = True
        Me.SSumOut.ForeColor = System.Drawing.Color.Yellow
        Me.SSumOut.Name = "SSumOut"
        '
        'SSumPaid
        '
        resources.ApplyResources(Me.SSumPaid, "SSumPaid")
        Me.SSumPaid.AutoToolTip = True
        Me.SSumPaid.ForeColor = System.Drawing.Color.Yellow
        Me.SSumPaid.Name = "SSumPaid"
        '
        'SSolRet
        '
        resources.ApplyResources(Me.SSolRet, "SSolRet")
        Me.SSolRet.AutoToolTip = True
        Me.SSolRet.ForeColor = System.Drawing.Color.Yellow
        Me.SSolRet.Name = "SSolRet"
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.DG, "DG")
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
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG.EnableHeadersVisualStyles = False
        Me.DG.Name = "DG"
        Me.DG.ReadOnly = True
        Me.DG.RowHeadersVisible = False
        Me.DG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowTemplate.ReadOnly = True
        Me.DG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.StandardTab = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Send)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Option2)
        Me.GroupBox1.Controls.Add(Me.Option1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BName)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.SalesMan)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TPayE)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.SGroup)
        Me.GroupBox1.Controls.Add(Me.SStock)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.NumInv)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.List2)
        Me.GroupBox1.Controls.Add(Me.List1)
        Me.GroupBox1.Controls.Add(Me.CCode)
        Me.GroupBox1.Controls.Add(Me.T_Code)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.FDate)
        Me.GroupBox1.Controls.Add(Me.TDate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.F_Code)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Send
        '
        resources.ApplyResources(Me.Send, "Send")
        Me.Send.Checked = True
        Me.Send.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Send.ForeColor = System.Drawing.Color.Green
        Me.Send.Name = "Send"
        Me.Send.TabStop = False
        Me.Send.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'Option2
        '
        resources.ApplyResources(Me.Option2, "Option2")
        Me.Option2.Name = "Option2"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        resources.ApplyResources(Me.Option1, "Option1")
        Me.Option1.Checked = True
        Me.Option1.Name = "Option1"
        Me.Option1.TabStop = True
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Name = "Label2"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Name = "Label1"
        Me.Label1.TabStop = False
        Me.Label1.UseVisualStyleBackColor = True
        '
        'BName
        '
        Me.BName.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.BName, "BName")
        Me.BName.Name = "BName"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Name = "Label14"
        '
        'SalesMan
        '
        Me.SalesMan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SalesMan, "SalesMan")
        Me.SalesMan.FormattingEnabled = True
        Me.SalesMan.Name = "SalesMan"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'TPayE
        '
        resources.ApplyResources(Me.TPayE, "TPayE")
        Me.TPayE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TPayE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Sorted = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'SGroup
        '
        resources.ApplyResources(Me.SGroup, "SGroup")
        Me.SGroup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SGroup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Sorted = True
        '
        'SStock
        '
        Me.SStock.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SStock.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SStock, "SStock")
        Me.SStock.FormattingEnabled = True
        Me.SStock.Name = "SStock"
        Me.SStock.Sorted = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'NumInv
        '
        resources.ApplyResources(Me.NumInv, "NumInv")
        Me.NumInv.Name = "NumInv"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'List2
        '
        resources.ApplyResources(Me.List2, "List2")
        Me.List2.ForeColor = System.Drawing.Color.Navy
        Me.List2.FormattingEnabled = True
        Me.List2.Name = "List2"
        '
        'List1
        '
        resources.ApplyResources(Me.List1, "List1")
        Me.List1.ForeColor = System.Drawing.Color.Navy
        Me.List1.FormattingEnabled = True
        Me.List1.Name = "List1"
        '
        'CCode
        '
        resources.ApplyResources(Me.CCode, "CCode")
        Me.CCode.BackColor = System.Drawing.Color.White
        Me.CCode.Name = "CCode"
        '
        'T_Code
        '
        Me.T_Code.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.T_Code, "T_Code")
        Me.T_Code.Name = "T_Code"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'SCode
        '
        resources.ApplyResources(Me.SCode, "SCode")
        Me.SCode.BackColor = System.Drawing.Color.White
        Me.SCode.Name = "SCode"
        '
        'FDate
        '
        resources.ApplyResources(Me.FDate, "FDate")
        Me.FDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.FDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FDate.Name = "FDate"
        '
        'TDate
        '
        resources.ApplyResources(Me.TDate, "TDate")
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Name = "TDate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'F_Code
        '
        resources.ApplyResources(Me.F_Code, "F_Code")
        Me.F_Code.Name = "F_Code"
        '
        'FrmBAA61
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.SubTotal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "FrmBAA61"
        Me.ShowInTaskbar = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SubTotal.ResumeLayout(False)
        Me.SubTotal.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents P01 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SubTotal As StatusStrip
    Friend WithEvents SQtyOut1 As ToolStripStatusLabel
    Friend WithEvents SSolRet As ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents P04 As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents P06 As ToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents P07 As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents P03 As ToolStripButton
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents P09 As ToolStripButton
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents P12 As ToolStripButton
    Friend WithEvents P11 As ToolStripButton
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents SQtyOut2 As ToolStripStatusLabel
    Friend WithEvents SQtyOut3 As ToolStripStatusLabel
    Friend WithEvents SSumOut As ToolStripStatusLabel
    Friend WithEvents P02 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents P08 As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents DG As DataGridView
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BName As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents SalesMan As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TPayE As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents SGroup As ComboBox
    Friend WithEvents SStock As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents NumInv As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents List2 As CheckedListBox
    Friend WithEvents List1 As CheckedListBox
    Friend WithEvents CCode As TextBox
    Friend WithEvents T_Code As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents SCode As TextBox
    Friend WithEvents FDate As DateTimePicker
    Friend WithEvents TDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents F_Code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label1 As CheckBox
    Friend WithEvents SSumPaid As ToolStripStatusLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents Option2 As RadioButton
    Friend WithEvents Option1 As RadioButton
    Friend WithEvents Label12 As Label
    Friend WithEvents Send As CheckBox
End Class
