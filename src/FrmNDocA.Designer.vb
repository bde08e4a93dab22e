<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNDocA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNDocA))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CmdFolder = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Folder = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SFile = New System.Windows.Forms.TextBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Check04 = New System.Windows.Forms.CheckBox()
        Me.Check05 = New System.Windows.Forms.CheckBox()
        Me.Check02 = New System.Windows.Forms.CheckBox()
        Me.Check01 = New System.Windows.Forms.CheckBox()
        Me.Check03 = New System.Windows.Forms.CheckBox()
        Me.PartCode = New System.Windows.Forms.TextBox()
        Me.PartName = New System.Windows.Forms.TextBox()
        Me.SYear = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Check06 = New System.Windows.Forms.CheckBox()
        Me.Check07 = New System.Windows.Forms.CheckBox()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CmdFolder, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdEdit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 3, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(198, 318)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(408, 33)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'CmdFolder
        '
        Me.CmdFolder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFolder.Image = CType(resources.GetObject("CmdFolder.Image"), System.Drawing.Image)
        Me.CmdFolder.Location = New System.Drawing.Point(105, 3)
        Me.CmdFolder.Name = "CmdFolder"
        Me.CmdFolder.Size = New System.Drawing.Size(96, 27)
        Me.CmdFolder.TabIndex = 2
        Me.CmdFolder.Text = "المجلدات"
        Me.CmdFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdFolder.UseVisualStyleBackColor = True
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(207, 3)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(96, 27)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "استعراض"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK_Button.Image = CType(resources.GetObject("OK_Button.Image"), System.Drawing.Image)
        Me.OK_Button.Location = New System.Drawing.Point(309, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(96, 27)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "موافق"
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Image = CType(resources.GetObject("Cancel_Button.Image"), System.Drawing.Image)
        Me.Cancel_Button.Location = New System.Drawing.Point(3, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(96, 27)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "إلغاء الأمر"
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'Folder
        '
        Me.Folder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Folder.ForeColor = System.Drawing.Color.Purple
        Me.Folder.Location = New System.Drawing.Point(12, 295)
        Me.Folder.Name = "Folder"
        Me.Folder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Folder.Size = New System.Drawing.Size(591, 16)
        Me.Folder.TabIndex = 2
        Me.Folder.Text = "Folder"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SFile)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox1.Size = New System.Drawing.Size(591, 84)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'SFile
        '
        Me.SFile.AccessibleDescription = "S"
        Me.SFile.AccessibleName = ""
        Me.SFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SFile.Location = New System.Drawing.Point(11, 47)
        Me.SFile.MaxLength = 255
        Me.SFile.Name = "SFile"
        Me.SFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SFile.Size = New System.Drawing.Size(463, 23)
        Me.SFile.TabIndex = 1
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.AccessibleName = ""
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SName.Location = New System.Drawing.Point(11, 18)
        Me.SName.MaxLength = 255
        Me.SName.Name = "SName"
        Me.SName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SName.Size = New System.Drawing.Size(463, 23)
        Me.SName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(477, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ملف قاعدة البيانات : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(477, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "إسم قاعدة البيانات : "
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.SDate)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Check07)
        Me.GroupBox5.Controls.Add(Me.Check06)
        Me.GroupBox5.Controls.Add(Me.Check04)
        Me.GroupBox5.Controls.Add(Me.Check05)
        Me.GroupBox5.Controls.Add(Me.Check02)
        Me.GroupBox5.Controls.Add(Me.Check01)
        Me.GroupBox5.Controls.Add(Me.Check03)
        Me.GroupBox5.Controls.Add(Me.PartCode)
        Me.GroupBox5.Controls.Add(Me.PartName)
        Me.GroupBox5.Controls.Add(Me.SYear)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 96)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(591, 192)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        '
        'Check04
        '
        Me.Check04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check04.ForeColor = System.Drawing.Color.Purple
        Me.Check04.Location = New System.Drawing.Point(276, 134)
        Me.Check04.Name = "Check04"
        Me.Check04.Size = New System.Drawing.Size(292, 17)
        Me.Check04.TabIndex = 6
        Me.Check04.Text = "نسخ نماذج التصنيع إلى قاعدة البيانات الجديدة"
        Me.Check04.UseVisualStyleBackColor = True
        '
        'Check05
        '
        Me.Check05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check05.ForeColor = System.Drawing.Color.Purple
        Me.Check05.Location = New System.Drawing.Point(276, 157)
        Me.Check05.Name = "Check05"
        Me.Check05.Size = New System.Drawing.Size(292, 17)
        Me.Check05.TabIndex = 7
        Me.Check05.Text = "نسخ جميع الحركات الغير مرحلة إلى القاعدة الجديدة"
        Me.Check05.UseVisualStyleBackColor = True
        '
        'Check02
        '
        Me.Check02.Checked = True
        Me.Check02.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check02.ForeColor = System.Drawing.Color.Purple
        Me.Check02.Location = New System.Drawing.Point(276, 88)
        Me.Check02.Name = "Check02"
        Me.Check02.Size = New System.Drawing.Size(292, 17)
        Me.Check02.TabIndex = 4
        Me.Check02.Text = "تدوير أرصدة مراكز التكلفة والموظفين"
        Me.Check02.UseVisualStyleBackColor = True
        '
        'Check01
        '
        Me.Check01.Checked = True
        Me.Check01.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check01.ForeColor = System.Drawing.Color.Purple
        Me.Check01.Location = New System.Drawing.Point(276, 65)
        Me.Check01.Name = "Check01"
        Me.Check01.Size = New System.Drawing.Size(292, 17)
        Me.Check01.TabIndex = 3
        Me.Check01.Text = "إنشاء القيد الإفتتاحي"
        Me.Check01.UseVisualStyleBackColor = True
        '
        'Check03
        '
        Me.Check03.Checked = True
        Me.Check03.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check03.ForeColor = System.Drawing.Color.Purple
        Me.Check03.Location = New System.Drawing.Point(276, 111)
        Me.Check03.Name = "Check03"
        Me.Check03.Size = New System.Drawing.Size(292, 17)
        Me.Check03.TabIndex = 5
        Me.Check03.Text = "نسخ الجداول إلى قاعدة البيانات الجديدة"
        Me.Check03.UseVisualStyleBackColor = True
        '
        'PartCode
        '
        Me.PartCode.AccessibleDescription = "N"
        Me.PartCode.AccessibleName = ""
        Me.PartCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PartCode.Location = New System.Drawing.Point(433, 18)
        Me.PartCode.MaxLength = 10
        Me.PartCode.Name = "PartCode"
        Me.PartCode.Size = New System.Drawing.Size(85, 23)
        Me.PartCode.TabIndex = 0
        '
        'PartName
        '
        Me.PartName.AccessibleDescription = "S"
        Me.PartName.AccessibleName = ""
        Me.PartName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PartName.Location = New System.Drawing.Point(206, 18)
        Me.PartName.MaxLength = 20
        Me.PartName.Name = "PartName"
        Me.PartName.Size = New System.Drawing.Size(120, 23)
        Me.PartName.TabIndex = 1
        '
        'SYear
        '
        Me.SYear.AccessibleDescription = "N"
        Me.SYear.AccessibleName = ""
        Me.SYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SYear.Location = New System.Drawing.Point(11, 18)
        Me.SYear.MaxLength = 4
        Me.SYear.Name = "SYear"
        Me.SYear.Size = New System.Drawing.Size(85, 23)
        Me.SYear.TabIndex = 2
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(99, 22)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 13)
        Me.Label41.TabIndex = 60
        Me.Label41.Text = "السنة المالية : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(521, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "رمز الفرع : "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(329, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 13)
        Me.Label12.TabIndex = 58
        Me.Label12.Text = "إسم الفرع : "
        '
        'Check06
        '
        Me.Check06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check06.ForeColor = System.Drawing.Color.Purple
        Me.Check06.Location = New System.Drawing.Point(11, 134)
        Me.Check06.Name = "Check06"
        Me.Check06.Size = New System.Drawing.Size(259, 17)
        Me.Check06.TabIndex = 8
        Me.Check06.Text = "تغيير تاريخ النماذج إلى تاريخ القيد الافتتاحي"
        Me.Check06.UseVisualStyleBackColor = True
        '
        'Check07
        '
        Me.Check07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check07.ForeColor = System.Drawing.Color.Purple
        Me.Check07.Location = New System.Drawing.Point(11, 157)
        Me.Check07.Name = "Check07"
        Me.Check07.Size = New System.Drawing.Size(259, 17)
        Me.Check07.TabIndex = 9
        Me.Check07.Text = "تغيير تاريخ الحركات إلى تاريخ القيد الافتتاحي"
        Me.Check07.UseVisualStyleBackColor = True
        '
        'SDate
        '
        Me.SDate.AccessibleName = "K"
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(11, 65)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(106, 23)
        Me.SDate.TabIndex = 61
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(120, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "تاريخ القيد الإفتتاحي : "
        '
        'FrmNDocA
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(615, 363)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Folder)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNDocA"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "حدد إسم وملف قاعدة البيانات الجديدة ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdFolder As System.Windows.Forms.Button
    Friend WithEvents Folder As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SFile As System.Windows.Forms.TextBox
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Check01 As System.Windows.Forms.CheckBox
    Friend WithEvents Check03 As System.Windows.Forms.CheckBox
    Friend WithEvents PartCode As System.Windows.Forms.TextBox
    Friend WithEvents PartName As System.Windows.Forms.TextBox
    Friend WithEvents SYear As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Check02 As System.Windows.Forms.CheckBox
    Friend WithEvents Check04 As System.Windows.Forms.CheckBox
    Friend WithEvents Check05 As System.Windows.Forms.CheckBox
    Friend WithEvents Check06 As System.Windows.Forms.CheckBox
    Friend WithEvents Check07 As System.Windows.Forms.CheckBox
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
