' Fills this form's captions and tooltips from the TWarehouses03 and LCommand text arrays and
' sizes the form against the main window. Auto_Size calls Read_TWarehouses(3), places the form,
' calls Get_Fields, then C_Labels, then sets width and height. C_Labels is called only from
' Auto_Size here, after Read_TWarehouses(3).
Imports System.Data.SqlClient
Imports ACCOUNT.MdlGeneral
Imports Analog
Imports ZXing
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Each TWarehouses03 label caption gets a " : " suffix and each tab page caption gets a space
    ''' on both sides. Entries 21 and 22 are not read here.
    ''' </summary>
    Private Sub C_Labels()
        Label3.Text = TWarehouses03(1) & " : "
        Label40.Text = TWarehouses03(2) & " : "
        Label39.Text = TWarehouses03(4) & " : "
        Label6.Text = TWarehouses03(5) & " : "
        Label11.Text = TWarehouses03(6) & " : "
        Label5.Text = TWarehouses03(7) & " : "
        Label2.Text = TWarehouses03(8) & " : "
        Label4.Text = TWarehouses03(9) & " : "
        Label1.Text = TWarehouses03(10) & " : "
        SP.Text = TWarehouses03(11)
        Audit.Text = TWarehouses03(12)
        Send.Text = TWarehouses03(13)
        RMoney10.Text = TWarehouses03(14)
        EditAC.Text = TWarehouses03(19)
        MoveAC.Text = TWarehouses03(20)
        TabPage1.Text = " " & TWarehouses03(23) & " "
        TabPage2.Text = " " & TWarehouses03(24) & " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(88))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ' Label40 takes its caption from entry 2 and its tooltip from entry 3.
        ToolTip1.SetToolTip(Label40, TWarehouses03(3))
        ToolTip1.SetToolTip(Total, TWarehouses03(15))
        ToolTip1.SetToolTip(SumNum, TWarehouses03(16))
        ToolTip1.SetToolTip(SumKg, TWarehouses03(17))
        ToolTip1.SetToolTip(Maden, TWarehouses03(25))
        ToolTip1.SetToolTip(Daen, TWarehouses03(26))
        ToolTip1.SetToolTip(Betwen, TWarehouses03(27))
        Label38.Text = TWarehouses03(18) & " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(2)
    End Sub
    Private Sub Auto_Size()
        Call Read_TWarehouses(3)
        Me.Top = 20
        Me.Left = 20

        Get_Fields()
        Call C_Labels()
        ' The form is 40 pixels narrower than the main toolbar and 40 pixels shorter than FrmMain.
        ' For example, a 1200-pixel toolbar gives a width of 1160, so the form runs from x=20 to
        ' x=1180.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
End Class
