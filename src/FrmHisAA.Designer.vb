<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHisAA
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
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHisAA))
      Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
      Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
      Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
      Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
      Me.P01 = New System.Windows.Forms.ToolStripButton
      Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
      Me.P06 = New System.Windows.Forms.ToolStripButton
      Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
      Me.P09 = New System.Windows.Forms.ToolStripButton
      Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
      Me.P07 = New System.Windows.Forms.ToolStripButton
      Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
      Me.GroupBox1 = New System.Windows.Forms.GroupBox
      Me.ASearch = New System.Windows.Forms.TextBox
      Me.Label9 = New System.Windows.Forms.Label
      Me.HTable = New System.Windows.Forms.ComboBox
      Me.Label7 = New System.Windows.Forms.Label
      Me.FDate = New System.Windows.Forms.DateTimePicker
      Me.TDate = New System.Windows.Forms.DateTimePicker
      Me.Label5 = New System.Windows.Forms.Label
      Me.Label6 = New System.Windows.Forms.Label
      Me.Label4 = New System.Windows.Forms.Label
      Me.PartName = New System.Windows.Forms.ComboBox
      Me.CheckBox1 = New System.Windows.Forms.CheckBox
      Me.CommandType = New System.Windows.Forms.ComboBox
      Me.Label3 = New System.Windows.Forms.Label
      Me.SCommand = New System.Windows.Forms.ComboBox
      Me.Label18 = New System.Windows.Forms.Label
      Me.MasterKey2 = New System.Windows.Forms.TextBox
      Me.Label8 = New System.Windows.Forms.Label
      Me.CheckBox2 = New System.Windows.Forms.CheckBox
      Me.MasterKey1 = New System.Windows.Forms.TextBox
      Me.UserName = New System.Windows.Forms.TextBox
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.DG = New System.Windows.Forms.DataGridView
      Me.SubTotal = New System.Windows.Forms.StatusStrip
      Me.TQty = New System.Windows.Forms.ToolStripStatusLabel
      Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.S_UUID = New System.Windows.Forms.ToolStripMenuItem
      Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
      Me.S_Cancel = New System.Windows.Forms.ToolStripMenuItem
      Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
      Me.S_Send = New System.Windows.Forms.ToolStripMenuItem
      Me.ToolStrip1.SuspendLayout()
      Me.GroupBox1.SuspendLayout()
      CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SubTotal.SuspendLayout()
      Me.PopMnu.SuspendLayout()
      Me.SuspendLayout()
      '
      'ToolStrip1
      '
      Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.P01, Me.ToolStripSeparator1, Me.P06, Me.ToolStripSeparator9, Me.P09, Me.ToolStripSeparator7, Me.P07, Me.ToolStripSeparator13})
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
      Me.GroupBox1.Controls.Add(Me.ASearch)
      Me.GroupBox1.Controls.Add(Me.Label9)
      Me.GroupBox1.Controls.Add(Me.HTable)
      Me.GroupBox1.Controls.Add(Me.Label7)
      Me.GroupBox1.Controls.Add(Me.FDate)
      Me.GroupBox1.Controls.Add(Me.TDate)
      Me.GroupBox1.Controls.Add(Me.Label5)
      Me.GroupBox1.Controls.Add(Me.Label6)
      Me.GroupBox1.Controls.Add(Me.Label4)
      Me.GroupBox1.Controls.Add(Me.PartName)
      Me.GroupBox1.Controls.Add(Me.CheckBox1)
      Me.GroupBox1.Controls.Add(Me.CommandType)
      Me.GroupBox1.Controls.Add(Me.Label3)
      Me.GroupBox1.Controls.Add(Me.SCommand)
      Me.GroupBox1.Controls.Add(Me.Label18)
      Me.GroupBox1.Controls.Add(Me.MasterKey2)
      Me.GroupBox1.Controls.Add(Me.Label8)
      Me.GroupBox1.Controls.Add(Me.CheckBox2)
      Me.GroupBox1.Controls.Add(Me.MasterKey1)
      Me.GroupBox1.Controls.Add(Me.UserName)
      Me.GroupBox1.Controls.Add(Me.Label2)
      Me.GroupBox1.Controls.Add(Me.Label1)
      Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.TabStop = False
      '
      'ASearch
      '
      resources.ApplyResources(Me.ASearch, "ASearch")
      Me.ASearch.BackColor = System.Drawing.Color.White
      Me.ASearch.Name = "ASearch"
      '
      'Label9
      '
      resources.ApplyResources(Me.Label9, "Label9")
      Me.Label9.ForeColor = System.Drawing.Color.Navy
      Me.Label9.Name = "Label9"
      '
      'HTable
      '
      resources.ApplyResources(Me.HTable, "HTable")
      Me.HTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.HTable.FormattingEnabled = True
      Me.HTable.Name = "HTable"
      '
      'Label7
      '
      resources.ApplyResources(Me.Label7, "Label7")
      Me.Label7.ForeColor = System.Drawing.Color.Navy
      Me.Label7.Name = "Label7"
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
      'Label5
      '
      resources.ApplyResources(Me.Label5, "Label5")
      Me.Label5.ForeColor = System.Drawing.Color.Navy
      Me.Label5.Name = "Label5"
      '
      'Label6
      '
      resources.ApplyResources(Me.Label6, "Label6")
      Me.Label6.ForeColor = System.Drawing.Color.Navy
      Me.Label6.Name = "Label6"
      '
      'Label4
      '
      resources.ApplyResources(Me.Label4, "Label4")
      Me.Label4.ForeColor = System.Drawing.Color.Navy
      Me.Label4.Name = "Label4"
      '
      'PartName
      '
      Me.PartName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
      Me.PartName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
      resources.ApplyResources(Me.PartName, "PartName")
      Me.PartName.FormattingEnabled = True
      Me.PartName.Name = "PartName"
      Me.PartName.Sorted = True
      '
      'CheckBox1
      '
      resources.ApplyResources(Me.CheckBox1, "CheckBox1")
      Me.CheckBox1.Name = "CheckBox1"
      Me.CheckBox1.UseVisualStyleBackColor = True
      '
      'CommandType
      '
      Me.CommandType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      resources.ApplyResources(Me.CommandType, "CommandType")
      Me.CommandType.FormattingEnabled = True
      Me.CommandType.Items.AddRange(New Object() {resources.GetString("CommandType.Items"), resources.GetString("CommandType.Items1"), resources.GetString("CommandType.Items2"), resources.GetString("CommandType.Items3"), resources.GetString("CommandType.Items4"), resources.GetString("CommandType.Items5"), resources.GetString("CommandType.Items6"), resources.GetString("CommandType.Items7"), resources.GetString("CommandType.Items8")})
      Me.CommandType.Name = "CommandType"
      Me.CommandType.Sorted = True
      '
      'Label3
      '
      resources.ApplyResources(Me.Label3, "Label3")
      Me.Label3.ForeColor = System.Drawing.Color.Navy
      Me.Label3.Name = "Label3"
      '
      'SCommand
      '
      resources.ApplyResources(Me.SCommand, "SCommand")
      Me.SCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.SCommand.FormattingEnabled = True
      Me.SCommand.Name = "SCommand"
      '
      'Label18
      '
      resources.ApplyResources(Me.Label18, "Label18")
      Me.Label18.ForeColor = System.Drawing.Color.Navy
      Me.Label18.Name = "Label18"
      '
      'MasterKey2
      '
      resources.ApplyResources(Me.MasterKey2, "MasterKey2")
      Me.MasterKey2.Name = "MasterKey2"
      '
      'Label8
      '
      resources.ApplyResources(Me.Label8, "Label8")
      Me.Label8.ForeColor = System.Drawing.Color.Navy
      Me.Label8.Name = "Label8"
      '
      'CheckBox2
      '
      resources.ApplyResources(Me.CheckBox2, "CheckBox2")
      Me.CheckBox2.Name = "CheckBox2"
      Me.CheckBox2.UseVisualStyleBackColor = True
      '
      'MasterKey1
      '
      resources.ApplyResources(Me.MasterKey1, "MasterKey1")
      Me.MasterKey1.BackColor = System.Drawing.Color.White
      Me.MasterKey1.Name = "MasterKey1"
      '
      'UserName
      '
      resources.ApplyResources(Me.UserName, "UserName")
      Me.UserName.Name = "UserName"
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
      Me.SubTotal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TQty})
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
      'PopMnu
      '
      Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.S_UUID, Me.ToolStripMenuItem1, Me.S_Send, Me.ToolStripMenuItem2, Me.S_Cancel})
      Me.PopMnu.Name = "ContextMenuStrip1"
      resources.ApplyResources(Me.PopMnu, "PopMnu")
      '
      'S_UUID
      '
      Me.S_UUID.Name = "S_UUID"
      resources.ApplyResources(Me.S_UUID, "S_UUID")
      '
      'ToolStripMenuItem1
      '
      Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
      resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
      '
      'S_Cancel
      '
      Me.S_Cancel.Name = "S_Cancel"
      resources.ApplyResources(Me.S_Cancel, "S_Cancel")
      '
      'ToolStripMenuItem2
      '
      Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
      resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
      '
      'S_Send
      '
      Me.S_Send.Name = "S_Send"
      resources.ApplyResources(Me.S_Send, "S_Send")
      '
      'FrmHisAA
      '
      resources.ApplyResources(Me, "$this")
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.Lavender
      Me.Controls.Add(Me.SubTotal)
      Me.Controls.Add(Me.DG)
      Me.Controls.Add(Me.GroupBox1)
      Me.Controls.Add(Me.ToolStrip1)
      Me.KeyPreview = True
      Me.Name = "FrmHisAA"
      Me.ShowInTaskbar = False
      Me.ToolStrip1.ResumeLayout(False)
      Me.ToolStrip1.PerformLayout()
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
      Me.SubTotal.ResumeLayout(False)
      Me.SubTotal.PerformLayout()
      Me.PopMnu.ResumeLayout(False)
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents P01 As System.Windows.Forms.ToolStripButton
   Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents MasterKey1 As System.Windows.Forms.TextBox
   Friend WithEvents UserName As System.Windows.Forms.TextBox
   Friend WithEvents DG As System.Windows.Forms.DataGridView
   Friend WithEvents SubTotal As System.Windows.Forms.StatusStrip
   Friend WithEvents TQty As System.Windows.Forms.ToolStripStatusLabel
   Friend WithEvents P06 As System.Windows.Forms.ToolStripButton
   Friend WithEvents P07 As System.Windows.Forms.ToolStripButton
   Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents P09 As System.Windows.Forms.ToolStripButton
   Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
   Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
   Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
   Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents MasterKey2 As System.Windows.Forms.TextBox
   Friend WithEvents Label8 As System.Windows.Forms.Label
   Friend WithEvents SCommand As System.Windows.Forms.ComboBox
   Friend WithEvents Label18 As System.Windows.Forms.Label
   Friend WithEvents CommandType As System.Windows.Forms.ComboBox
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents PartName As System.Windows.Forms.ComboBox
   Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
   Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents ASearch As System.Windows.Forms.TextBox
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents HTable As System.Windows.Forms.ComboBox
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
   Friend WithEvents S_UUID As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents S_Cancel As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents S_Send As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
End Class
