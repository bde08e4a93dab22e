<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmZMA501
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZMA501))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Group5 = New System.Windows.Forms.GroupBox()
        Me.ComTax = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Code12 = New System.Windows.Forms.TextBox()
        Me.Name12 = New System.Windows.Forms.Label()
        Me.MComm2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Comm2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LComm1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Comm1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Code11 = New System.Windows.Forms.TextBox()
        Me.Name11 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Group5.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(264, 179)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(222, 33)
        Me.TableLayoutPanel1.TabIndex = 100
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.Location = New System.Drawing.Point(114, 3)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(105, 27)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "موافق"
        Me.BtnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.Location = New System.Drawing.Point(3, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(105, 27)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "إلغاء الأمر"
        Me.BtnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Group5
        '
        Me.Group5.Controls.Add(Me.ComTax)
        Me.Group5.Controls.Add(Me.Label4)
        Me.Group5.Controls.Add(Me.Label6)
        Me.Group5.Controls.Add(Me.Code12)
        Me.Group5.Controls.Add(Me.Name12)
        Me.Group5.Controls.Add(Me.MComm2)
        Me.Group5.Controls.Add(Me.Label2)
        Me.Group5.Controls.Add(Me.Comm2)
        Me.Group5.Controls.Add(Me.Label3)
        Me.Group5.Controls.Add(Me.LComm1)
        Me.Group5.Controls.Add(Me.Label1)
        Me.Group5.Controls.Add(Me.Comm1)
        Me.Group5.Controls.Add(Me.Label5)
        Me.Group5.Controls.Add(Me.Label9)
        Me.Group5.Controls.Add(Me.Code11)
        Me.Group5.Controls.Add(Me.Name11)
        Me.Group5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group5.ForeColor = System.Drawing.Color.Purple
        Me.Group5.Location = New System.Drawing.Point(10, 5)
        Me.Group5.Name = "Group5"
        Me.Group5.Size = New System.Drawing.Size(476, 170)
        Me.Group5.TabIndex = 0
        Me.Group5.TabStop = False
        '
        'ComTax
        '
        Me.ComTax.AccessibleDescription = "R"
        Me.ComTax.AccessibleName = ""
        Me.ComTax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ComTax.Location = New System.Drawing.Point(262, 105)
        Me.ComTax.MaxLength = 12
        Me.ComTax.Name = "ComTax"
        Me.ComTax.Size = New System.Drawing.Size(117, 23)
        Me.ComTax.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(382, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 90
        Me.Label4.Tag = ""
        Me.Label4.Text = "ضريبة العمولة : "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(382, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 13)
        Me.Label6.TabIndex = 87
        Me.Label6.Tag = ""
        Me.Label6.Text = "حساب الضريبة : "
        '
        'Code12
        '
        Me.Code12.AccessibleDescription = "S"
        Me.Code12.AccessibleName = ""
        Me.Code12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code12.Location = New System.Drawing.Point(262, 134)
        Me.Code12.MaxLength = 20
        Me.Code12.Name = "Code12"
        Me.Code12.Size = New System.Drawing.Size(117, 23)
        Me.Code12.TabIndex = 6
        '
        'Name12
        '
        Me.Name12.BackColor = System.Drawing.Color.Lavender
        Me.Name12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name12.Location = New System.Drawing.Point(11, 138)
        Me.Name12.Name = "Name12"
        Me.Name12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name12.Size = New System.Drawing.Size(245, 17)
        Me.Name12.TabIndex = 88
        Me.Name12.Text = "إسم الحساب"
        Me.Name12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MComm2
        '
        Me.MComm2.AccessibleDescription = "R"
        Me.MComm2.AccessibleName = ""
        Me.MComm2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.MComm2.Location = New System.Drawing.Point(11, 47)
        Me.MComm2.MaxLength = 12
        Me.MComm2.Name = "MComm2"
        Me.MComm2.Size = New System.Drawing.Size(117, 23)
        Me.MComm2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(131, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 85
        Me.Label2.Tag = ""
        Me.Label2.Text = "لكل مبلغ أكثر من : "
        '
        'Comm2
        '
        Me.Comm2.AccessibleDescription = "R"
        Me.Comm2.AccessibleName = ""
        Me.Comm2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Comm2.Location = New System.Drawing.Point(262, 47)
        Me.Comm2.MaxLength = 12
        Me.Comm2.Name = "Comm2"
        Me.Comm2.Size = New System.Drawing.Size(117, 23)
        Me.Comm2.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(382, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 83
        Me.Label3.Tag = ""
        Me.Label3.Text = "عمولة البنك : "
        '
        'LComm1
        '
        Me.LComm1.AccessibleDescription = "R"
        Me.LComm1.AccessibleName = ""
        Me.LComm1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LComm1.Location = New System.Drawing.Point(11, 18)
        Me.LComm1.MaxLength = 12
        Me.LComm1.Name = "LComm1"
        Me.LComm1.Size = New System.Drawing.Size(117, 23)
        Me.LComm1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(131, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 81
        Me.Label1.Tag = ""
        Me.Label1.Text = "لكل مبلغ أقل من : "
        '
        'Comm1
        '
        Me.Comm1.AccessibleDescription = "R"
        Me.Comm1.AccessibleName = ""
        Me.Comm1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Comm1.Location = New System.Drawing.Point(262, 18)
        Me.Comm1.MaxLength = 12
        Me.Comm1.Name = "Comm1"
        Me.Comm1.Size = New System.Drawing.Size(117, 23)
        Me.Comm1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(382, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 39
        Me.Label5.Tag = ""
        Me.Label5.Text = "عمولة البنك : "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(382, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Tag = ""
        Me.Label9.Text = "حساب العمولة : "
        '
        'Code11
        '
        Me.Code11.AccessibleDescription = "S"
        Me.Code11.AccessibleName = ""
        Me.Code11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code11.Location = New System.Drawing.Point(262, 76)
        Me.Code11.MaxLength = 20
        Me.Code11.Name = "Code11"
        Me.Code11.Size = New System.Drawing.Size(117, 23)
        Me.Code11.TabIndex = 4
        '
        'Name11
        '
        Me.Name11.BackColor = System.Drawing.Color.Lavender
        Me.Name11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name11.Location = New System.Drawing.Point(11, 80)
        Me.Name11.Name = "Name11"
        Me.Name11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name11.Size = New System.Drawing.Size(245, 17)
        Me.Name11.TabIndex = 79
        Me.Name11.Text = "إسم الحساب"
        Me.Name11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmZMA501
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(498, 220)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Group5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmZMA501"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "0"
        Me.Text = "مصروف تسديد البنك ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Group5 As System.Windows.Forms.GroupBox
    Friend WithEvents Comm1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Code11 As System.Windows.Forms.TextBox
    Friend WithEvents Name11 As System.Windows.Forms.Label
    Friend WithEvents ComTax As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Code12 As System.Windows.Forms.TextBox
    Friend WithEvents Name12 As System.Windows.Forms.Label
    Friend WithEvents MComm2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Comm2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LComm1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
