<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Second_Screen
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Second_Screen))
        Me.Picx1 = New System.Windows.Forms.PictureBox()
        Me.SName = New System.Windows.Forms.Label()
        Me.UPrice = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SolNet = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Picx0 = New System.Windows.Forms.PictureBox()
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picx0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picx1
        '
        Me.Picx1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Picx1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picx1.Location = New System.Drawing.Point(12, 190)
        Me.Picx1.Name = "Picx1"
        Me.Picx1.Size = New System.Drawing.Size(500, 201)
        Me.Picx1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Picx1.TabIndex = 94
        Me.Picx1.TabStop = False
        Me.Picx1.WaitOnLoad = True
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.Black
        Me.SName.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SName.ForeColor = System.Drawing.Color.Lime
        Me.SName.Location = New System.Drawing.Point(12, 12)
        Me.SName.Name = "SName"
        Me.SName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SName.Size = New System.Drawing.Size(914, 77)
        Me.SName.TabIndex = 95
        Me.SName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UPrice
        '
        Me.UPrice.BackColor = System.Drawing.Color.Black
        Me.UPrice.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UPrice.ForeColor = System.Drawing.Color.Lime
        Me.UPrice.Location = New System.Drawing.Point(12, 101)
        Me.UPrice.Name = "UPrice"
        Me.UPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UPrice.Size = New System.Drawing.Size(914, 77)
        Me.UPrice.TabIndex = 96
        Me.UPrice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'SolNet
        '
        Me.SolNet.BackColor = System.Drawing.Color.Black
        Me.SolNet.Font = New System.Drawing.Font("Tahoma", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SolNet.ForeColor = System.Drawing.Color.Lime
        Me.SolNet.Location = New System.Drawing.Point(12, 401)
        Me.SolNet.Name = "SolNet"
        Me.SolNet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SolNet.Size = New System.Drawing.Size(500, 77)
        Me.SolNet.TabIndex = 98
        Me.SolNet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SolNet.Visible = False
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(518, 190)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(408, 288)
        Me.ListView1.TabIndex = 99
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Qty"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Unit Price"
        Me.ColumnHeader3.Width = 90
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Black
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Lime
        Me.Label14.Location = New System.Drawing.Point(12, 459)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(500, 19)
        Me.Label14.TabIndex = 100
        Me.Label14.Text = "Total Due"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label14.Visible = False
        '
        'Picx0
        '
        Me.Picx0.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Picx0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picx0.Image = CType(resources.GetObject("Picx0.Image"), System.Drawing.Image)
        Me.Picx0.Location = New System.Drawing.Point(12, 190)
        Me.Picx0.Name = "Picx0"
        Me.Picx0.Size = New System.Drawing.Size(121, 101)
        Me.Picx0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Picx0.TabIndex = 101
        Me.Picx0.TabStop = False
        Me.Picx0.Visible = False
        Me.Picx0.WaitOnLoad = True
        '
        'Second_Screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 495)
        Me.Controls.Add(Me.Picx0)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.SolNet)
        Me.Controls.Add(Me.UPrice)
        Me.Controls.Add(Me.SName)
        Me.Controls.Add(Me.Picx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Second_Screen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Second_Screen"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Picx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picx0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Picx1 As PictureBox
    Friend WithEvents SName As Label
    Friend WithEvents UPrice As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents SolNet As Label
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents Label14 As Label
    Friend WithEvents Picx0 As PictureBox
End Class
