<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintOptionsA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintOptionsA))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.PageNumber = New System.Windows.Forms.CheckBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TxtTitle = New System.Windows.Forms.TextBox()
        Me.gboxRowsToPrint = New System.Windows.Forms.GroupBox()
        Me.RdoSelectedRows = New System.Windows.Forms.RadioButton()
        Me.RdoAllRows = New System.Windows.Forms.RadioButton()
        Me.lblColumnsToPrint = New System.Windows.Forms.Label()
        Me.Chklst = New System.Windows.Forms.CheckedListBox()
        Me.Landscape = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gboxRowsToPrint.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(244, 295)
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
        Me.BtnOK.Location = New System.Drawing.Point(114, 3)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(105, 27)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "طباعة"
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
        'PageNumber
        '
        Me.PageNumber.Checked = True
        Me.PageNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PageNumber.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PageNumber.ForeColor = System.Drawing.Color.Navy
        Me.PageNumber.Location = New System.Drawing.Point(24, 53)
        Me.PageNumber.Name = "PageNumber"
        Me.PageNumber.Size = New System.Drawing.Size(157, 18)
        Me.PageNumber.TabIndex = 1
        Me.PageNumber.Text = "إظهار رقم الصفحة"
        Me.PageNumber.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Purple
        Me.lblTitle.Location = New System.Drawing.Point(247, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(216, 16)
        Me.lblTitle.TabIndex = 17
        Me.lblTitle.Text = "رأس الطباعة ..."
        '
        'TxtTitle
        '
        Me.TxtTitle.AcceptsReturn = True
        Me.TxtTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TxtTitle.Location = New System.Drawing.Point(244, 28)
        Me.TxtTitle.Multiline = True
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtTitle.Size = New System.Drawing.Size(222, 99)
        Me.TxtTitle.TabIndex = 1
        '
        'gboxRowsToPrint
        '
        Me.gboxRowsToPrint.Controls.Add(Me.RdoSelectedRows)
        Me.gboxRowsToPrint.Controls.Add(Me.RdoAllRows)
        Me.gboxRowsToPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gboxRowsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.gboxRowsToPrint.Location = New System.Drawing.Point(244, 133)
        Me.gboxRowsToPrint.Name = "gboxRowsToPrint"
        Me.gboxRowsToPrint.Size = New System.Drawing.Size(222, 58)
        Me.gboxRowsToPrint.TabIndex = 2
        Me.gboxRowsToPrint.TabStop = False
        Me.gboxRowsToPrint.Text = " طباعة السجلات "
        '
        'RdoSelectedRows
        '
        Me.RdoSelectedRows.AutoSize = True
        Me.RdoSelectedRows.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoSelectedRows.ForeColor = System.Drawing.Color.Navy
        Me.RdoSelectedRows.Location = New System.Drawing.Point(126, 25)
        Me.RdoSelectedRows.Name = "RdoSelectedRows"
        Me.RdoSelectedRows.Size = New System.Drawing.Size(69, 20)
        Me.RdoSelectedRows.TabIndex = 1
        Me.RdoSelectedRows.TabStop = True
        Me.RdoSelectedRows.Text = "المحددة"
        Me.RdoSelectedRows.UseVisualStyleBackColor = True
        '
        'RdoAllRows
        '
        Me.RdoAllRows.AutoSize = True
        Me.RdoAllRows.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoAllRows.ForeColor = System.Drawing.Color.Navy
        Me.RdoAllRows.Location = New System.Drawing.Point(24, 25)
        Me.RdoAllRows.Name = "RdoAllRows"
        Me.RdoAllRows.Size = New System.Drawing.Size(49, 20)
        Me.RdoAllRows.TabIndex = 0
        Me.RdoAllRows.TabStop = True
        Me.RdoAllRows.Text = "الكل"
        Me.RdoAllRows.UseVisualStyleBackColor = True
        '
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(15, 9)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(215, 16)
        Me.lblColumnsToPrint.TabIndex = 14
        Me.lblColumnsToPrint.Text = "حدد الحقول ..."
        '
        'Chklst
        '
        Me.Chklst.CheckOnClick = True
        Me.Chklst.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Chklst.ForeColor = System.Drawing.Color.Navy
        Me.Chklst.FormattingEnabled = True
        Me.Chklst.Location = New System.Drawing.Point(12, 28)
        Me.Chklst.Name = "Chklst"
        Me.Chklst.Size = New System.Drawing.Size(218, 256)
        Me.Chklst.TabIndex = 0
        '
        'Landscape
        '
        Me.Landscape.Checked = True
        Me.Landscape.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Landscape.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Landscape.ForeColor = System.Drawing.Color.Navy
        Me.Landscape.Location = New System.Drawing.Point(24, 23)
        Me.Landscape.Name = "Landscape"
        Me.Landscape.Size = New System.Drawing.Size(157, 18)
        Me.Landscape.TabIndex = 0
        Me.Landscape.Text = "صفحة عرضية"
        Me.Landscape.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PageNumber)
        Me.GroupBox1.Controls.Add(Me.Landscape)
        Me.GroupBox1.Location = New System.Drawing.Point(245, 195)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(221, 89)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'PrintOptionsA
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(478, 336)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.gboxRowsToPrint)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.Chklst)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintOptionsA"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "خيارات الطباعة ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gboxRowsToPrint.ResumeLayout(False)
        Me.gboxRowsToPrint.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents PageNumber As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents gboxRowsToPrint As System.Windows.Forms.GroupBox
    Friend WithEvents RdoSelectedRows As System.Windows.Forms.RadioButton
    Friend WithEvents RdoAllRows As System.Windows.Forms.RadioButton
    Friend WithEvents lblColumnsToPrint As System.Windows.Forms.Label
    Friend WithEvents Chklst As System.Windows.Forms.CheckedListBox
    Friend WithEvents Landscape As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
