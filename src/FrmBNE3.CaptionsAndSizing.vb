' Fills this form's captions and tooltips from the text tables TWarehouses03 and LCommand, then
' places and sizes the form against FrmMain. Auto_Size drives the sequence: it calls
' Read_TWarehouses(3) and Get_Fields before C_Labels, so every caption is assigned after those
' calls have run.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control takes its text from a fixed table index, so reordering either table changes
    ''' captions silently. Label captions get a trailing " : ".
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
        ' Tab captions are padded with one space on each side.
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

        ' Index 3 is not a caption. It is Label40's tooltip, while index 2 is its visible text.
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

        ' NewEdit is set only after every caption has been assigned.
        NewEdit = New_Edit(2)

    End Sub

#Region " Resize Form "

    Private Sub Auto_Size()


        Read_TWarehouses(3)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' The form stays 40 pixels narrower than FrmMain's toolbar, so a 1200-pixel toolbar gives
        ' a width of 1160.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        ' The height likewise stays 40 pixels below FrmMain's height.
        Me.Height = My.Forms.FrmMain.Height - 40

    End Sub

#End Region

End Class
