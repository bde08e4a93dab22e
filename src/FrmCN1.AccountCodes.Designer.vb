Partial Class FrmCN1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Code4 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Name11 As System.Windows.Forms.Label
    Friend WithEvents Code11 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Name13 As System.Windows.Forms.Label
    Friend WithEvents Code13 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Name12 As System.Windows.Forms.Label
    Friend WithEvents Code12 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Name10 As System.Windows.Forms.Label
    Friend WithEvents Code10 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Name9 As System.Windows.Forms.Label
    Friend WithEvents Code9 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Name8 As System.Windows.Forms.Label
    Friend WithEvents Code8 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Name7 As System.Windows.Forms.Label
    Friend WithEvents Code7 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Name6 As System.Windows.Forms.Label
    Friend WithEvents Code6 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Name5 As System.Windows.Forms.Label
    Friend WithEvents Code5 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents SDataBase As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
End Class
