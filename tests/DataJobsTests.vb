' Jobs that write data, run from FrmMain's menus as a user would, checked in the company file.
Public Class DataJobsTests
    Inherits JobTest

    ' MenuA01 → the account list (FrmAAA01/FrmAAE01) → its "new account" item → the account card (FrmANA01/FrmANE01):
    ' code, name and currency typed, saved as a main account → one ACC_A row.
    <Theory>
    <InlineData(0, "7")>
    <InlineData(1, "8")>
    Public Sub AccountCardIsSaved(language As Integer, code As String)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Messages.Clear()
        Dim name = "Cash box " & code
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "NewAC").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     ' a main account: no parent (the list hands on the selected account as parent)
                                                     Ctl(f, "CodeR").Text = ""
                                                     Ctl(f, "SCode").Text = code
                                                     Ctl(f, "SName").Text = name
                                                     Ctl(f, "Money").SelectedIndex = 0
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        Dim saved = WaitFor(Function() Rows(CompanyPath, "SELECT * FROM [ACC_A] WHERE [Code] = @p0", code).Rows.Count > 0)
        CloseScreens()
        Assert.True(saved, "no ACC_A row; screens: " & String.Join(",", Seen.Select(Function(f) f.Name)) & "; messages: " & String.Join(" / ", Messages) & "; errors: " & String.Join(" / ", Errors.Select(Function(e) e.Message)))
        Dim r = Rows(CompanyPath, "SELECT * FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal(name, CStr(r("Name")))
        Assert.NotEqual("", r("Money").ToString())
        Assert.Empty(Errors)
    End Sub
End Class
