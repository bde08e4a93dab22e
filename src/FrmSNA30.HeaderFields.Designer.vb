Partial Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmdInsert2 As System.Windows.Forms.Button
    Friend WithEvents CmdCopy2 As System.Windows.Forms.Button
    Friend WithEvents CmdCut2 As System.Windows.Forms.Button
    Friend WithEvents CmdPast2 As System.Windows.Forms.Button
    Friend WithEvents CmdDel2 As System.Windows.Forms.Button
    Friend WithEvents CmdFind2 As System.Windows.Forms.Button
    Friend WithEvents Total2 As System.Windows.Forms.TextBox
    Friend WithEvents SumNum2 As System.Windows.Forms.TextBox
    Friend WithEvents CmdFields3 As System.Windows.Forms.Button
    Friend WithEvents CmdXls3 As System.Windows.Forms.Button
    Friend WithEvents CmdXls3_1 As System.Windows.Forms.Button
    Friend WithEvents CmdQty3 As System.Windows.Forms.Button
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents DG3 As System.Windows.Forms.DataGridView
    Friend WithEvents CmdInsert3 As System.Windows.Forms.Button
    Friend WithEvents CmdCopy3 As System.Windows.Forms.Button
    Friend WithEvents CmdCut3 As System.Windows.Forms.Button
    Friend WithEvents CmdPast3 As System.Windows.Forms.Button
    Friend WithEvents CmdDel3 As System.Windows.Forms.Button
    Friend WithEvents CmdFind3 As System.Windows.Forms.Button
    Friend WithEvents Total3 As System.Windows.Forms.TextBox
    Friend WithEvents SumNum3 As System.Windows.Forms.TextBox
    Friend WithEvents CmdMake As System.Windows.Forms.Button
    Friend WithEvents CmdRef1 As System.Windows.Forms.Button
    Friend WithEvents CmdRef2 As System.Windows.Forms.Button
    Friend WithEvents SumLines1 As System.Windows.Forms.TextBox
    Friend WithEvents SumLines2 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TPayE As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RMoney10 As System.Windows.Forms.CheckBox
    Friend WithEvents Send As System.Windows.Forms.CheckBox
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Customer As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents SolM As System.Windows.Forms.TextBox
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SalesMan As System.Windows.Forms.ComboBox

End Class
