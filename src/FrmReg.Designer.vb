<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReg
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
        Me.LblUserName = New System.Windows.Forms.Label()
        Me.UserName = New System.Windows.Forms.TextBox()
        Me.LblCompany = New System.Windows.Forms.Label()
        Me.Company = New System.Windows.Forms.TextBox()
        Me.LblPhone = New System.Windows.Forms.Label()
        Me.Phone = New System.Windows.Forms.TextBox()
        Me.LblEMail = New System.Windows.Forms.Label()
        Me.EMail = New System.Windows.Forms.TextBox()
        Me.LblPCode = New System.Windows.Forms.Label()
        Me.PCode = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblUserName
        '
        Me.LblUserName.Location = New System.Drawing.Point(12, 19)
        Me.LblUserName.Name = "LblUserName"
        Me.LblUserName.Size = New System.Drawing.Size(120, 18)
        Me.LblUserName.TabIndex = 20
        Me.LblUserName.Text = "User Name : "
        '
        'UserName
        '
        Me.UserName.Location = New System.Drawing.Point(136, 16)
        Me.UserName.MaxLength = 100
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(260, 22)
        Me.UserName.TabIndex = 0
        '
        'LblCompany
        '
        Me.LblCompany.Location = New System.Drawing.Point(12, 53)
        Me.LblCompany.Name = "LblCompany"
        Me.LblCompany.Size = New System.Drawing.Size(120, 18)
        Me.LblCompany.TabIndex = 21
        Me.LblCompany.Text = "Company : "
        '
        'Company
        '
        Me.Company.Location = New System.Drawing.Point(136, 50)
        Me.Company.MaxLength = 100
        Me.Company.Name = "Company"
        Me.Company.Size = New System.Drawing.Size(260, 22)
        Me.Company.TabIndex = 1
        '
        'LblPhone
        '
        Me.LblPhone.Location = New System.Drawing.Point(12, 87)
        Me.LblPhone.Name = "LblPhone"
        Me.LblPhone.Size = New System.Drawing.Size(120, 18)
        Me.LblPhone.TabIndex = 22
        Me.LblPhone.Text = "Phone : "
        '
        'Phone
        '
        Me.Phone.Location = New System.Drawing.Point(136, 84)
        Me.Phone.MaxLength = 100
        Me.Phone.Name = "Phone"
        Me.Phone.Size = New System.Drawing.Size(260, 22)
        Me.Phone.TabIndex = 2
        '
        'LblEMail
        '
        Me.LblEMail.Location = New System.Drawing.Point(12, 121)
        Me.LblEMail.Name = "LblEMail"
        Me.LblEMail.Size = New System.Drawing.Size(120, 18)
        Me.LblEMail.TabIndex = 23
        Me.LblEMail.Text = "E-Mail : "
        '
        'EMail
        '
        Me.EMail.Location = New System.Drawing.Point(136, 118)
        Me.EMail.MaxLength = 100
        Me.EMail.Name = "EMail"
        Me.EMail.Size = New System.Drawing.Size(260, 22)
        Me.EMail.TabIndex = 3
        '
        'LblPCode
        '
        Me.LblPCode.Location = New System.Drawing.Point(12, 155)
        Me.LblPCode.Name = "LblPCode"
        Me.LblPCode.Size = New System.Drawing.Size(120, 18)
        Me.LblPCode.TabIndex = 24
        Me.LblPCode.Text = "Registration ID : "
        '
        'PCode
        '
        Me.PCode.Location = New System.Drawing.Point(136, 152)
        Me.PCode.MaxLength = 100
        Me.PCode.Name = "PCode"
        Me.PCode.Size = New System.Drawing.Size(260, 22)
        Me.PCode.TabIndex = 4
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(186, 190)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(102, 28)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "Register"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(294, 190)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(102, 28)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FrmReg
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(410, 230)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.UserName)
        Me.Controls.Add(Me.LblUserName)
        Me.Controls.Add(Me.Company)
        Me.Controls.Add(Me.LblCompany)
        Me.Controls.Add(Me.Phone)
        Me.Controls.Add(Me.LblPhone)
        Me.Controls.Add(Me.EMail)
        Me.Controls.Add(Me.LblEMail)
        Me.Controls.Add(Me.PCode)
        Me.Controls.Add(Me.LblPCode)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Registration ..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblUserName As System.Windows.Forms.Label
    Friend WithEvents UserName As System.Windows.Forms.TextBox
    Friend WithEvents LblCompany As System.Windows.Forms.Label
    Friend WithEvents Company As System.Windows.Forms.TextBox
    Friend WithEvents LblPhone As System.Windows.Forms.Label
    Friend WithEvents Phone As System.Windows.Forms.TextBox
    Friend WithEvents LblEMail As System.Windows.Forms.Label
    Friend WithEvents EMail As System.Windows.Forms.TextBox
    Friend WithEvents LblPCode As System.Windows.Forms.Label
    Friend WithEvents PCode As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
