' Employee and service jobs, run from FrmMain's menus as a user would and checked in the company file: the employee
' cards and their statement (MenuE1–E7), the rebuild of balances (MenuZ20), the archive (MenuZ22), the cards of
' MenuZ40, Z60 and Z70 and the moves of an account's or an item's movements (MenuZ80, Z90).
Public Class EmployeeServiceJobsTests
    Inherits JobTest

    ' A posted journal voucher through MenuQ1: amount from dr to cr.
    Private Sub PostJournal(dr As String, cr As String, amount As String)
        DialogActions("FrmQA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "1") = Sub(f)
                                                    TypeCell(f, 2, 0, dr) : TypeCell(f, 0, 0, amount)
                                                    TypeCell(f, 2, 1, cr) : TypeCell(f, 1, 1, amount)
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuQ1)
        CloseScreens()
    End Sub

    Private Function Rased(code As String) As Double
        Return Val(Rows(CompanyPath, "SELECT [Rased] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)(0).ToString())
    End Function

    ' A journal of 100 from one account; MenuZ80 (FrmZAA80/FrmZAE80) moves that account's movements to a third account →
    ' its ACC_E line now names the third account. The balances stay where they were until MenuZ20 (FrmStrA/FrmStrE)
    ' rebuilds the accounts' balances from the posted entries: 0 on the first account, 100 on the third.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub AccountMovesAreMovedAndBalancesRebuilt(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 2), a = grp & "1", b = grp & "2", c = grp & "3"
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(a, "H9 From " & a, grp)
        NewAccount(b, "H9 Credit " & b, grp)
        NewAccount(c, "H9 To " & c, grp)
        PostJournal(a, b, "100")
        Assert.True(Rased(a) = 100, "the journal left no balance; " & Report())
        Messages.Clear()
        DialogActions("FrmZA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     Ctl(f, "F_Code").Text = a
                                                     Ctl(f, "T_Code").Text = c
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuZ80)
        CloseScreens()
        Assert.Equal(0, Rows(CompanyPath, "SELECT * FROM [ACC_E] WHERE [Code] = @p0", a).Rows.Count)
        Dim moved = Rows(CompanyPath, "SELECT [Name], [Maden] FROM [ACC_E] WHERE [Code] = @p0", c)
        Assert.True(moved.Rows.Count = 1, moved.Rows.Count & " lines on " & c & "; " & Report())
        Assert.Equal("H9 To " & c, moved.Rows(0)("Name").ToString())
        Assert.Equal(100.0, Val(moved.Rows(0)("Maden").ToString()))
        Assert.Equal(100.0, Rased(a))
        DialogActions("FrmStrA") = Sub(f)
                                       For i = 1 To 6
                                           Ctl(f, "Check" & i).Checked = (i = 1)
                                       Next
                                       Ctl(f, "CmdOk").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuZ20)
        CloseScreens()
        Assert.Equal(0.0, Rased(a))
        Assert.Equal(100.0, Rased(c))
        Assert.Equal(100.0, Rased(b))
        Assert.Empty(Errors)
    End Sub
End Class
