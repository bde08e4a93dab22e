<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSME03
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
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CashAC = New System.Windows.Forms.ComboBox()
        Me.CPrint = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Balance = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SolNet = New System.Windows.Forms.TextBox()
        Me.SolD = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmdCashDrawer = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.Color.White
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdExit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(390, 166)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(139, 50)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "Cancel"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'CmdPrint
        '
        Me.CmdPrint.BackColor = System.Drawing.Color.White
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPrint.Location = New System.Drawing.Point(390, 22)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(139, 50)
        Me.CmdPrint.TabIndex = 1
        Me.CmdPrint.Text = "Pay && Print"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrint.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CashAC)
        Me.GroupBox2.Controls.Add(Me.CPrint)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Balance)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.SolNet)
        Me.GroupBox2.Controls.Add(Me.SolD)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(367, 222)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'CashAC
        '
        Me.CashAC.AccessibleDescription = "S"
        Me.CashAC.AccessibleName = "K"
        Me.CashAC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CashAC.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CashAC.FormattingEnabled = True
        Me.CashAC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CashAC.Location = New System.Drawing.Point(13, 175)
        Me.CashAC.MaxLength = 50
        Me.CashAC.Name = "CashAC"
        Me.CashAC.Size = New System.Drawing.Size(342, 33)
        Me.CashAC.TabIndex = 4
        '
        'CPrint
        '
        Me.CPrint.BackColor = System.Drawing.SystemColors.Window
        Me.CPrint.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CPrint.Location = New System.Drawing.Point(13, 136)
        Me.CPrint.MaxLength = 12
        Me.CPrint.Name = "CPrint"
        Me.CPrint.Size = New System.Drawing.Size(194, 33)
        Me.CPrint.TabIndex = 3
        Me.CPrint.Text = "1"
        Me.CPrint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(210, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 23)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Copies : "
        '
        'Balance
        '
        Me.Balance.BackColor = System.Drawing.SystemColors.Window
        Me.Balance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Balance.Location = New System.Drawing.Point(13, 97)
        Me.Balance.MaxLength = 12
        Me.Balance.Name = "Balance"
        Me.Balance.ReadOnly = True
        Me.Balance.Size = New System.Drawing.Size(194, 33)
        Me.Balance.TabIndex = 2
        Me.Balance.TabStop = False
        Me.Balance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(210, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(141, 23)
        Me.Label9.TabIndex = 58
        Me.Label9.Text = "Change : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(210, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(151, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Amount Received : "
        '
        'SolNet
        '
        Me.SolNet.BackColor = System.Drawing.SystemColors.Window
        Me.SolNet.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolNet.Location = New System.Drawing.Point(13, 19)
        Me.SolNet.MaxLength = 12
        Me.SolNet.Name = "SolNet"
        Me.SolNet.ReadOnly = True
        Me.SolNet.Size = New System.Drawing.Size(194, 33)
        Me.SolNet.TabIndex = 0
        Me.SolNet.TabStop = False
        Me.SolNet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SolD
        '
        Me.SolD.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolD.Location = New System.Drawing.Point(13, 58)
        Me.SolD.MaxLength = 12
        Me.SolD.Name = "SolD"
        Me.SolD.Size = New System.Drawing.Size(194, 33)
        Me.SolD.TabIndex = 1
        Me.SolD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(210, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(147, 23)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Amount Due : "
        '
        'CmdCashDrawer
        '
        Me.CmdCashDrawer.BackColor = System.Drawing.Color.White
        Me.CmdCashDrawer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCashDrawer.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCashDrawer.Location = New System.Drawing.Point(390, 94)
        Me.CmdCashDrawer.Name = "CmdCashDrawer"
        Me.CmdCashDrawer.Size = New System.Drawing.Size(139, 50)
        Me.CmdCashDrawer.TabIndex = 2
        Me.CmdCashDrawer.Text = "Pay Without Printing"
        Me.CmdCashDrawer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdCashDrawer.UseVisualStyleBackColor = False
        '
        'FrmSME03
        '
        Me.AcceptButton = Me.CmdPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.CmdExit
        Me.ClientSize = New System.Drawing.Size(540, 578)
        Me.Controls.Add(Me.CmdCashDrawer)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSME03"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cash Payment Of The Invoice ..."
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdPrint As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Balance As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents SolNet As TextBox
    Friend WithEvents SolD As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents CPrint As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdCashDrawer As Button
    Friend WithEvents CashAC As ComboBox
End Class
