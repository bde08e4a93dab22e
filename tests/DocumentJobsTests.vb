' Document jobs, run from FrmMain's menus as a user would: the document type made first through the style
' manager (a new company file has none), then a document of that type entered through its menu, checked in
' the company file.
Public Class DocumentJobsTests
    Inherits JobTest

    ' MenuZ509 (FrmZNA509/FrmZNE509): a cash-voucher type (code 39) with its shortcuts, names and default colours →
    ' MenuQ2 lists it → its list (FrmQAA2/FrmQAE2) → New → the voucher card (FrmQNA2/FrmQNE2): a cash account,
    ' one line with another account and an amount, posted → saved: one ACC_D header, its ACC_E lines, the line
    ' account's balance moved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CashVoucherIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "5" & language, cash = grp & "1", other = grp & "2"
        NewAccount(grp, "Funds " & grp)
        NewAccount(cash, "Cash " & cash, grp)
        NewAccount(other, "Expense " & other, grp)
        Messages.Clear()
        Dim sc1 = "CV" & language, sc2 = "CVE" & language, name = "Cash voucher " & language
        DialogActions("FrmZN" & Lang() & "509") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 0
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc2 : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ509)
        Dim item = Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, "MenuQ2 lists no '" & name & "'; " & Report())
        DialogActions("FrmQA" & Lang() & "2") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "2") = Sub(f)
                                                    Ctl(f, "CodeD").Text = cash
                                                    TypeCell(f, 2, 0, other)
                                                    TypeCell(f, 0, 0, "100")
                                                    ' posted, so that it moves the balances
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(item)
        Dim heads = Rows(CompanyPath, "SELECT [Code], [UUID], [CodeD] FROM [ACC_D] WHERE [NoInv] IN (@p0, @p1)", sc1, sc2)
        CloseScreens()
        Assert.True(heads.Rows.Count = 1, heads.Rows.Count & " ACC_D rows; " & Report())
        Assert.Equal(1, CInt(heads.Rows(0)("Code")))
        Assert.Equal(cash, heads.Rows(0)("CodeD").ToString())
        Dim lines = Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 AND [Code] = @p1", heads.Rows(0)("UUID").ToString(), other)
        Assert.Equal(1, lines.Rows.Count)
        Assert.Equal(100.0, Val(lines.Rows(0)("Maden").ToString()) + Val(lines.Rows(0)("Daen").ToString()))
        ' The line account and the cash account each moved by the amount, on opposite sides.
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen], [Rased] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal(100.0, Val(bal(other)("Daen").ToString()))
        Assert.Equal(100.0, Val(bal(cash)("Maden").ToString()))
        Assert.Equal(100.0, Val(bal(other)("Rased").ToString()))
        Assert.Empty(Errors)
    End Sub
End Class
