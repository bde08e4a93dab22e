<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAMA01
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAMA01))
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RegistrationName = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.CountrySubentity = New System.Windows.Forms.TextBox()
        Me.Identification_schemeID = New System.Windows.Forms.TextBox()
        Me.TaxCategory = New System.Windows.Forms.ComboBox()
        Me.TaxExemptionReason = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.CitySubdivisionName = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.CityName = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.AdditionalStreetName = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.StreetName = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.BuildingNumber = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.PostalZone = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Identification_ID = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.VAT_No = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox6.SuspendLayout
        Me.SuspendLayout
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"),System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 343)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 4
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = true
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"),System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(450, 343)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 5
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = true
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RegistrationName)
        Me.GroupBox6.Controls.Add(Me.Label78)
        Me.GroupBox6.Controls.Add(Me.CountrySubentity)
        Me.GroupBox6.Controls.Add(Me.Identification_schemeID)
        Me.GroupBox6.Controls.Add(Me.TaxCategory)
        Me.GroupBox6.Controls.Add(Me.TaxExemptionReason)
        Me.GroupBox6.Controls.Add(Me.Label77)
        Me.GroupBox6.Controls.Add(Me.Label76)
        Me.GroupBox6.Controls.Add(Me.CitySubdivisionName)
        Me.GroupBox6.Controls.Add(Me.Label75)
        Me.GroupBox6.Controls.Add(Me.CityName)
        Me.GroupBox6.Controls.Add(Me.Label74)
        Me.GroupBox6.Controls.Add(Me.AdditionalStreetName)
        Me.GroupBox6.Controls.Add(Me.Label73)
        Me.GroupBox6.Controls.Add(Me.StreetName)
        Me.GroupBox6.Controls.Add(Me.Label72)
        Me.GroupBox6.Controls.Add(Me.BuildingNumber)
        Me.GroupBox6.Controls.Add(Me.Label71)
        Me.GroupBox6.Controls.Add(Me.PostalZone)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.Identification_ID)
        Me.GroupBox6.Controls.Add(Me.Label46)
        Me.GroupBox6.Controls.Add(Me.VAT_No)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(542, 328)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = false
        '
        'RegistrationName
        '
        Me.RegistrationName.AccessibleDescription = "S"
        Me.RegistrationName.AccessibleName = "K"
        Me.RegistrationName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RegistrationName.Location = New System.Drawing.Point(15, 39)
        Me.RegistrationName.MaxLength = 255
        Me.RegistrationName.Name = "RegistrationName"
        Me.RegistrationName.Size = New System.Drawing.Size(513, 23)
        Me.RegistrationName.TabIndex = 0
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.ForeColor = System.Drawing.Color.Navy
        Me.Label78.Location = New System.Drawing.Point(19, 22)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(245, 13)
        Me.Label78.TabIndex = 122
        Me.Label78.Text = "اسم التسجيل : "
        '
        'CountrySubentity
        '
        Me.CountrySubentity.AccessibleDescription = "S"
        Me.CountrySubentity.AccessibleName = "K"
        Me.CountrySubentity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CountrySubentity.Location = New System.Drawing.Point(15, 289)
        Me.CountrySubentity.MaxLength = 50
        Me.CountrySubentity.Name = "CountrySubentity"
        Me.CountrySubentity.Size = New System.Drawing.Size(249, 23)
        Me.CountrySubentity.TabIndex = 10
        '
        'Identification_schemeID
        '
        Me.Identification_schemeID.AccessibleDescription = "S"
        Me.Identification_schemeID.AccessibleName = "K"
        Me.Identification_schemeID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identification_schemeID.Location = New System.Drawing.Point(279, 89)
        Me.Identification_schemeID.MaxLength = 50
        Me.Identification_schemeID.Name = "Identification_schemeID"
        Me.Identification_schemeID.Size = New System.Drawing.Size(74, 23)
        Me.Identification_schemeID.TabIndex = 2
        Me.Identification_schemeID.Text = "CRN"
        '
        'TaxCategory
        '
        Me.TaxCategory.AccessibleDescription = "S"
        Me.TaxCategory.AccessibleName = "K"
        Me.TaxCategory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TaxCategory.FormattingEnabled = true
        Me.TaxCategory.Items.AddRange(New Object() {"E", "Z", "O"})
        Me.TaxCategory.Location = New System.Drawing.Point(279, 289)
        Me.TaxCategory.Name = "TaxCategory"
        Me.TaxCategory.Size = New System.Drawing.Size(74, 24)
        Me.TaxCategory.TabIndex = 11
        '
        'TaxExemptionReason
        '
        Me.TaxExemptionReason.AccessibleDescription = "S"
        Me.TaxExemptionReason.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TaxExemptionReason.Location = New System.Drawing.Point(359, 289)
        Me.TaxExemptionReason.MaxLength = 50
        Me.TaxExemptionReason.Name = "TaxExemptionReason"
        Me.TaxExemptionReason.Size = New System.Drawing.Size(169, 23)
        Me.TaxExemptionReason.TabIndex = 12
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Navy
        Me.Label77.Location = New System.Drawing.Point(15, 272)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(245, 13)
        Me.Label77.TabIndex = 120
        Me.Label77.Text = "اسم المنطقة : "
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Navy
        Me.Label76.Location = New System.Drawing.Point(279, 272)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(245, 13)
        Me.Label76.TabIndex = 118
        Me.Label76.Text = "رمز وسبب الإعفاء الضريبي : "
        '
        'CitySubdivisionName
        '
        Me.CitySubdivisionName.AccessibleDescription = "S"
        Me.CitySubdivisionName.AccessibleName = "K"
        Me.CitySubdivisionName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CitySubdivisionName.Location = New System.Drawing.Point(279, 239)
        Me.CitySubdivisionName.MaxLength = 50
        Me.CitySubdivisionName.Name = "CitySubdivisionName"
        Me.CitySubdivisionName.Size = New System.Drawing.Size(249, 23)
        Me.CitySubdivisionName.TabIndex = 9
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Navy
        Me.Label75.Location = New System.Drawing.Point(15, 222)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(245, 13)
        Me.Label75.TabIndex = 116
        Me.Label75.Text = "اسم المدينة : "
        '
        'CityName
        '
        Me.CityName.AccessibleDescription = "S"
        Me.CityName.AccessibleName = "K"
        Me.CityName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CityName.Location = New System.Drawing.Point(15, 239)
        Me.CityName.MaxLength = 50
        Me.CityName.Name = "CityName"
        Me.CityName.Size = New System.Drawing.Size(249, 23)
        Me.CityName.TabIndex = 8
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Navy
        Me.Label74.Location = New System.Drawing.Point(279, 222)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(245, 13)
        Me.Label74.TabIndex = 114
        Me.Label74.Text = "اسم الحي : "
        '
        'AdditionalStreetName
        '
        Me.AdditionalStreetName.AccessibleDescription = "S"
        Me.AdditionalStreetName.AccessibleName = "K"
        Me.AdditionalStreetName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AdditionalStreetName.Location = New System.Drawing.Point(279, 189)
        Me.AdditionalStreetName.MaxLength = 50
        Me.AdditionalStreetName.Name = "AdditionalStreetName"
        Me.AdditionalStreetName.Size = New System.Drawing.Size(249, 23)
        Me.AdditionalStreetName.TabIndex = 7
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Navy
        Me.Label73.Location = New System.Drawing.Point(15, 172)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(245, 13)
        Me.Label73.TabIndex = 112
        Me.Label73.Text = "اسم الشارع : "
        '
        'StreetName
        '
        Me.StreetName.AccessibleDescription = "S"
        Me.StreetName.AccessibleName = "K"
        Me.StreetName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.StreetName.Location = New System.Drawing.Point(15, 189)
        Me.StreetName.MaxLength = 50
        Me.StreetName.Name = "StreetName"
        Me.StreetName.Size = New System.Drawing.Size(249, 23)
        Me.StreetName.TabIndex = 6
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Navy
        Me.Label72.Location = New System.Drawing.Point(279, 172)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(245, 13)
        Me.Label72.TabIndex = 110
        Me.Label72.Text = "اسم الشارع الإضافي : "
        '
        'BuildingNumber
        '
        Me.BuildingNumber.AccessibleDescription = "S"
        Me.BuildingNumber.AccessibleName = "K"
        Me.BuildingNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.BuildingNumber.Location = New System.Drawing.Point(279, 139)
        Me.BuildingNumber.MaxLength = 50
        Me.BuildingNumber.Name = "BuildingNumber"
        Me.BuildingNumber.Size = New System.Drawing.Size(249, 23)
        Me.BuildingNumber.TabIndex = 5
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Navy
        Me.Label71.Location = New System.Drawing.Point(15, 122)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(245, 13)
        Me.Label71.TabIndex = 108
        Me.Label71.Text = "الرمز البريدي : "
        '
        'PostalZone
        '
        Me.PostalZone.AccessibleDescription = "S"
        Me.PostalZone.AccessibleName = "K"
        Me.PostalZone.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PostalZone.Location = New System.Drawing.Point(15, 139)
        Me.PostalZone.MaxLength = 50
        Me.PostalZone.Name = "PostalZone"
        Me.PostalZone.Size = New System.Drawing.Size(249, 23)
        Me.PostalZone.TabIndex = 4
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Navy
        Me.Label47.Location = New System.Drawing.Point(279, 122)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(245, 13)
        Me.Label47.TabIndex = 106
        Me.Label47.Text = "رقم المبنى : "
        '
        'Identification_ID
        '
        Me.Identification_ID.AccessibleDescription = "S"
        Me.Identification_ID.AccessibleName = "K"
        Me.Identification_ID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Identification_ID.Location = New System.Drawing.Point(359, 89)
        Me.Identification_ID.MaxLength = 50
        Me.Identification_ID.Name = "Identification_ID"
        Me.Identification_ID.Size = New System.Drawing.Size(169, 23)
        Me.Identification_ID.TabIndex = 3
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Navy
        Me.Label46.Location = New System.Drawing.Point(15, 72)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(245, 13)
        Me.Label46.TabIndex = 104
        Me.Label46.Text = "الرقم الضريبي : "
        '
        'VAT_No
        '
        Me.VAT_No.AccessibleDescription = "S"
        Me.VAT_No.AccessibleName = "K"
        Me.VAT_No.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.VAT_No.Location = New System.Drawing.Point(15, 89)
        Me.VAT_No.MaxLength = 15
        Me.VAT_No.Name = "VAT_No"
        Me.VAT_No.Size = New System.Drawing.Size(249, 23)
        Me.VAT_No.TabIndex = 1
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(279, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(245, 13)
        Me.Label21.TabIndex = 52
        Me.Label21.Text = "رقم السجل التجاري : "
        '
        'FrmAMA01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = true
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(568, 380)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.DoubleBuffered = true
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(584, 419)
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(584, 419)
        Me.Name = "FrmAMA01"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "المعلومات الضريبية للعملاء والموردين ..."
        Me.GroupBox6.ResumeLayout(false)
        Me.GroupBox6.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RegistrationName As TextBox
    Friend WithEvents Label78 As Label
    Friend WithEvents CountrySubentity As TextBox
    Friend WithEvents Identification_schemeID As TextBox
    Friend WithEvents TaxCategory As ComboBox
    Friend WithEvents TaxExemptionReason As TextBox
    Friend WithEvents Label77 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents CitySubdivisionName As TextBox
    Friend WithEvents Label75 As Label
    Friend WithEvents CityName As TextBox
    Friend WithEvents Label74 As Label
    Friend WithEvents AdditionalStreetName As TextBox
    Friend WithEvents Label73 As Label
    Friend WithEvents StreetName As TextBox
    Friend WithEvents Label72 As Label
    Friend WithEvents BuildingNumber As TextBox
    Friend WithEvents Label71 As Label
    Friend WithEvents PostalZone As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Identification_ID As TextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents VAT_No As TextBox
    Friend WithEvents Label21 As Label
End Class
