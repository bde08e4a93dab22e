Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuI11 As ToolStripMenuItem
    Friend WithEvents MenuI12 As ToolStripMenuItem
    Friend WithEvents MenuI13 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator606 As ToolStripSeparator
    Friend WithEvents MenuI80 As ToolStripMenuItem
    Friend WithEvents MenuZ30 As ToolStripMenuItem
    Friend WithEvents MenuI51 As ToolStripMenuItem
    Friend WithEvents MenuI52 As ToolStripMenuItem
    Friend WithEvents MenuQ8 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator505 As ToolStripSeparator
    Friend WithEvents PnlBackground As Panel
    Friend WithEvents ToolStripMenuItem46 As ToolStripSeparator
    Friend WithEvents MenuZ510 As ToolStripMenuItem
    Friend WithEvents MenuA13 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator404 As ToolStripSeparator
    Friend WithEvents MenuB7 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator405 As ToolStripSeparator
    Friend WithEvents MenuB8 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents MenuB4A As ToolStripMenuItem
    Friend WithEvents MenuB4B As ToolStripMenuItem
    Friend WithEvents MenuB61 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As ToolStripSeparator
    Friend WithEvents MenuB71 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents MenuB72 As ToolStripMenuItem
    Friend WithEvents MenuB73 As ToolStripMenuItem
    Friend WithEvents MenuA23 As ToolStripMenuItem
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents MenuZ21 As ToolStripMenuItem
    Friend WithEvents MenuZ22 As ToolStripMenuItem
    Friend WithEvents SerialPort2 As IO.Ports.SerialPort
    Friend WithEvents ToolStripMenuItem41 As ToolStripSeparator
    Friend WithEvents MenuB67 As ToolStripMenuItem
End Class
