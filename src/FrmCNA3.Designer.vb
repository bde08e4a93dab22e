<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCNA3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCNA3))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LColor = New System.Windows.Forms.Label()
        Me.UserName = New System.Windows.Forms.CheckBox()
        Me.Cmd_Del = New System.Windows.Forms.Button()
        Me.Cmd_Photo = New System.Windows.Forms.Button()
        Me.Picx1 = New System.Windows.Forms.PictureBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LColor)
        Me.GroupBox1.Controls.Add(Me.UserName)
        Me.GroupBox1.Controls.Add(Me.Cmd_Del)
        Me.GroupBox1.Controls.Add(Me.Cmd_Photo)
        Me.GroupBox1.Controls.Add(Me.Picx1)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(439, 264)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'LColor
        '
        Me.LColor.BackColor = System.Drawing.Color.White
        Me.LColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LColor.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LColor.ForeColor = System.Drawing.Color.DarkGreen
        Me.LColor.Location = New System.Drawing.Point(265, 227)
        Me.LColor.Name = "LColor"
        Me.LColor.Size = New System.Drawing.Size(122, 25)
        Me.LColor.TabIndex = 101
        Me.LColor.Text = "المجموعة"
        Me.LColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UserName
        '
        Me.UserName.AutoSize = True
        Me.UserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserName.ForeColor = System.Drawing.Color.Purple
        Me.UserName.Location = New System.Drawing.Point(15, 26)
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(113, 17)
        Me.UserName.TabIndex = 95
        Me.UserName.Text = "إظهار في نقاط البيع"
        Me.UserName.UseVisualStyleBackColor = True
        '
        'Cmd_Del
        '
        Me.Cmd_Del.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Del.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Del.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Del.Location = New System.Drawing.Point(262, 177)
        Me.Cmd_Del.Name = "Cmd_Del"
        Me.Cmd_Del.Size = New System.Drawing.Size(128, 27)
        Me.Cmd_Del.TabIndex = 3
        Me.Cmd_Del.Text = "حذف الصورة"
        Me.Cmd_Del.UseVisualStyleBackColor = True
        '
        'Cmd_Photo
        '
        Me.Cmd_Photo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Photo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Photo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Photo.Location = New System.Drawing.Point(262, 129)
        Me.Cmd_Photo.Name = "Cmd_Photo"
        Me.Cmd_Photo.Size = New System.Drawing.Size(128, 27)
        Me.Cmd_Photo.TabIndex = 2
        Me.Cmd_Photo.Text = "إضافة صورة جديدة"
        Me.Cmd_Photo.UseVisualStyleBackColor = True
        '
        'Picx1
        '
        Me.Picx1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Picx1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picx1.Location = New System.Drawing.Point(11, 85)
        Me.Picx1.Name = "Picx1"
        Me.Picx1.Size = New System.Drawing.Size(203, 167)
        Me.Picx1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picx1.TabIndex = 94
        Me.Picx1.TabStop = False
        Me.Picx1.WaitOnLoad = True
        '
        'SName
        '
        Me.SName.AccessibleDescription = "S"
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(11, 51)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(331, 23)
        Me.SName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(345, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "إسم المجموعة : "
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = "K"
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(235, 22)
        Me.SCode.MaxLength = 10
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(107, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(345, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "رمز المجموعة : "
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 278)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(236, 278)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(346, 278)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "جديد"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'FrmCNA3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(462, 315)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCNA3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "بطاقة المجموعة ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Picx1 As System.Windows.Forms.PictureBox
    Friend WithEvents Cmd_Photo As System.Windows.Forms.Button
    Friend WithEvents Cmd_Del As System.Windows.Forms.Button
    Friend WithEvents UserName As System.Windows.Forms.CheckBox
    Friend WithEvents LColor As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
