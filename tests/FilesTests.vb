' The Files menu jobs: a new company file, opening it with the login, closing it, maintaining (compacting) it.
Public Class FilesTests
    Inherits JobTest

    ' MenuF1 → FrmNewA/E: the company file is made from the Data.dat template, seeded (users, currency,
    ' warehouse, chart of accounts, document types) and registered in DataBase.Mdb's Files list.
    <Fact>
    Public Sub NewFileIsMadeFromTheTemplateAndRegistered()
        SignedIn()
        Dim file = "N" & CompanyFile
        NewCompany("New file test", file)
        Dim p = Path.Combine(Application.StartupPath, "Data", file & ".DAT")
        Assert.True(IO.File.Exists(p), "no " & p)
        Dim reg = Rows(DataFile("DataBase.Mdb"), "SELECT * FROM [Files] WHERE [DataName] = @p0", "New file test")
        Assert.Equal(1, reg.Rows.Count)
        Assert.EndsWith(file & ".DAT", CStr(reg.Rows(0)("FileName")), StringComparison.OrdinalIgnoreCase)
        Assert.Equal(1, CInt(reg.Rows(0)("SType")))
        Assert.Equal(1, Rows(p, "SELECT * FROM [Users]").Rows.Count)
        Assert.Equal("110001", CStr(Rows(p, "SELECT [Code] FROM [Stock_V]").Rows(0)(0)))
        Assert.Equal(1, Rows(p, "SELECT * FROM [ACC_Y]").Rows.Count)
        ' The marker rows: the program's version (-109) and the branch typed in (-110).
        Assert.Equal("Main branch", CStr(Rows(p, "SELECT [Note] FROM [ACC_T] WHERE [T_UUID] = '-110'").Rows(0)(0)))
        Assert.Equal(1, Rows(p, "SELECT * FROM [ACC_T] WHERE [T_UUID] = '-109'").Rows.Count)
        ' MenuF1 closed the open file first, and the dialog opens none.
        Assert.Equal("", ACCOUNT.MdlConnection.DataName)
        Assert.Empty(Errors)
    End Sub

    ' MenuF1 → FrmNewA/E with a folder picked that is gone by the time of OK: the template can't be copied there,
    ' so its error is shown and the creation stops (no endless Retry on a file that can never open); none registered.
    <Fact>
    Public Sub NewFileInAFolderThatIsGoneStopsWithTheError()
        SignedIn()
        Dim name = "Gone folder test", gone = Path.Combine(Application.StartupPath, "Gone" & CompanyFile) & "\"
        Messages.Clear()
        DialogActions("FrmNew" & Lang()) = Sub(f)
                                               Ctl(f, "SName").Text = name : Ctl(f, "SFile").Text = "G" & CompanyFile
                                               Ctl(f, "Money").SelectedIndex = 0 : Ctl(f, "LMoney").SelectedIndex = 0
                                               Ctl(f, "PartCode").Text = "1" : Ctl(f, "PartName").Text = "Main branch"
                                               Ctl(f, "SYear").Text = "2026" : Ctl(f, "Stock").Text = "Main store"
                                               Ctl(f, "Folder").Text = gone
                                               Ctl(f, "OK_Button").PerformClick()
                                               If f.Visible Then f.Close()
                                           End Sub
        Click(Main.MenuF1)
        Assert.Contains(Messages, Function(m) m.Contains("CompactDatabase"))
        Assert.Empty(Rows(DataFile("DataBase.Mdb"), "SELECT * FROM [Files] WHERE [DataName] = @p0", name).Rows)
        Assert.Empty(Errors)
    End Sub

    ' MenuF2 → FrmOpenA/E → FrmPassA/E: a wrong password is refused (PassGo False, the login stays), the right
    ' one signs in and opens the ledger menus; MenuF3 closes the file and the menus go back.
    <Fact>
    Public Sub OpenSignsInAndCloseLeavesNoFile()
        SignedIn()
        Click(Main.MenuF3)
        Assert.Equal("", ACCOUNT.MdlConnection.DataName)
        Assert.False(Main.HMenu3.Available)
        Assert.True(OpenCompany(CompanyName, "", ""))
        Assert.True(WrongPasswordRefused, "a wrong password was not refused")
        Assert.Equal(CompanyPath, Path.GetFullPath(ACCOUNT.MdlConnection.DataName.Replace("\", "/")), ignoreCase:=True)
        Assert.True(ACCOUNT.MdlConnection.Users_CheckL(0), "the new file's user is no administrator")
        Assert.True(Main.HMenu3.Available, "signed in with every right, but the accounts menu is hidden")
        Click(Main.MenuF3)
        Assert.Equal("", ACCOUNT.MdlConnection.DataName)
        Assert.False(Main.HMenu3.Available)
        Assert.Empty(Errors)
    End Sub

    ' MenuF2 → FrmOpenA/E with the SQL Server list chosen, empty here: a double-click on the empty grid does nothing.
    <Fact>
    Public Sub DoubleClickOnAnEmptyFileListDoesNothing()
        SignedIn()
        Click(Main.MenuF3)
        DialogActions("FrmOpen" & Lang()) = Sub(f)
                                                Ctl(f, "Option1").Checked = True
                                                Try
                                                    GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "DG"), {EventArgs.Empty})
                                                Finally
                                                    Ctl(f, "Option2").Checked = True
                                                    f.Close()
                                                End Try
                                            End Sub
        Click(Main.MenuF2)
        Assert.Empty(Errors)
    End Sub

    ' The login hands the user's rights to the menus (UnMajeda): a user with only right 1 (account cards) sees the
    ' accounts menu with that item alone, and no stock menu; the file's administrator is not the one signed in.
    <Fact>
    Public Sub SignedInUserSeesTheMenusOfHisRights()
        SignedIn()
        Click(Main.MenuF3)
        Rows(CompanyPath, "DELETE FROM [Users] WHERE [UserName] = 'clerk'")
        Rows(CompanyPath, "INSERT INTO [Users] ([UserName], [PassWord], [U1]) VALUES ('clerk', 'pw', 1)")
        Assert.True(OpenCompany(CompanyName, "clerk", "pw"))
        Assert.Equal("clerk", ACCOUNT.MdlConnection.Users_UserName)
        Assert.False(ACCOUNT.MdlConnection.Users_CheckL(0))
        Assert.True(Main.HMenu3.Available)
        Assert.True(Main.MenuA01.Available)
        Assert.False(Main.MenuA20.Available)
        Assert.False(Main.HMenu4.Available)
        Assert.False(Main.HMenu2.Available)
        Click(Main.MenuF3)
        Rows(CompanyPath, "DELETE FROM [Users] WHERE [UserName] = 'clerk'")
        Assert.Empty(Errors)
    End Sub

    ' MenuF4: Report.mdb and Temp.mdb emptied, the company file, Report.mdb, Temp.mdb and POS.dat compacted in
    ' place through JRO.JetEngine, the company file reopened; no error box.
    <Fact>
    Public Sub MaintainCompactsTheFilesInPlace()
        SignedIn()
        Dim report = DataFile("Report\Report.mdb")
        Rows(report, "INSERT INTO [Inventory] DEFAULT VALUES")
        Messages.Clear()
        Click(Main.MenuF4)
        Assert.DoesNotContain(Messages, Function(m) m <> ACCOUNT.MdlConnection.LMessage(2))
        Assert.Empty(Rows(report, "SELECT * FROM [Inventory]").Rows)
        Assert.True(IO.File.Exists(CompanyPath))
        Assert.False(IO.File.Exists(DataFile("Compact_db1.mdb")))
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.POSCon.State)
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.AccessConnection.State)
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [Users]").Rows.Count)
        Assert.Empty(Errors)
    End Sub

    ' MenuF4 when the compaction of the company file fails (here the side file's name, Compact_db1.mdb, is taken by a
    ' folder): the error is shown, and the company file and POS.dat are open again afterwards, not left closed.
    <Fact>
    Public Sub MaintainReopensTheFileWhenCompactionFails()
        SignedIn()
        Dim side = DataFile("Compact_db1.mdb")
        IO.Directory.CreateDirectory(side)
        Try
            Messages.Clear()
            Click(Main.MenuF4)
        Finally
            IO.Directory.Delete(side)
        End Try
        Assert.Contains(Messages, Function(m) m <> ACCOUNT.MdlConnection.LMessage(2))
        Assert.True(IO.File.Exists(CompanyPath))
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.POSCon.State)
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.AccessConnection.State)
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [Users]").Rows.Count)
        Assert.Empty(Errors)
    End Sub
End Class
