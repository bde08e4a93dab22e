<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsE))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Group0 = New System.Windows.Forms.GroupBox()
        Me.Check4 = New System.Windows.Forms.CheckBox()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Group1 = New System.Windows.Forms.GroupBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.NoInv3 = New System.Windows.Forms.ComboBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.NoInv2 = New System.Windows.Forms.ComboBox()
        Me.NoInv1 = New System.Windows.Forms.ComboBox()
        Me.SStock1 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Group2 = New System.Windows.Forms.GroupBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.NoInv5 = New System.Windows.Forms.ComboBox()
        Me.NoInv4 = New System.Windows.Forms.ComboBox()
        Me.SStock2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Group3 = New System.Windows.Forms.GroupBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.NoInv6 = New System.Windows.Forms.ComboBox()
        Me.SStock3 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Group4 = New System.Windows.Forms.GroupBox()
        Me.CodeD = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Amount = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.D_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.D_CodeB = New System.Windows.Forms.TextBox()
        Me.D_Money = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Group5 = New System.Windows.Forms.GroupBox()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.Label()
        Me.Cash = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Group0.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.Group4.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(62, 202)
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
        'Group0
        '
        Me.Group0.Controls.Add(Me.Check4)
        Me.Group0.Controls.Add(Me.FDate)
        Me.Group0.Controls.Add(Me.TDate)
        Me.Group0.Controls.Add(Me.Label2)
        Me.Group0.Controls.Add(Me.Label1)
        Me.Group0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group0.ForeColor = System.Drawing.Color.Purple
        Me.Group0.Location = New System.Drawing.Point(10, 5)
        Me.Group0.Name = "Group0"
        Me.Group0.Size = New System.Drawing.Size(275, 190)
        Me.Group0.TabIndex = 0
        Me.Group0.TabStop = False
        '
        'Check4
        '
        Me.Check4.AutoSize = True
        Me.Check4.Checked = True
        Me.Check4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check4.ForeColor = System.Drawing.Color.Purple
        Me.Check4.Location = New System.Drawing.Point(17, 161)
        Me.Check4.Name = "Check4"
        Me.Check4.Size = New System.Drawing.Size(141, 17)
        Me.Check4.TabIndex = 64
        Me.Check4.Text = "According Daily Working"
        Me.Check4.UseVisualStyleBackColor = True
        '
        'FDate
        '
        Me.FDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.FDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FDate.Location = New System.Drawing.Point(106, 45)
        Me.FDate.Name = "FDate"
        Me.FDate.Size = New System.Drawing.Size(106, 23)
        Me.FDate.TabIndex = 0
        '
        'TDate
        '
        Me.TDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Location = New System.Drawing.Point(106, 103)
        Me.TDate.Name = "TDate"
        Me.TDate.Size = New System.Drawing.Size(106, 23)
        Me.TDate.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(42, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(42, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Group1
        '
        Me.Group1.Controls.Add(Me.Check1)
        Me.Group1.Controls.Add(Me.NoInv3)
        Me.Group1.Controls.Add(Me.Option3)
        Me.Group1.Controls.Add(Me.NoInv2)
        Me.Group1.Controls.Add(Me.NoInv1)
        Me.Group1.Controls.Add(Me.SStock1)
        Me.Group1.Controls.Add(Me.Label7)
        Me.Group1.Controls.Add(Me.Option2)
        Me.Group1.Controls.Add(Me.Option1)
        Me.Group1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1.ForeColor = System.Drawing.Color.Purple
        Me.Group1.Location = New System.Drawing.Point(10, 5)
        Me.Group1.Name = "Group1"
        Me.Group1.Size = New System.Drawing.Size(275, 190)
        Me.Group1.TabIndex = 1
        Me.Group1.TabStop = False
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Checked = True
        Me.Check1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(17, 161)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(155, 17)
        Me.Check1.TabIndex = 7
        Me.Check1.Text = "Replace Date With Current"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'NoInv3
        '
        Me.NoInv3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv3.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv3.FormattingEnabled = True
        Me.NoInv3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv3.Location = New System.Drawing.Point(134, 90)
        Me.NoInv3.MaxLength = 255
        Me.NoInv3.Name = "NoInv3"
        Me.NoInv3.Size = New System.Drawing.Size(128, 24)
        Me.NoInv3.TabIndex = 5
        '
        'Option3
        '
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.ForeColor = System.Drawing.Color.Navy
        Me.Option3.Location = New System.Drawing.Point(9, 93)
        Me.Option3.Name = "Option3"
        Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option3.Size = New System.Drawing.Size(107, 17)
        Me.Option3.TabIndex = 4
        Me.Option3.TabStop = True
        Me.Option3.Text = "Sale Invoice"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'NoInv2
        '
        Me.NoInv2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv2.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv2.FormattingEnabled = True
        Me.NoInv2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv2.Location = New System.Drawing.Point(134, 55)
        Me.NoInv2.MaxLength = 255
        Me.NoInv2.Name = "NoInv2"
        Me.NoInv2.Size = New System.Drawing.Size(128, 24)
        Me.NoInv2.TabIndex = 3
        '
        'NoInv1
        '
        Me.NoInv1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv1.FormattingEnabled = True
        Me.NoInv1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv1.Location = New System.Drawing.Point(134, 20)
        Me.NoInv1.MaxLength = 255
        Me.NoInv1.Name = "NoInv1"
        Me.NoInv1.Size = New System.Drawing.Size(128, 24)
        Me.NoInv1.TabIndex = 1
        '
        'SStock1
        '
        Me.SStock1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SStock1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SStock1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SStock1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SStock1.FormattingEnabled = True
        Me.SStock1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SStock1.Location = New System.Drawing.Point(87, 125)
        Me.SStock1.MaxLength = 255
        Me.SStock1.Name = "SStock1"
        Me.SStock1.Size = New System.Drawing.Size(175, 24)
        Me.SStock1.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(6, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 13)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "Warehouse : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option2
        '
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.ForeColor = System.Drawing.Color.Navy
        Me.Option2.Location = New System.Drawing.Point(9, 58)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option2.Size = New System.Drawing.Size(107, 17)
        Me.Option2.TabIndex = 2
        Me.Option2.TabStop = True
        Me.Option2.Text = "Delivery Note"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.ForeColor = System.Drawing.Color.Navy
        Me.Option1.Location = New System.Drawing.Point(9, 23)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option1.Size = New System.Drawing.Size(107, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "Draft Order"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Group2
        '
        Me.Group2.Controls.Add(Me.Check2)
        Me.Group2.Controls.Add(Me.NoInv5)
        Me.Group2.Controls.Add(Me.NoInv4)
        Me.Group2.Controls.Add(Me.SStock2)
        Me.Group2.Controls.Add(Me.Label3)
        Me.Group2.Controls.Add(Me.Option5)
        Me.Group2.Controls.Add(Me.Option4)
        Me.Group2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group2.ForeColor = System.Drawing.Color.Purple
        Me.Group2.Location = New System.Drawing.Point(10, 5)
        Me.Group2.Name = "Group2"
        Me.Group2.Size = New System.Drawing.Size(275, 190)
        Me.Group2.TabIndex = 2
        Me.Group2.TabStop = False
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Checked = True
        Me.Check2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(17, 161)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(155, 17)
        Me.Check2.TabIndex = 63
        Me.Check2.Text = "Replace Date With Current"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'NoInv5
        '
        Me.NoInv5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv5.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv5.FormattingEnabled = True
        Me.NoInv5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv5.Location = New System.Drawing.Point(134, 74)
        Me.NoInv5.MaxLength = 255
        Me.NoInv5.Name = "NoInv5"
        Me.NoInv5.Size = New System.Drawing.Size(128, 24)
        Me.NoInv5.TabIndex = 3
        '
        'NoInv4
        '
        Me.NoInv4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv4.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv4.FormattingEnabled = True
        Me.NoInv4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv4.Location = New System.Drawing.Point(134, 28)
        Me.NoInv4.MaxLength = 255
        Me.NoInv4.Name = "NoInv4"
        Me.NoInv4.Size = New System.Drawing.Size(128, 24)
        Me.NoInv4.TabIndex = 1
        '
        'SStock2
        '
        Me.SStock2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SStock2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SStock2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SStock2.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SStock2.FormattingEnabled = True
        Me.SStock2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SStock2.Location = New System.Drawing.Point(87, 120)
        Me.SStock2.MaxLength = 255
        Me.SStock2.Name = "SStock2"
        Me.SStock2.Size = New System.Drawing.Size(175, 24)
        Me.SStock2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(6, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Warehouse : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option5
        '
        Me.Option5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option5.ForeColor = System.Drawing.Color.Navy
        Me.Option5.Location = New System.Drawing.Point(9, 77)
        Me.Option5.Name = "Option5"
        Me.Option5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option5.Size = New System.Drawing.Size(107, 17)
        Me.Option5.TabIndex = 2
        Me.Option5.TabStop = True
        Me.Option5.Text = "Delivery Note"
        Me.Option5.UseVisualStyleBackColor = True
        '
        'Option4
        '
        Me.Option4.Checked = True
        Me.Option4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.ForeColor = System.Drawing.Color.Navy
        Me.Option4.Location = New System.Drawing.Point(9, 31)
        Me.Option4.Name = "Option4"
        Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option4.Size = New System.Drawing.Size(107, 17)
        Me.Option4.TabIndex = 0
        Me.Option4.TabStop = True
        Me.Option4.Text = "Draft Order"
        Me.Option4.UseVisualStyleBackColor = True
        '
        'Group3
        '
        Me.Group3.Controls.Add(Me.Check3)
        Me.Group3.Controls.Add(Me.NoInv6)
        Me.Group3.Controls.Add(Me.SStock3)
        Me.Group3.Controls.Add(Me.Label4)
        Me.Group3.Controls.Add(Me.Option6)
        Me.Group3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group3.ForeColor = System.Drawing.Color.Purple
        Me.Group3.Location = New System.Drawing.Point(10, 5)
        Me.Group3.Name = "Group3"
        Me.Group3.Size = New System.Drawing.Size(275, 190)
        Me.Group3.TabIndex = 3
        Me.Group3.TabStop = False
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Checked = True
        Me.Check3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.Color.Purple
        Me.Check3.Location = New System.Drawing.Point(17, 161)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(155, 17)
        Me.Check3.TabIndex = 63
        Me.Check3.Text = "Replace Date With Current"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'NoInv6
        '
        Me.NoInv6.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv6.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv6.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv6.FormattingEnabled = True
        Me.NoInv6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv6.Location = New System.Drawing.Point(134, 46)
        Me.NoInv6.MaxLength = 255
        Me.NoInv6.Name = "NoInv6"
        Me.NoInv6.Size = New System.Drawing.Size(128, 24)
        Me.NoInv6.TabIndex = 1
        '
        'SStock3
        '
        Me.SStock3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SStock3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SStock3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SStock3.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SStock3.FormattingEnabled = True
        Me.SStock3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SStock3.Location = New System.Drawing.Point(87, 104)
        Me.SStock3.MaxLength = 255
        Me.SStock3.Name = "SStock3"
        Me.SStock3.Size = New System.Drawing.Size(175, 24)
        Me.SStock3.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(6, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "Warehouse : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Option6
        '
        Me.Option6.Checked = True
        Me.Option6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option6.ForeColor = System.Drawing.Color.Navy
        Me.Option6.Location = New System.Drawing.Point(9, 49)
        Me.Option6.Name = "Option6"
        Me.Option6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Option6.Size = New System.Drawing.Size(107, 17)
        Me.Option6.TabIndex = 0
        Me.Option6.TabStop = True
        Me.Option6.Text = "Sale Invoice"
        Me.Option6.UseVisualStyleBackColor = True
        '
        'Group4
        '
        Me.Group4.Controls.Add(Me.CodeD)
        Me.Group4.Controls.Add(Me.Label11)
        Me.Group4.Controls.Add(Me.Amount)
        Me.Group4.Controls.Add(Me.Label8)
        Me.Group4.Controls.Add(Me.Label21)
        Me.Group4.Controls.Add(Me.D_Date)
        Me.Group4.Controls.Add(Me.Label20)
        Me.Group4.Controls.Add(Me.D_CodeB)
        Me.Group4.Controls.Add(Me.D_Money)
        Me.Group4.Controls.Add(Me.Label18)
        Me.Group4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group4.ForeColor = System.Drawing.Color.Purple
        Me.Group4.Location = New System.Drawing.Point(10, 5)
        Me.Group4.Name = "Group4"
        Me.Group4.Size = New System.Drawing.Size(275, 190)
        Me.Group4.TabIndex = 4
        Me.Group4.TabStop = False
        '
        'CodeD
        '
        Me.CodeD.AccessibleDescription = "S"
        Me.CodeD.AccessibleName = ""
        Me.CodeD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CodeD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CodeD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CodeD.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.CodeD.FormattingEnabled = True
        Me.CodeD.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CodeD.Location = New System.Drawing.Point(119, 119)
        Me.CodeD.Name = "CodeD"
        Me.CodeD.Size = New System.Drawing.Size(117, 24)
        Me.CodeD.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(7, 123)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 13)
        Me.Label11.TabIndex = 41
        Me.Label11.Tag = "92"
        Me.Label11.Text = "Cheques Account : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Amount
        '
        Me.Amount.AccessibleDescription = "R"
        Me.Amount.AccessibleName = ""
        Me.Amount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Amount.Location = New System.Drawing.Point(119, 55)
        Me.Amount.MaxLength = 12
        Me.Amount.Name = "Amount"
        Me.Amount.Size = New System.Drawing.Size(117, 23)
        Me.Amount.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(7, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Tag = ""
        Me.Label8.Text = "Cheque Value : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(7, 91)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 13)
        Me.Label21.TabIndex = 29
        Me.Label21.Tag = "91"
        Me.Label21.Text = "Due Date : "
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_Date
        '
        Me.D_Date.AccessibleName = ""
        Me.D_Date.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.D_Date.CalendarForeColor = System.Drawing.Color.Navy
        Me.D_Date.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.D_Date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.D_Date.Location = New System.Drawing.Point(119, 87)
        Me.D_Date.Name = "D_Date"
        Me.D_Date.Size = New System.Drawing.Size(117, 23)
        Me.D_Date.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(7, 27)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(110, 13)
        Me.Label20.TabIndex = 28
        Me.Label20.Tag = "90"
        Me.Label20.Text = "Cheque No : "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_CodeB
        '
        Me.D_CodeB.AccessibleDescription = "S"
        Me.D_CodeB.AccessibleName = ""
        Me.D_CodeB.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.D_CodeB.Location = New System.Drawing.Point(119, 23)
        Me.D_CodeB.MaxLength = 20
        Me.D_CodeB.Name = "D_CodeB"
        Me.D_CodeB.Size = New System.Drawing.Size(117, 23)
        Me.D_CodeB.TabIndex = 0
        '
        'D_Money
        '
        Me.D_Money.AccessibleDescription = "S"
        Me.D_Money.AccessibleName = ""
        Me.D_Money.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.D_Money.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.D_Money.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.D_Money.FormattingEnabled = True
        Me.D_Money.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.D_Money.Location = New System.Drawing.Point(119, 151)
        Me.D_Money.MaxLength = 20
        Me.D_Money.Name = "D_Money"
        Me.D_Money.Size = New System.Drawing.Size(117, 24)
        Me.D_Money.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(7, 155)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 13)
        Me.Label18.TabIndex = 27
        Me.Label18.Tag = "92"
        Me.Label18.Text = "Bank Name : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Group5
        '
        Me.Group5.Controls.Add(Me.SolM)
        Me.Group5.Controls.Add(Me.SMoney)
        Me.Group5.Controls.Add(Me.Label6)
        Me.Group5.Controls.Add(Me.Label10)
        Me.Group5.Controls.Add(Me.SName)
        Me.Group5.Controls.Add(Me.Cash)
        Me.Group5.Controls.Add(Me.Label5)
        Me.Group5.Controls.Add(Me.Label9)
        Me.Group5.Controls.Add(Me.SCode)
        Me.Group5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group5.ForeColor = System.Drawing.Color.Purple
        Me.Group5.Location = New System.Drawing.Point(10, 5)
        Me.Group5.Name = "Group5"
        Me.Group5.Size = New System.Drawing.Size(275, 190)
        Me.Group5.TabIndex = 40
        Me.Group5.TabStop = False
        '
        'SolM
        '
        Me.SolM.AccessibleDescription = "R"
        Me.SolM.AccessibleName = ""
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(119, 152)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(117, 23)
        Me.SolM.TabIndex = 3
        '
        'SMoney
        '
        Me.SMoney.AccessibleName = ""
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(119, 115)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(117, 24)
        Me.SMoney.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(7, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "Currency Type : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(7, 156)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 13)
        Me.Label10.TabIndex = 86
        Me.Label10.Text = "Exchange Rate : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.Lavender
        Me.SName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(6, 53)
        Me.SName.Name = "SName"
        Me.SName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SName.Size = New System.Drawing.Size(263, 17)
        Me.SName.TabIndex = 80
        Me.SName.Text = "Account Name"
        Me.SName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cash
        '
        Me.Cash.AccessibleDescription = "R"
        Me.Cash.AccessibleName = ""
        Me.Cash.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Cash.Location = New System.Drawing.Point(119, 78)
        Me.Cash.MaxLength = 12
        Me.Cash.Name = "Cash"
        Me.Cash.Size = New System.Drawing.Size(117, 23)
        Me.Cash.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(7, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 39
        Me.Label5.Tag = ""
        Me.Label5.Text = "Calculate Value : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(7, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Tag = "90"
        Me.Label9.Text = "Calculate AC : "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SCode
        '
        Me.SCode.AccessibleDescription = "S"
        Me.SCode.AccessibleName = ""
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(119, 22)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(117, 23)
        Me.SCode.TabIndex = 0
        '
        'OptionsE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(296, 243)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Group0)
        Me.Controls.Add(Me.Group3)
        Me.Controls.Add(Me.Group2)
        Me.Controls.Add(Me.Group1)
        Me.Controls.Add(Me.Group5)
        Me.Controls.Add(Me.Group4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "0"
        Me.Text = "Select The Time Period …"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Group0.ResumeLayout(False)
        Me.Group0.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Group0 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Group1 As System.Windows.Forms.GroupBox
    Friend WithEvents SStock1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents NoInv2 As System.Windows.Forms.ComboBox
    Friend WithEvents NoInv1 As System.Windows.Forms.ComboBox
    Friend WithEvents NoInv3 As System.Windows.Forms.ComboBox
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Group2 As System.Windows.Forms.GroupBox
    Friend WithEvents NoInv5 As System.Windows.Forms.ComboBox
    Friend WithEvents NoInv4 As System.Windows.Forms.ComboBox
    Friend WithEvents SStock2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Option5 As System.Windows.Forms.RadioButton
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents Group3 As System.Windows.Forms.GroupBox
    Friend WithEvents NoInv6 As System.Windows.Forms.ComboBox
    Friend WithEvents SStock3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Option6 As System.Windows.Forms.RadioButton
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents Group4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents D_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents D_CodeB As System.Windows.Forms.TextBox
    Friend WithEvents D_Money As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Amount As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Group5 As System.Windows.Forms.GroupBox
    Friend WithEvents Cash As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents SName As System.Windows.Forms.Label
    Friend WithEvents SolM As System.Windows.Forms.TextBox
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CodeD As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
