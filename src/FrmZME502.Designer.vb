<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmZME502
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmZME502))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Group5 = New System.Windows.Forms.GroupBox()
        Me.TAX3 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.OtherTAX3 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Code15 = New System.Windows.Forms.TextBox()
        Me.Name15 = New System.Windows.Forms.Label()
        Me.TAX2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OtherTAX2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Code14 = New System.Windows.Forms.TextBox()
        Me.Name14 = New System.Windows.Forms.Label()
        Me.TAX1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OtherTAX1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Code13 = New System.Windows.Forms.TextBox()
        Me.Name13 = New System.Windows.Forms.Label()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(428, 209)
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
        'Group5
        '
        Me.Group5.Controls.Add(Me.TAX3)
        Me.Group5.Controls.Add(Me.Label7)
        Me.Group5.Controls.Add(Me.OtherTAX3)
        Me.Group5.Controls.Add(Me.Label8)
        Me.Group5.Controls.Add(Me.Label10)
        Me.Group5.Controls.Add(Me.Code15)
        Me.Group5.Controls.Add(Me.Name15)
        Me.Group5.Controls.Add(Me.TAX2)
        Me.Group5.Controls.Add(Me.Label2)
        Me.Group5.Controls.Add(Me.OtherTAX2)
        Me.Group5.Controls.Add(Me.Label3)
        Me.Group5.Controls.Add(Me.Label4)
        Me.Group5.Controls.Add(Me.Code14)
        Me.Group5.Controls.Add(Me.Name14)
        Me.Group5.Controls.Add(Me.TAX1)
        Me.Group5.Controls.Add(Me.Label1)
        Me.Group5.Controls.Add(Me.OtherTAX1)
        Me.Group5.Controls.Add(Me.Label5)
        Me.Group5.Controls.Add(Me.Label9)
        Me.Group5.Controls.Add(Me.Code13)
        Me.Group5.Controls.Add(Me.Name13)
        Me.Group5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group5.ForeColor = System.Drawing.Color.Purple
        Me.Group5.Location = New System.Drawing.Point(10, 5)
        Me.Group5.Name = "Group5"
        Me.Group5.Size = New System.Drawing.Size(640, 199)
        Me.Group5.TabIndex = 0
        Me.Group5.TabStop = False
        '
        'TAX3
        '
        Me.TAX3.AccessibleDescription = "R"
        Me.TAX3.AccessibleName = ""
        Me.TAX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TAX3.Location = New System.Drawing.Point(514, 134)
        Me.TAX3.MaxLength = 12
        Me.TAX3.Name = "TAX3"
        Me.TAX3.Size = New System.Drawing.Size(117, 23)
        Me.TAX3.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(434, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 95
        Me.Label7.Tag = ""
        Me.Label7.Text = "Tax Rate : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OtherTAX3
        '
        Me.OtherTAX3.AccessibleDescription = "S"
        Me.OtherTAX3.AccessibleName = ""
        Me.OtherTAX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.OtherTAX3.Location = New System.Drawing.Point(78, 134)
        Me.OtherTAX3.MaxLength = 255
        Me.OtherTAX3.Name = "OtherTAX3"
        Me.OtherTAX3.Size = New System.Drawing.Size(302, 23)
        Me.OtherTAX3.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(6, 138)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 93
        Me.Label8.Tag = ""
        Me.Label8.Text = "TAX 3 : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(6, 167)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 92
        Me.Label10.Tag = ""
        Me.Label10.Text = "TAX AC : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Code15
        '
        Me.Code15.AccessibleDescription = "S"
        Me.Code15.AccessibleName = ""
        Me.Code15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code15.Location = New System.Drawing.Point(78, 163)
        Me.Code15.MaxLength = 20
        Me.Code15.Name = "Code15"
        Me.Code15.Size = New System.Drawing.Size(117, 23)
        Me.Code15.TabIndex = 8
        '
        'Name15
        '
        Me.Name15.BackColor = System.Drawing.Color.Lavender
        Me.Name15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name15.Location = New System.Drawing.Point(201, 167)
        Me.Name15.Name = "Name15"
        Me.Name15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name15.Size = New System.Drawing.Size(421, 17)
        Me.Name15.TabIndex = 94
        Me.Name15.Text = "Account Name"
        Me.Name15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TAX2
        '
        Me.TAX2.AccessibleDescription = "R"
        Me.TAX2.AccessibleName = ""
        Me.TAX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TAX2.Location = New System.Drawing.Point(514, 76)
        Me.TAX2.MaxLength = 12
        Me.TAX2.Name = "TAX2"
        Me.TAX2.Size = New System.Drawing.Size(117, 23)
        Me.TAX2.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(434, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 88
        Me.Label2.Tag = ""
        Me.Label2.Text = "Tax Rate : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OtherTAX2
        '
        Me.OtherTAX2.AccessibleDescription = "S"
        Me.OtherTAX2.AccessibleName = ""
        Me.OtherTAX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.OtherTAX2.Location = New System.Drawing.Point(78, 76)
        Me.OtherTAX2.MaxLength = 255
        Me.OtherTAX2.Name = "OtherTAX2"
        Me.OtherTAX2.Size = New System.Drawing.Size(302, 23)
        Me.OtherTAX2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(6, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 86
        Me.Label3.Tag = ""
        Me.Label3.Text = "TAX 2 : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(6, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 85
        Me.Label4.Tag = ""
        Me.Label4.Text = "TAX AC : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Code14
        '
        Me.Code14.AccessibleDescription = "S"
        Me.Code14.AccessibleName = ""
        Me.Code14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code14.Location = New System.Drawing.Point(78, 105)
        Me.Code14.MaxLength = 20
        Me.Code14.Name = "Code14"
        Me.Code14.Size = New System.Drawing.Size(117, 23)
        Me.Code14.TabIndex = 5
        '
        'Name14
        '
        Me.Name14.BackColor = System.Drawing.Color.Lavender
        Me.Name14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name14.Location = New System.Drawing.Point(201, 109)
        Me.Name14.Name = "Name14"
        Me.Name14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name14.Size = New System.Drawing.Size(421, 17)
        Me.Name14.TabIndex = 87
        Me.Name14.Text = "Account Name"
        Me.Name14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TAX1
        '
        Me.TAX1.AccessibleDescription = "R"
        Me.TAX1.AccessibleName = ""
        Me.TAX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TAX1.Location = New System.Drawing.Point(514, 18)
        Me.TAX1.MaxLength = 12
        Me.TAX1.Name = "TAX1"
        Me.TAX1.Size = New System.Drawing.Size(117, 23)
        Me.TAX1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(434, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 81
        Me.Label1.Tag = ""
        Me.Label1.Text = "Tax Rate : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OtherTAX1
        '
        Me.OtherTAX1.AccessibleDescription = "S"
        Me.OtherTAX1.AccessibleName = ""
        Me.OtherTAX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.OtherTAX1.Location = New System.Drawing.Point(78, 18)
        Me.OtherTAX1.MaxLength = 255
        Me.OtherTAX1.Name = "OtherTAX1"
        Me.OtherTAX1.Size = New System.Drawing.Size(302, 23)
        Me.OtherTAX1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 39
        Me.Label5.Tag = ""
        Me.Label5.Text = "TAX 1 : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(6, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Tag = ""
        Me.Label9.Text = "TAX AC : "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Code13
        '
        Me.Code13.AccessibleDescription = "S"
        Me.Code13.AccessibleName = ""
        Me.Code13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code13.Location = New System.Drawing.Point(78, 47)
        Me.Code13.MaxLength = 20
        Me.Code13.Name = "Code13"
        Me.Code13.Size = New System.Drawing.Size(117, 23)
        Me.Code13.TabIndex = 2
        '
        'Name13
        '
        Me.Name13.BackColor = System.Drawing.Color.Lavender
        Me.Name13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name13.Location = New System.Drawing.Point(201, 51)
        Me.Name13.Name = "Name13"
        Me.Name13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name13.Size = New System.Drawing.Size(421, 17)
        Me.Name13.TabIndex = 79
        Me.Name13.Text = "Account Name"
        Me.Name13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmZME502
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(662, 250)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Group5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmZME502"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "0"
        Me.Text = "Additional Taxes ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents Group5 As GroupBox
    Friend WithEvents OtherTAX1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Code13 As TextBox
    Friend WithEvents Name13 As Label
    Friend WithEvents TAX1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TAX3 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents OtherTAX3 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Code15 As TextBox
    Friend WithEvents Name15 As Label
    Friend WithEvents TAX2 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents OtherTAX2 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Code14 As TextBox
    Friend WithEvents Name14 As Label
End Class
