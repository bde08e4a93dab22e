' A cash-voucher type made in the style manager, then used from its menu.
Public Class VoucherTypeTests
    Inherits JobTest

    ' MenuZ509 (FrmZNA509/FrmZNE509): a cash-voucher type (code 39) → MenuQ2 lists it → its list (FrmQAA2/FrmQAE2)
    ' → New → a voucher saved from the card → the list's rows drawn in the type's colour (ACC_T row 104, which
    ' MenuQ2 passes on), with no error.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub MadeTypeOpensItsListInItsColour(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "94" & language, cash = grp & "1", other = grp & "2", name = "H4 Cash " & language
        NewAccount(grp, "H4 Funds " & grp)
        NewAccount(cash, "H4 Cash " & cash, grp)
        NewAccount(other, "H4 Expense " & other, grp)
        DialogActions("FrmZN" & Lang() & "509") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 0
                                                      Ctl(f, "NumDoc01").Text = "94A" & language : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = "94E" & language : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ509)
        Dim item = Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, "MenuQ2 lists no '" & name & "'; " & Report())
        Dim shown = 0, back As Drawing.Color
        DialogActions("FrmQA" & Lang() & "2") = Sub(f)
                                                    Try
                                                        Ctl(f, "P05").PerformClick()
                                                        Dim g As DataGridView = Ctl(f, "DG")
                                                        shown = g.Rows.Count
                                                        ' drawing a cell formats it (DG_CellFormatting)
                                                        If shown > 0 Then Dim v = g.Rows(0).Cells(1).FormattedValue
                                                        back = g.DefaultCellStyle.BackColor
                                                    Finally
                                                        f.Close()
                                                    End Try
                                                End Sub
        DialogActions("FrmQN" & Lang() & "2") = Sub(f)
                                                    Ctl(f, "CodeD").Text = cash
                                                    TypeCell(f, 2, 0, other)
                                                    TypeCell(f, 0, 0, "100")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Assert.True(shown = 1, shown & " rows in the list; " & Report())
        Assert.Empty(Errors)
        Assert.Equal(Drawing.Color.FromArgb(128, 255, 255).ToArgb(), back.ToArgb())
    End Sub
End Class
