<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmBAA49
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBAA49))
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
        Me.P06 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.P12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.P09 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.P08 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.P07 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Send = New System.Windows.Forms.CheckBox()
        Me.BName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SSend = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SColor = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Mensure = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SGroup = New System.Windows.Forms.ComboBox()
        Me.SStock = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.SubTotal = New System.Windows.Forms.StatusStrip()
        Me.SFQty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SumIn1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SumIn2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SumOut = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SumIn3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Profit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.P01, Me.ToolStripSeparator1, Me.P02, Me.ToolStripSeparator2, Me.P11, Me.ToolStripSeparator3, Me.P06, Me.ToolStripSeparator9, Me.P12, Me.ToolStripSeparator6, Me.P09, Me.ToolStripSeparator7, Me.P08, Me.ToolStripSeparator8, Me.P07, Me.ToolStripSeparator12})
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
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'P08
        '
        resources.ApplyResources(Me.P08, "P08")
        Me.P08.ForeColor = System.Drawing.Color.Purple
        Me.P08.Name = "P08"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Send)
        Me.GroupBox1.Controls.Add(Me.BName)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.SSend)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TPayE)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.SColor)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Mensure)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.SGroup)
        Me.GroupBox1.Controls.Add(Me.SStock)
        Me.GroupBox1.Controls.Add(Me.Label8)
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
        Me.GroupBox1.Controls.Add(Me.Label1)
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
        'SSend
        '
        Me.SSend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SSend, "SSend")
        Me.SSend.FormattingEnabled = True
        Me.SSend.Name = "SSend"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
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
        'SColor
        '
        Me.SColor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SColor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SColor, "SColor")
        Me.SColor.FormattingEnabled = True
        Me.SColor.Name = "SColor"
        Me.SColor.Sorted = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
        '
        'Mensure
        '
        Me.Mensure.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Mensure.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.Mensure, "Mensure")
        Me.Mensure.FormattingEnabled = True
        Me.Mensure.Name = "Mensure"
        Me.Mensure.Sorted = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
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
        resources.ApplyResources(Me.SStock, "SStock")
        Me.SStock.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SStock.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SStock.FormattingEnabled = True
        Me.SStock.Name = "SStock"
        Me.SStock.Sorted = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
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
        'SubTotal
        '
        Me.SubTotal.BackColor = System.Drawing.Color.Black
        Me.SubTotal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SFQty, Me.SumIn1, Me.SumIn2, Me.SumOut, Me.SumIn3, Me.Profit})
        resources.ApplyResources(Me.SubTotal, "SubTotal")
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ShowItemToolTips = True
        Me.SubTotal.SizingGrip = False
        '
        'SFQty
        '
        resources.ApplyResources(Me.SFQty, "SFQty")
        Me.SFQty.AutoToolTip = True
        Me.SFQty.ForeColor = System.Drawing.Color.Yellow
        Me.SFQty.Name = "SFQty"
        '
        'SumIn1
        '
        resources.ApplyResources(Me.SumIn1, "SumIn1")
        Me.SumIn1.AutoToolTip = True
        Me.SumIn1.ForeColor = System.Drawing.Color.Yellow
        Me.SumIn1.Name = "SumIn1"
        '
        'SumIn2
        '
        resources.ApplyResources(Me.SumIn2, "SumIn2")
        Me.SumIn2.AutoToolTip = True
        Me.SumIn2.ForeColor = System.Drawing.Color.Yellow
        Me.SumIn2.Name = "SumIn2"
        '
        'SumOut
        '
        resources.ApplyResources(Me.SumOut, "SumOut")
        Me.SumOut.AutoToolTip = True
        Me.SumOut.ForeColor = System.Drawing.Color.Yellow
        Me.SumOut.Name = "SumOut"
        '
        'SumIn3
        '
        resources.ApplyResources(Me.SumIn3, "SumIn3")
        Me.SumIn3.AutoToolTip = True
        Me.SumIn3.ForeColor = System.Drawing.Color.Yellow
        Me.SumIn3.Name = "SumIn3"
        '
        'Profit
        '
        resources.ApplyResources(Me.Profit, "Profit")
        Me.Profit.AutoToolTip = True
        Me.Profit.ForeColor = System.Drawing.Color.Yellow
        Me.Profit.Name = "Profit"
        '
        'FrmBAA49
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.SubTotal)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "FrmBAA49"
        Me.ShowInTaskbar = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubTotal.ResumeLayout(False)
        Me.SubTotal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents P01 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents P02 As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents P06 As ToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents P07 As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents P08 As ToolStripButton
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents P09 As ToolStripButton
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents P12 As ToolStripButton
    Friend WithEvents P11 As ToolStripButton
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BName As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents SSend As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TPayE As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents SColor As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Mensure As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents SGroup As ComboBox
    Friend WithEvents SStock As ComboBox
    Friend WithEvents Label8 As Label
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
    Friend WithEvents Label1 As Label
    Friend WithEvents DG As DataGridView
    Friend WithEvents SubTotal As StatusStrip
    Friend WithEvents SFQty As ToolStripStatusLabel
    Friend WithEvents SumIn1 As ToolStripStatusLabel
    Friend WithEvents SumIn2 As ToolStripStatusLabel
    Friend WithEvents SumOut As ToolStripStatusLabel
    Friend WithEvents SumIn3 As ToolStripStatusLabel
    Friend WithEvents Profit As ToolStripStatusLabel
    Friend WithEvents Send As CheckBox
End Class
