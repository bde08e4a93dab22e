' Stretches the form to nearly fill the main window, then moves or widens its controls by the same
' change so the layout stays in proportion. Auto_Size records the old size, resizes the form, and
' turns the difference into width and height gains. Controls on the right or bottom edge shift by
' those gains, and stretchable ones grow by them. The six B-prefixed controls split the height
' gain into sixths so they stay stacked.
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' Any assignment that fails is skipped and the rest still run.
        On Error Resume Next
        Get_Fields() 'Giữ lại các giá trị đã nhập trước
        Dim Wid As Integer
        Dim Hei As Integer
        Me.Top = 20
        Me.Left = 20
        ' The deltas are measured against the current size, so a repeat call with an unchanged
        ' main window gives zero gains and moves nothing.
        Wid = Me.Width
        Hei = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' For example, old height 500 and new 700 gives Hei 200. A smaller main window makes the
        ' gains negative, moving controls up or left.
        Hei = Me.Height - Hei
        Wid = Me.Width - Wid
        GroupBox2.Width = GroupBox2.Width + Wid
        GroupBox3.Width = GroupBox3.Width + Wid
        GroupBox3.Top = GroupBox3.Top + Hei
        Label11.Left = Label11.Left + Wid
        SCode.Left = SCode.Left + Wid
        Label5.Left = Label5.Left + Wid
        SName.Width = SName.Width + Wid
        Label9.Left = Label9.Left + Wid
        CCode.Left = CCode.Left + Wid
        Label8.Left = Label8.Left + Wid
        Customer.Width = Customer.Width + Wid
        GroupBox4.Height = GroupBox4.Height + Hei
        ' Hei / 6 is floating division, rounded when stored. With Hei 200, each of the six grows
        ' by 33.
        BStock.Height = BStock.Height + Hei / 6
        BGroup.Height = BGroup.Height + Hei / 6
        BName.Height = BName.Height + Hei / 6
        BQty.Height = BQty.Height + Hei / 6
        BUPrice.Height = BUPrice.Height + Hei / 6
        BTotal.Height = BTotal.Height + Hei / 6
        ' Each box drops by the growth of the boxes above it, so none overlap. With Hei 200, BName
        ' moves by 66.67, stored as 67.
        BGroup.Top = BGroup.Top + Hei / 6
        BName.Top = BName.Top + Hei / 6 * 2
        BQty.Top = BQty.Top + Hei / 6 * 3
        BUPrice.Top = BUPrice.Top + Hei / 6 * 4
        BTotal.Top = BTotal.Top + Hei / 6 * 5
        DG1.Width = DG1.Width + Wid
        DG1.Height = DG1.Height + Hei
        CmdFields.Top = CmdFields.Top + Hei
        CmdFind.Top = CmdFind.Top + Hei
        CmdDel.Top = CmdDel.Top + Hei
        CmdPast.Top = CmdPast.Top + Hei
        CmdCut.Top = CmdCut.Top + Hei
        CmdCopy.Top = CmdCopy.Top + Hei
        CmdInsert.Top = CmdInsert.Top + Hei
        CmdFields.Left = CmdFields.Left + Wid
        CmdFind.Left = CmdFind.Left + Wid
        CmdDel.Left = CmdDel.Left + Wid
        CmdPast.Left = CmdPast.Left + Wid
        CmdCut.Left = CmdCut.Left + Wid
        CmdCopy.Left = CmdCopy.Left + Wid
        CmdInsert.Left = CmdInsert.Left + Wid
        Total.Top = Total.Top + Hei
        SumNum.Top = SumNum.Top + Hei
        Label20.Left = Label20.Left + Wid
        SolH.Left = SolH.Left + Wid
        Label18.Left = Label18.Left + Wid
        SalesMan.Left = SalesMan.Left + Wid
        Label17.Left = Label17.Left + Wid
        Note.Width = Note.Width + Wid
        CmdPrint.Top = CmdPrint.Top + Hei
        CmdNew.Top = CmdNew.Top + Hei
        CmdSave.Top = CmdSave.Top + Hei
        CmdMaster.Top = CmdMaster.Top + Hei
        CmdExit.Top = CmdExit.Top + Hei
        CmdPrint.Left = CmdPrint.Left + Wid
        CmdSave.Left = CmdSave.Left + Wid
        CmdMaster.Left = CmdMaster.Left + Wid
        CmdNew.Left = CmdNew.Left + Wid
    End Sub

End Class
