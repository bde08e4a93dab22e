<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCalc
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
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TablePad = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Btn7 = New System.Windows.Forms.Button()
        Me.Btn8 = New System.Windows.Forms.Button()
        Me.Btn9 = New System.Windows.Forms.Button()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.Btn4 = New System.Windows.Forms.Button()
        Me.Btn5 = New System.Windows.Forms.Button()
        Me.Btn6 = New System.Windows.Forms.Button()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Btn3 = New System.Windows.Forms.Button()
        Me.BtnSign = New System.Windows.Forms.Button()
        Me.Btn0 = New System.Windows.Forms.Button()
        Me.BtnDot = New System.Windows.Forms.Button()
        Me.BtnPercent = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.TablePad.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(8, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 30)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = ""
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.Location = New System.Drawing.Point(36, 8)
        Me.Text1.MaxLength = 18
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(210, 33)
        Me.Text1.TabIndex = 0
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(248, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 30)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TablePad
        '
        Me.TablePad.ColumnCount = 4
        Me.TablePad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.Location = New System.Drawing.Point(8, 50)
        Me.TablePad.Name = "TablePad"
        Me.TablePad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TablePad.RowCount = 4
        Me.TablePad.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TablePad.Size = New System.Drawing.Size(270, 240)
        Me.TablePad.TabIndex = 1
        '
        'Btn7
        '
        Me.Btn7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn7.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn7.Name = "Btn7"
        Me.Btn7.TabIndex = 1
        Me.Btn7.TabStop = False
        Me.Btn7.Text = "7"
        Me.Btn7.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn7, 0, 0)
        '
        'Btn8
        '
        Me.Btn8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn8.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn8.Name = "Btn8"
        Me.Btn8.TabIndex = 2
        Me.Btn8.TabStop = False
        Me.Btn8.Text = "8"
        Me.Btn8.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn8, 1, 0)
        '
        'Btn9
        '
        Me.Btn9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn9.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn9.Name = "Btn9"
        Me.Btn9.TabIndex = 3
        Me.Btn9.TabStop = False
        Me.Btn9.Text = "9"
        Me.Btn9.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn9, 2, 0)
        '
        'BtnBack
        '
        Me.BtnBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnBack.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.TabIndex = 4
        Me.BtnBack.TabStop = False
        Me.BtnBack.Text = "←"
        Me.BtnBack.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnBack, 3, 0)
        '
        'Btn4
        '
        Me.Btn4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn4.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn4.Name = "Btn4"
        Me.Btn4.TabIndex = 5
        Me.Btn4.TabStop = False
        Me.Btn4.Text = "4"
        Me.Btn4.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn4, 0, 1)
        '
        'Btn5
        '
        Me.Btn5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn5.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn5.Name = "Btn5"
        Me.Btn5.TabIndex = 6
        Me.Btn5.TabStop = False
        Me.Btn5.Text = "5"
        Me.Btn5.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn5, 1, 1)
        '
        'Btn6
        '
        Me.Btn6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn6.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn6.Name = "Btn6"
        Me.Btn6.TabIndex = 7
        Me.Btn6.TabStop = False
        Me.Btn6.Text = "6"
        Me.Btn6.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn6, 2, 1)
        '
        'BtnClear
        '
        Me.BtnClear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnClear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnClear.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.TabIndex = 8
        Me.BtnClear.TabStop = False
        Me.BtnClear.Text = "C"
        Me.BtnClear.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnClear, 3, 1)
        '
        'Btn1
        '
        Me.Btn1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn1.Name = "Btn1"
        Me.Btn1.TabIndex = 9
        Me.Btn1.TabStop = False
        Me.Btn1.Text = "1"
        Me.Btn1.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn1, 0, 2)
        '
        'Btn2
        '
        Me.Btn2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn2.Name = "Btn2"
        Me.Btn2.TabIndex = 10
        Me.Btn2.TabStop = False
        Me.Btn2.Text = "2"
        Me.Btn2.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn2, 1, 2)
        '
        'Btn3
        '
        Me.Btn3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn3.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn3.Name = "Btn3"
        Me.Btn3.TabIndex = 11
        Me.Btn3.TabStop = False
        Me.Btn3.Text = "3"
        Me.Btn3.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn3, 2, 2)
        '
        'BtnSign
        '
        Me.BtnSign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnSign.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSign.Name = "BtnSign"
        Me.BtnSign.TabIndex = 12
        Me.BtnSign.TabStop = False
        Me.BtnSign.Text = "-/+"
        Me.BtnSign.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnSign, 3, 2)
        '
        'Btn0
        '
        Me.Btn0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn0.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn0.Name = "Btn0"
        Me.Btn0.TabIndex = 13
        Me.Btn0.TabStop = False
        Me.Btn0.Text = "0"
        Me.Btn0.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.Btn0, 0, 3)
        '
        'BtnDot
        '
        Me.BtnDot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnDot.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDot.Name = "BtnDot"
        Me.BtnDot.TabIndex = 14
        Me.BtnDot.TabStop = False
        Me.BtnDot.Text = "."
        Me.BtnDot.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnDot, 1, 3)
        '
        'BtnPercent
        '
        Me.BtnPercent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPercent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnPercent.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPercent.Name = "BtnPercent"
        Me.BtnPercent.TabIndex = 15
        Me.BtnPercent.TabStop = False
        Me.BtnPercent.Text = "%"
        Me.BtnPercent.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnPercent, 2, 3)
        '
        'BtnOK
        '
        Me.BtnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnOK.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.TabIndex = 16
        Me.BtnOK.TabStop = False
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        Me.TablePad.Controls.Add(Me.BtnOK, 3, 3)
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(8, 296)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(270, 30)
        Me.BtnCancel.TabIndex = 17
        Me.BtnCancel.TabStop = False
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FrmCalc
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(286, 334)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.TablePad)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calculator ..."
        Me.TablePad.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TablePad As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Btn7 As System.Windows.Forms.Button
    Friend WithEvents Btn8 As System.Windows.Forms.Button
    Friend WithEvents Btn9 As System.Windows.Forms.Button
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn5 As System.Windows.Forms.Button
    Friend WithEvents Btn6 As System.Windows.Forms.Button
    Friend WithEvents BtnClear As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents BtnSign As System.Windows.Forms.Button
    Friend WithEvents Btn0 As System.Windows.Forms.Button
    Friend WithEvents BtnDot As System.Windows.Forms.Button
    Friend WithEvents BtnPercent As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
End Class
