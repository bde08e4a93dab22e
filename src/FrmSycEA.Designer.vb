<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSycEA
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSycEA))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.STime = New System.Windows.Forms.ComboBox()
        Me.Server_SycVer = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PartName = New System.Windows.Forms.ComboBox()
        Me.PartCode = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.STime)
        Me.GroupBox1.Controls.Add(Me.Server_SycVer)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.PartName)
        Me.GroupBox1.Controls.Add(Me.PartCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        Me.GroupBox1.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(883, 56)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'STime
        '
        Me.STime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.STime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.STime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STime.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.STime.FormattingEnabled = True
        Me.STime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.STime.Items.AddRange(New Object() {"", "1/4-H-01", "1/4-H-02", "1/4-H-03", "1/4-H-04", "1/4-H-05", "1/4-H-06", "1/4-H-07", "1/4-H-08", "1/4-H-09", "1/4-H-10", "1/4-H-11", "1/4-H-12", "1/4-H-13", "1/4-H-14", "1/4-H-15", "1/2-H-01", "1/2-H-02", "1/2-H-03", "1/2-H-04", "1/2-H-05", "1/2-H-06", "1/2-H-07", "1/2-H-08", "1/2-H-09", "1/2-H-10", "1/2-H-11", "1/2-H-12", "1/2-H-13", "1/2-H-14", "1/2-H-15", "1/2-H-16", "1/2-H-17", "1/2-H-18", "1/2-H-19", "1/2-H-20", "1/2-H-21", "1/2-H-22", "1/2-H-23", "1/2-H-24", "1/2-H-25", "1/2-H-26", "1/2-H-27", "1/2-H-28", "1/2-H-29", "1/2-H-30", "001-H-01", "001-H-02", "001-H-03", "001-H-04", "001-H-05", "001-H-06", "001-H-07", "001-H-08", "001-H-09", "001-H-10", "001-H-11", "001-H-12", "001-H-13", "001-H-14", "001-H-15", "001-H-16", "001-H-17", "001-H-18", "001-H-19", "001-H-20", "001-H-21", "001-H-22", "001-H-23", "001-H-24", "001-H-25", "001-H-26", "001-H-27", "001-H-28", "001-H-29", "001-H-30", "001-H-31", "001-H-32", "001-H-33", "001-H-34", "001-H-35", "001-H-36", "001-H-37", "001-H-38", "001-H-39", "001-H-40", "001-H-41", "001-H-42", "001-H-43", "001-H-44", "001-H-45", "001-H-46", "001-H-47", "001-H-48", "001-H-49", "001-H-50", "001-H-51", "001-H-52", "001-H-53", "001-H-54", "001-H-55", "001-H-56", "001-H-57", "001-H-58", "001-H-59", "001-H-60", "HH-01-13", "HH-02-14", "HH-03-15", "HH-04-16", "HH-05-17", "HH-06-18", "HH-07-19", "HH-08-20", "HH-09-21", "HH-10-22", "HH-11-23", "HH-12-24", "001-0000", "002-0000", "003-0000", "004-0000", "005-0000", "006-0000", "007-0000", "008-0000", "009-0000", "010-0000", "011-0000", "012-0000", "013-0000", "014-0000", "015-0000", "016-0000", "017-0000", "018-0000", "019-0000", "020-0000", "021-0000", "022-0000", "023-0000", "024-0000"})
        Me.STime.Location = New System.Drawing.Point(698, 18)
        Me.STime.MaxLength = 20
        Me.STime.Name = "STime"
        Me.STime.Size = New System.Drawing.Size(78, 24)
        Me.STime.TabIndex = 2
        '
        'Server_SycVer
        '
        Me.Server_SycVer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Server_SycVer.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Server_SycVer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Server_SycVer.Location = New System.Drawing.Point(791, 22)
        Me.Server_SycVer.Name = "Server_SycVer"
        Me.Server_SycVer.Size = New System.Drawing.Size(87, 17)
        Me.Server_SycVer.TabIndex = 3
        Me.Server_SycVer.Text = "Save Sync"
        Me.Server_SycVer.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(204, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Department Name : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PartName
        '
        Me.PartName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PartName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PartName.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PartName.FormattingEnabled = True
        Me.PartName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PartName.Location = New System.Drawing.Point(325, 18)
        Me.PartName.MaxLength = 50
        Me.PartName.Name = "PartName"
        Me.PartName.Size = New System.Drawing.Size(367, 24)
        Me.PartName.TabIndex = 1
        '
        'PartCode
        '
        Me.PartCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PartCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PartCode.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.PartCode.FormattingEnabled = True
        Me.PartCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PartCode.Location = New System.Drawing.Point(118, 18)
        Me.PartCode.MaxLength = 20
        Me.PartCode.Name = "PartCode"
        Me.PartCode.Size = New System.Drawing.Size(78, 24)
        Me.PartCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Department Code : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.DefaultCellStyle = DataGridViewCellStyle7
        Me.DG.EnableHeadersVisualStyles = False
        Me.DG.Location = New System.Drawing.Point(11, 73)
        Me.DG.Name = "DG"
        Me.DG.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DG.RowHeadersVisible = False
        Me.DG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowTemplate.ReadOnly = True
        Me.DG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.Size = New System.Drawing.Size(883, 339)
        Me.DG.StandardTab = True
        Me.DG.TabIndex = 1
        '
        'CmdExit
        '
        Me.CmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 423)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(120, 28)
        Me.CmdExit.TabIndex = 2
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(774, 423)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(120, 28)
        Me.CmdNew.TabIndex = 7
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'CmdOk
        '
        Me.CmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.Enabled = False
        Me.CmdOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOk.Image = CType(resources.GetObject("CmdOk.Image"), System.Drawing.Image)
        Me.CmdOk.Location = New System.Drawing.Point(137, 423)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(120, 28)
        Me.CmdOk.TabIndex = 3
        Me.CmdOk.Text = "Synchronization"
        Me.CmdOk.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(648, 423)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(120, 28)
        Me.CmdDel.TabIndex = 6
        Me.CmdDel.Text = "Delete"
        Me.CmdDel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'FrmSycEA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(907, 462)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSycEA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Synchronize ..."
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Server_SycVer As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents PartName As ComboBox
    Friend WithEvents PartCode As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents STime As ComboBox
    Friend WithEvents DG As DataGridView
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdNew As Button
    Friend WithEvents CmdOk As Button
    Friend WithEvents CmdDel As Button
    Friend WithEvents Timer1 As Timer
End Class
