<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpExcelE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExpExcelE))
        Me.Bar1 = New System.Windows.Forms.ProgressBar
        Me.rdOBasicMethod = New System.Windows.Forms.RadioButton
        Me.rdoObjectPasting = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.lblColumnsToPrint = New System.Windows.Forms.Label
        Me.Chklst = New System.Windows.Forms.CheckedListBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bar1
        '
        Me.Bar1.Location = New System.Drawing.Point(12, 304)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(377, 24)
        Me.Bar1.TabIndex = 3
        '
        'rdOBasicMethod
        '
        Me.rdOBasicMethod.Checked = True
        Me.rdOBasicMethod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdOBasicMethod.ForeColor = System.Drawing.Color.Navy
        Me.rdOBasicMethod.Location = New System.Drawing.Point(27, 213)
        Me.rdOBasicMethod.Name = "rdOBasicMethod"
        Me.rdOBasicMethod.Size = New System.Drawing.Size(359, 20)
        Me.rdOBasicMethod.TabIndex = 14
        Me.rdOBasicMethod.TabStop = True
        Me.rdOBasicMethod.Text = "Using Basic Method"
        Me.rdOBasicMethod.UseVisualStyleBackColor = True
        '
        'rdoObjectPasting
        '
        Me.rdoObjectPasting.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoObjectPasting.ForeColor = System.Drawing.Color.Navy
        Me.rdoObjectPasting.Location = New System.Drawing.Point(27, 255)
        Me.rdoObjectPasting.Name = "rdoObjectPasting"
        Me.rdoObjectPasting.Size = New System.Drawing.Size(359, 20)
        Me.rdoObjectPasting.TabIndex = 14
        Me.rdoObjectPasting.Text = "Using Object Pasting Method"
        Me.rdoObjectPasting.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Location = New System.Drawing.Point(12, 294)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(377, 2)
        Me.Label1.TabIndex = 15
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(167, 343)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(222, 33)
        Me.TableLayoutPanel1.TabIndex = 16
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
        Me.BtnOK.Text = "Export"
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
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(14, 9)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(215, 16)
        Me.lblColumnsToPrint.TabIndex = 20
        Me.lblColumnsToPrint.Text = "Choice Columns ..."
        '
        'Chklst
        '
        Me.Chklst.CheckOnClick = True
        Me.Chklst.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Chklst.ForeColor = System.Drawing.Color.Navy
        Me.Chklst.FormattingEnabled = True
        Me.Chklst.Location = New System.Drawing.Point(12, 28)
        Me.Chklst.Name = "Chklst"
        Me.Chklst.Size = New System.Drawing.Size(377, 166)
        Me.Chklst.TabIndex = 0
        '
        'ExpExcelE
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(401, 380)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.Chklst)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rdoObjectPasting)
        Me.Controls.Add(Me.rdOBasicMethod)
        Me.Controls.Add(Me.Bar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExpExcelE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Data To Excel ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Bar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents rdOBasicMethod As System.Windows.Forms.RadioButton
    Friend WithEvents rdoObjectPasting As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents lblColumnsToPrint As System.Windows.Forms.Label
    Friend WithEvents Chklst As System.Windows.Forms.CheckedListBox
End Class
