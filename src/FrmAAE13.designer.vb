<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAAE13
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAAE13))
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.P01 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.P02 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.P03 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.P04 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.P05 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.P06 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.P07 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.SNoNameE2 = New System.Windows.Forms.RadioButton()
        Me.SNoNameE1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.KindR = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Kind = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.SubTotal = New System.Windows.Forms.StatusStrip()
        Me.TQty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Maden = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Daen = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Option7 = New System.Windows.Forms.RadioButton()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubTotal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.P01, Me.ToolStripSeparator1, Me.P02, Me.ToolStripSeparator2, Me.P03, Me.ToolStripSeparator3, Me.P04, Me.ToolStripSeparator5, Me.P05, Me.ToolStripSeparator6, Me.P06, Me.ToolStripSeparator4, Me.P07, Me.ToolStripSeparator13})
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
        'P03
        '
        resources.ApplyResources(Me.P03, "P03")
        Me.P03.ForeColor = System.Drawing.Color.Purple
        Me.P03.Name = "P03"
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
        'P05
        '
        resources.ApplyResources(Me.P05, "P05")
        Me.P05.ForeColor = System.Drawing.Color.Purple
        Me.P05.Name = "P05"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'P06
        '
        resources.ApplyResources(Me.P06, "P06")
        Me.P06.ForeColor = System.Drawing.Color.Purple
        Me.P06.Name = "P06"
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
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.SNoNameE2)
        Me.GroupBox1.Controls.Add(Me.SNoNameE1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.KindR)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Kind)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'SNoNameE2
        '
        resources.ApplyResources(Me.SNoNameE2, "SNoNameE2")
        Me.SNoNameE2.ForeColor = System.Drawing.Color.Purple
        Me.SNoNameE2.Name = "SNoNameE2"
        Me.SNoNameE2.UseVisualStyleBackColor = True
        '
        'SNoNameE1
        '
        resources.ApplyResources(Me.SNoNameE1, "SNoNameE1")
        Me.SNoNameE1.Checked = True
        Me.SNoNameE1.ForeColor = System.Drawing.Color.Purple
        Me.SNoNameE1.Name = "SNoNameE1"
        Me.SNoNameE1.TabStop = True
        Me.SNoNameE1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'KindR
        '
        resources.ApplyResources(Me.KindR, "KindR")
        Me.KindR.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.KindR.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.KindR.FormattingEnabled = True
        Me.KindR.Name = "KindR"
        Me.KindR.Sorted = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Kind
        '
        resources.ApplyResources(Me.Kind, "Kind")
        Me.Kind.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Kind.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Kind.FormattingEnabled = True
        Me.Kind.Name = "Kind"
        Me.Kind.Sorted = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'SName
        '
        resources.ApplyResources(Me.SName, "SName")
        Me.SName.BackColor = System.Drawing.Color.White
        Me.SName.Name = "SName"
        '
        'SCode
        '
        resources.ApplyResources(Me.SCode, "SCode")
        Me.SCode.Name = "SCode"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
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
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.DG, "DG")
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.DefaultCellStyle = DataGridViewCellStyle13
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
        Me.SubTotal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TQty, Me.Maden, Me.Daen})
        resources.ApplyResources(Me.SubTotal, "SubTotal")
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ShowItemToolTips = True
        Me.SubTotal.SizingGrip = False
        '
        'TQty
        '
        resources.ApplyResources(Me.TQty, "TQty")
        Me.TQty.AutoToolTip = True
        Me.TQty.ForeColor = System.Drawing.Color.Yellow
        Me.TQty.Name = "TQty"
        '
        'Maden
        '
        resources.ApplyResources(Me.Maden, "Maden")
        Me.Maden.AutoToolTip = True
        Me.Maden.ForeColor = System.Drawing.Color.Yellow
        Me.Maden.Name = "Maden"
        '
        'Daen
        '
        resources.ApplyResources(Me.Daen, "Daen")
        Me.Daen.AutoToolTip = True
        Me.Daen.ForeColor = System.Drawing.Color.Yellow
        Me.Daen.Name = "Daen"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.FDate)
        Me.GroupBox2.Controls.Add(Me.TDate)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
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
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.Option3)
        Me.GroupBox3.Controls.Add(Me.Option2)
        Me.GroupBox3.Controls.Add(Me.Option1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Option3
        '
        Me.Option3.Checked = True
        resources.ApplyResources(Me.Option3, "Option3")
        Me.Option3.ForeColor = System.Drawing.Color.Purple
        Me.Option3.Name = "Option3"
        Me.Option3.TabStop = True
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        resources.ApplyResources(Me.Option2, "Option2")
        Me.Option2.ForeColor = System.Drawing.Color.Purple
        Me.Option2.Name = "Option2"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        resources.ApplyResources(Me.Option1, "Option1")
        Me.Option1.ForeColor = System.Drawing.Color.Purple
        Me.Option1.Name = "Option1"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.Option7)
        Me.GroupBox4.Controls.Add(Me.Option6)
        Me.GroupBox4.Controls.Add(Me.Option5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Option7
        '
        resources.ApplyResources(Me.Option7, "Option7")
        Me.Option7.ForeColor = System.Drawing.Color.Purple
        Me.Option7.Name = "Option7"
        Me.Option7.UseVisualStyleBackColor = True
        '
        'Option6
        '
        Me.Option6.Checked = True
        resources.ApplyResources(Me.Option6, "Option6")
        Me.Option6.ForeColor = System.Drawing.Color.Purple
        Me.Option6.Name = "Option6"
        Me.Option6.TabStop = True
        Me.Option6.UseVisualStyleBackColor = True
        '
        'Option5
        '
        resources.ApplyResources(Me.Option5, "Option5")
        Me.Option5.ForeColor = System.Drawing.Color.Purple
        Me.Option5.Name = "Option5"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'FrmAAE13
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.SubTotal)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "FrmAAE13"
        Me.ShowInTaskbar = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubTotal.ResumeLayout(False)
        Me.SubTotal.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P01 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P02 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents SubTotal As System.Windows.Forms.StatusStrip
    Friend WithEvents TQty As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Maden As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Daen As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents P03 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P04 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P07 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Option7 As System.Windows.Forms.RadioButton
    Friend WithEvents Option6 As System.Windows.Forms.RadioButton
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P05 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P06 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Kind As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents KindR As System.Windows.Forms.ComboBox
    Friend WithEvents SNoNameE2 As System.Windows.Forms.RadioButton
    Friend WithEvents SNoNameE1 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
End Class
