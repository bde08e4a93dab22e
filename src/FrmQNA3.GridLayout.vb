' Fills the form's caption, labels, tab titles, button texts and tooltips with entries from the
' TVoucher03 and LCommand text tables, then sets NewEdit. DG_Size gives the five columns of the
' grid DG their header texts and widths from the same table.
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form


    Private Sub C_Labels()
        ' This call comes before any TVoucher03 read, so keep it first if the table lookups below
        ' are reordered.
        Read_TAdditional(9)
        ' The caption is entry 21 followed by " ...", while labels get a trailing " : ".
        Text = TVoucher03(21) & " ..."
        Label1.Text = TVoucher03(22) & " : "
        Label2.Text = TVoucher03(3) & " : "
        Label5.Text = TVoucher03(9) & " : "
        Label4.Text = TVoucher03(24) & " : "
        Label6.Text = TVoucher03(25) & " : "
        Label16.Text = TVoucher03(7) & " : "
        SP.Text = TVoucher03(26)
        Audit.Text = TVoucher03(27)
        Send.Text = TVoucher03(28)
        EditAC.Text = TVoucher03(36)
        MoveAC.Text = TVoucher03(37)
        ' Tab titles are padded with one space on each side.
        TabPage1.Text = " " & TVoucher03(29) & " "
        TabPage3.Text = " " & TVoucher03(30) & " "
        TabPage2.Text = " " & TVoucher03(53) & " "
        Label8.Text = TVoucher03(31) & " : "
        Label3.Text = TVoucher03(8) & " : "
        Label10.Text = TVoucher03(50) & " : "
        Label11.Text = TVoucher03(5) & " : "
        Label7.Text = TVoucher03(32) & " : "
        Label24.Text = TVoucher03(6) & " : "
        Label15.Text = TVoucher03(33) & " : "
        Label17.Text = TVoucher03(34) & " : "
        Label20.Text = TVoucher03(11) & " : "
        Label21.Text = TVoucher03(35) & " : "
        Label18.Text = TVoucher03(12) & " : "
        Label22.Text = TVoucher03(54) & " : "
        Label25.Text = TVoucher03(55) & " : "
        Label28.Text = TVoucher03(56) & " : "


        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ' These two tooltips take their text from TVoucher03, not LCommand.
        ToolTip1.SetToolTip(SPaid, TVoucher03(49))
        ToolTip1.SetToolTip(Label5, TVoucher03(23))

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)

        NewEdit = New_Edit(12)
    End Sub

    Private Sub DG_Size()
        ' With On Error Resume Next, if DG has fewer than five columns each failing line is
        ' skipped and the remaining lines still run, so no error reaches the caller.
        On Error Resume Next
        With DG
            .Columns.Item(0).HeaderText = TVoucher03(44)
            .Columns.Item(1).HeaderText = TVoucher03(45)
            .Columns.Item(2).HeaderText = TVoucher03(46)
            .Columns.Item(3).HeaderText = TVoucher03(47)
            .Columns.Item(4).HeaderText = TVoucher03(48)
            ' The first four columns stay at 90 pixels and the fifth takes whatever width remains.
            .Columns.Item(0).Width = 90
            .Columns.Item(1).Width = 90
            .Columns.Item(2).Width = 90
            .Columns.Item(3).Width = 90
            .Columns.Item(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
End Class
