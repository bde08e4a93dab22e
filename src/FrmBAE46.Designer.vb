<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmBAE46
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBAE46))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TPayE = New System.Windows.Forms.ComboBox()
        Me.SStock = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SGroup = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Customer = New System.Windows.Forms.Label()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Check03 = New System.Windows.Forms.CheckBox()
        Me.Check04 = New System.Windows.Forms.CheckBox()
        Me.List2 = New System.Windows.Forms.CheckedListBox()
        Me.List1 = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.List3 = New System.Windows.Forms.CheckedListBox()
        Me.Check01 = New System.Windows.Forms.CheckBox()
        Me.Check02 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TPayE)
        Me.GroupBox1.Controls.Add(Me.SStock)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.SGroup)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Customer)
        Me.GroupBox1.Controls.Add(Me.CCode)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.SolM)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.FDate)
        Me.GroupBox1.Controls.Add(Me.TDate)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'TPayE
        '
        Me.TPayE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TPayE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.TPayE, "TPayE")
        Me.TPayE.FormattingEnabled = True
        Me.TPayE.Name = "TPayE"
        Me.TPayE.Sorted = True
        '
        'SStock
        '
        Me.SStock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SStock, "SStock")
        Me.SStock.FormattingEnabled = True
        Me.SStock.Name = "SStock"
        Me.SStock.Sorted = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Name = "Label11"
        '
        'SGroup
        '
        Me.SGroup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SGroup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SGroup, "SGroup")
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Sorted = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Name = "Label10"
        '
        'Customer
        '
        Me.Customer.BackColor = System.Drawing.Color.Lavender
        Me.Customer.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.Customer, "Customer")
        Me.Customer.ForeColor = System.Drawing.Color.Purple
        Me.Customer.Name = "Customer"
        '
        'CCode
        '
        resources.ApplyResources(Me.CCode, "CCode")
        Me.CCode.Name = "CCode"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.Lavender
        Me.SName.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.SName, "SName")
        Me.SName.ForeColor = System.Drawing.Color.Purple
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
        'SolM
        '
        resources.ApplyResources(Me.SolM, "SolM")
        Me.SolM.Name = "SolM"
        '
        'SMoney
        '
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SMoney, "SMoney")
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Name = "SMoney"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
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
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'CmdOk
        '
        resources.ApplyResources(Me.CmdOk, "CmdOk")
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        resources.ApplyResources(Me.CmdCancel, "CmdCancel")
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.List2)
        Me.GroupBox3.Controls.Add(Me.List1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Check03)
        Me.GroupBox4.Controls.Add(Me.Check04)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Check03
        '
        resources.ApplyResources(Me.Check03, "Check03")
        Me.Check03.ForeColor = System.Drawing.Color.Green
        Me.Check03.Name = "Check03"
        Me.Check03.UseVisualStyleBackColor = True
        '
        'Check04
        '
        resources.ApplyResources(Me.Check04, "Check04")
        Me.Check04.ForeColor = System.Drawing.Color.Green
        Me.Check04.Name = "Check04"
        Me.Check04.UseVisualStyleBackColor = True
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.List3)
        Me.GroupBox2.Controls.Add(Me.Check01)
        Me.GroupBox2.Controls.Add(Me.Check02)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'List3
        '
        resources.ApplyResources(Me.List3, "List3")
        Me.List3.ForeColor = System.Drawing.Color.Navy
        Me.List3.FormattingEnabled = True
        Me.List3.Items.AddRange(New Object() {resources.GetString("List3.Items"), resources.GetString("List3.Items1"), resources.GetString("List3.Items2"), resources.GetString("List3.Items3"), resources.GetString("List3.Items4"), resources.GetString("List3.Items5"), resources.GetString("List3.Items6"), resources.GetString("List3.Items7"), resources.GetString("List3.Items8"), resources.GetString("List3.Items9"), resources.GetString("List3.Items10")})
        Me.List3.Name = "List3"
        '
        'Check01
        '
        resources.ApplyResources(Me.Check01, "Check01")
        Me.Check01.ForeColor = System.Drawing.Color.Green
        Me.Check01.Name = "Check01"
        Me.Check01.UseVisualStyleBackColor = True
        '
        'Check02
        '
        Me.Check02.Checked = True
        Me.Check02.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.Check02, "Check02")
        Me.Check02.ForeColor = System.Drawing.Color.Green
        Me.Check02.Name = "Check02"
        Me.Check02.UseVisualStyleBackColor = True
        '
        'FrmBAE46
        '
        Me.AcceptButton = Me.CmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.CmdCancel
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBAE46"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CmdOk As Button
    Friend WithEvents CmdCancel As Button
    Friend WithEvents FDate As DateTimePicker
    Friend WithEvents TDate As DateTimePicker
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents SolM As TextBox
    Friend WithEvents SMoney As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Customer As Label
    Friend WithEvents CCode As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents SName As Label
    Friend WithEvents SCode As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents SGroup As ComboBox
    Friend WithEvents SStock As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TPayE As ComboBox
    Friend WithEvents List3 As CheckedListBox
    Friend WithEvents Check01 As CheckBox
    Friend WithEvents Check02 As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Check03 As CheckBox
    Friend WithEvents Check04 As CheckBox
    Friend WithEvents List2 As CheckedListBox
    Friend WithEvents List1 As CheckedListBox
End Class
