<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSME11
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSME11))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Group1 = New System.Windows.Forms.GroupBox()
        Me.Soler = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.DateTimePicker()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(249, 184)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(222, 33)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.Location = New System.Drawing.Point(3, 3)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(105, 27)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "Ok"
        Me.BtnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.Location = New System.Drawing.Point(114, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(105, 27)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Group1
        '
        Me.Group1.Controls.Add(Me.Soler)
        Me.Group1.Controls.Add(Me.Label1)
        Me.Group1.Controls.Add(Me.RMoney)
        Me.Group1.Controls.Add(Me.Label18)
        Me.Group1.Controls.Add(Me.SName)
        Me.Group1.Controls.Add(Me.SCode)
        Me.Group1.Controls.Add(Me.Label20)
        Me.Group1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1.ForeColor = System.Drawing.Color.Purple
        Me.Group1.Location = New System.Drawing.Point(13, 12)
        Me.Group1.Name = "Group1"
        Me.Group1.Size = New System.Drawing.Size(454, 162)
        Me.Group1.TabIndex = 0
        Me.Group1.TabStop = False
        Me.Group1.Text = " Lock Concluded Contract … "
        '
        'Soler
        '
        Me.Soler.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Soler.Location = New System.Drawing.Point(92, 72)
        Me.Soler.MaxLength = 9
        Me.Soler.Name = "Soler"
        Me.Soler.Size = New System.Drawing.Size(106, 23)
        Me.Soler.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(10, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Penalty : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RMoney
        '
        Me.RMoney.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.RMoney.CalendarForeColor = System.Drawing.Color.Navy
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.RMoney.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.RMoney.Location = New System.Drawing.Point(92, 33)
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(106, 23)
        Me.RMoney.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(10, 37)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 13)
        Me.Label18.TabIndex = 52
        Me.Label18.Text = "Date Lock : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.Lavender
        Me.SName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.ForeColor = System.Drawing.Color.Purple
        Me.SName.Location = New System.Drawing.Point(204, 115)
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(243, 17)
        Me.SName.TabIndex = 50
        Me.SName.Text = "Account Name"
        Me.SName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SCode
        '
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(92, 111)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(106, 23)
        Me.SCode.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(10, 115)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 13)
        Me.Label20.TabIndex = 49
        Me.Label20.Text = "Penalty AC : "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FrmSME11
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(483, 225)
        Me.Controls.Add(Me.Group1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSME11"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lock Concluded Contract …"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents Group1 As GroupBox
    Friend WithEvents SName As Label
    Friend WithEvents SCode As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents RMoney As DateTimePicker
    Friend WithEvents Label18 As Label
    Friend WithEvents Soler As TextBox
    Friend WithEvents Label1 As Label
End Class
