' Stretches the form to fill the main window and moves its controls by the amount the form grew.
' Get_Fields runs first. The form is then placed at 20,20 and sized 40 pixels narrower than
' FrmMain's toolbar and 40 pixels shorter than FrmMain.
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' Any step that fails, including Get_Fields, is skipped and the remaining resizing still
        ' runs.
        On Error Resume Next
        Get_Fields()

        Me.Top = 20
        Me.Left = 20

        Dim Xx As Integer
        Dim yy As Integer
        ' The old size is saved so the growth can be worked out after resizing.
        Xx = Me.Width
        yy = Me.Height
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40

        ' For example, a height going from 500 to 700 gives yy = 200. A smaller form gives
        ' negative values, which shift controls up or left.
        yy = Me.Height - yy
        Xx = Me.Width - Xx


        GroupBox2.Width = GroupBox2.Width + Xx
        GroupBox3.Width = GroupBox3.Width + Xx
        GroupBox3.Top = GroupBox3.Top + yy
        Label3.Left = Label3.Left + Xx
        NumInv.Left = NumInv.Left + Xx
        DG.Width = DG.Width + Xx
        DG.Height = DG.Height + yy


        CmdFields.Top = CmdFields.Top + yy
        CmdXls.Top = CmdXls.Top + yy
        CmdXls1.Top = CmdXls1.Top + yy
        CmdQty.Top = CmdQty.Top + yy
        CmdFind.Top = CmdFind.Top + yy
        CmdDel.Top = CmdDel.Top + yy
        CmdPast.Top = CmdPast.Top + yy
        CmdCut.Top = CmdCut.Top + yy
        CmdCopy.Top = CmdCopy.Top + yy
        CmdInsert.Top = CmdInsert.Top + yy
        CmdXls.Left = CmdXls.Left + Xx
        CmdXls1.Left = CmdXls1.Left + Xx
        CmdQty.Left = CmdQty.Left + Xx
        CmdFind.Left = CmdFind.Left + Xx
        CmdDel.Left = CmdDel.Left + Xx
        CmdPast.Left = CmdPast.Left + Xx
        CmdCut.Left = CmdCut.Left + Xx
        CmdCopy.Left = CmdCopy.Left + Xx
        CmdInsert.Left = CmdInsert.Left + Xx
        CmdFields.Left = CmdFields.Left + Xx
        SumNum.Top = SumNum.Top + yy
        Label19.Left = Label19.Left + Xx
        Note.Width = Note.Width + Xx

        CmdPrint.Top = CmdPrint.Top + yy
        CmdNew.Top = CmdNew.Top + yy
        CmdSave.Top = CmdSave.Top + yy
        CmdExit.Top = CmdExit.Top + yy

        CmdPrint.Left = CmdPrint.Left + Xx
        CmdSave.Left = CmdSave.Left + Xx
        CmdNew.Left = CmdNew.Left + Xx
    End Sub

End Class
