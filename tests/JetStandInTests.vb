' Jobs that rest on what the Access (Jet) engine does and its stand-in must do too: a join's clashing columns named
' Table.Column (MenuA12), Yes/No columns of tables made at run time defaulting to False (MenuA45), Val in SQL
' (MenuE4 from attendance), and the backup and export templates (MenuF6, MenuF7, MenuF8).
Public Class JetStandInTests
    Inherits JobTest

    Private Const Centre As String = "921", Acct As String = "9201", Worker As String = "922"

    Private Shared Function Currency() As String
        Return Rows(CompanyPath, "SELECT [Money] FROM [ACC_Y] ORDER BY [Number] LIMIT 1").Rows(0)(0).ToString()
    End Function

    ' The account (through its card), a cost centre and two posted entries on them: 100 debit on the 10th of March,
    ' 30 credit on the 20th. (The entries are written as a posted voucher leaves them: an ACC_D header, an ACC_E line.)
    Private Shared Sub Movements()
        NewAccount(Acct, "H2 Account")
        Dim money = Currency()
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", Centre)
        Rows(CompanyPath, "INSERT INTO [ACC_B] ([Code], [Name], [CodeR], [NoName], [Money], [FRased], [Allow], [SP], [Addr6], [Mos], [UserName], [LastDate], [UUID]) VALUES (@p0, 'H2 Centre', '', 0, @p1, 0, 0, 0, '', 0, '', '2026-03-01 00:00:00', 'H2-C')", Centre, money)
        Rows(CompanyPath, "DELETE FROM [ACC_E] WHERE [E_UUID] LIKE 'H2-D%'")
        Rows(CompanyPath, "DELETE FROM [ACC_D] WHERE [UUID] LIKE 'H2-D%'")
        For Each m In {New With {.Id = "H2-D1", .Day = "2026-03-10 00:00:00", .Maden = 100, .Daen = 0}, New With {.Id = "H2-D2", .Day = "2026-03-20 00:00:00", .Maden = 0, .Daen = 30}}
            Rows(CompanyPath, "INSERT INTO [ACC_D] ([Date], [NumB], [NumRec], [NumInv], [Code], [NoInv], [NoInvE], [Maden], [Daen], [Money], [RMoney], [SolM], [CodeD], [NameD], [Note], [SP], [Audit], [Send], [UserName], [LastDate], [UUID]) " &
                 "VALUES (@p0, 1, '', 1, 1, 'H2V', 'H2V', @p1, @p2, @p3, '', 1, '', '', '', 0, 0, 1, '', @p0, @p4)", m.Day, m.Maden, m.Daen, money, m.Id)
            Rows(CompanyPath, "INSERT INTO [ACC_E] ([E_UUID], [Num], [Money], [RMoney], [SolM], [Code], [Name], [Maden], [Daen], [Note], [CCode], [Date]) " &
                 "VALUES (@p0, 1, @p1, '', 1, @p2, 'H2 Account', @p3, @p4, '', @p5, @p6)", m.Id, money, Acct, m.Maden, m.Daen, Centre, m.Day)
        Next
    End Sub

    ' The staging table the report screen shows (Temp\Temp.mdb), read while that screen is open.
    Private Shared Function Staged(sql As String) As DataTable
        Return Rows(DataFile("Temp/Temp.mdb"), sql.Replace("TTi", "[" & ACCOUNT.MdlConnection.TTi & "]"))
    End Function

    ' MenuA12 (FrmAAA12/FrmAAE12): the cost centre's statement for March → FrmANA12 lists both entries with the
    ' balance running 100, then 70, each linked to its voucher (code 1).
    <Fact>
    Public Sub CostCentreStatementRunsTheBalance()
        SignedIn()
        Movements()
        Dim lines As DataTable = Nothing
        DialogActions("FrmAA" & Lang() & "12") = Sub(f)
                                                     Ctl(f, "SCode").Text = Centre
                                                     Ctl(f, "FDate").Value = #3/1/2026# : Ctl(f, "TDate").Value = #3/31/2026#
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "12") = Sub(f)
                                                     lines = Staged("SELECT [Code], [NumInv], [Maden], [Daen], [Rased] FROM TTi ORDER BY [Number]")
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA12)
        CloseScreens()
        Assert.True(lines IsNot Nothing, "no statement; " & Report())
        Assert.Equal(2, lines.Rows.Count)
        Assert.Equal({100.0, 70.0}, lines.Rows.Cast(Of DataRow).Select(Function(r) Val(r("Rased").ToString())).ToArray())
        Assert.Equal({"1", "1"}, lines.Rows.Cast(Of DataRow).Select(Function(r) r("Code").ToString()).ToArray())
        Assert.Equal("H2-D2", lines.Rows(1)("NumInv").ToString())
    End Sub

    ' MenuA45 (FrmAAA45/FrmAAE45): accounts and their last movement → FrmANA45 lists the account with the entry of
    ' the 20th (30 credit).
    <Fact>
    Public Sub AccountsListTheirLastMovement()
        SignedIn()
        Movements()
        Dim lines As DataTable = Nothing
        DialogActions("FrmAA" & Lang() & "45") = Sub(f)
                                                     Ctl(f, "Code1").Text = Acct : Ctl(f, "Code2").Text = Acct
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "45") = Sub(f)
                                                     lines = Staged("SELECT [CodeA], [Date], [Maden], [Daen], [NumInv] FROM TTi")
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA45)
        CloseScreens()
        Assert.True(lines IsNot Nothing, "no list; " & Report())
        Assert.Equal(1, lines.Rows.Count)
        Assert.Equal(Acct, lines.Rows(0)("CodeA").ToString())
        Assert.Equal("H2-D2", lines.Rows(0)("NumInv").ToString())
        Assert.Equal(30.0, Val(lines.Rows(0)("Daen").ToString()))
    End Sub

    ' MenuE1 → the employee list → New → the employee card: an employee paid 10 an hour, 8 hours a day.
    ' MenuE3 → the attendance list → New → the attendance card: 480 minutes on the 2nd of March, and the 3rd a day
    ' off counted as worked (the third kind, which the sheet adds as the employee's daily hours, Val(Phone2) * 60).
    ' MenuE4 → the wage sheets → New → the sheet card → Add, from attendance (OptionsA Check4) for March → one row for
    ' the employee: 16 hours at 10, 160.
    <Fact>
    Public Sub WageSheetIsBuiltFromAttendance()
        SignedIn()
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", Worker)
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] = @p0", Worker)
        Rows(CompanyPath, "DELETE FROM [Emp_A] WHERE [CCode] = @p0", Worker)
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = Worker : Ctl(f, "SName").Text = "H2 Worker"
                                                    Ctl(f, "SMoney").SelectedIndex = 0 : Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "E_Salary").Text = "10" : Ctl(f, "Phone2").Text = "8"
                                                    Ctl(f, "Salesman").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE1)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Employee] WHERE [Code] = @p0", Worker).Rows.Count = 1, "no employee; " & Report())
        ' ticked as a salesman, he stands among the representatives under his name, stamped with the day
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [ACC_Z] WHERE [Ras] = 'H2 Worker' AND [LastDate] IS NOT NULL").Rows.Count)
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "3") = Sub(f)
                                                    For Each d In {New With {.Day = #3/2/2026#, .Kind = "Option1", .Minutes = "480"}, New With {.Day = #3/3/2026#, .Kind = "Option3", .Minutes = "0"}}
                                                        Ctl(f, "CmdNew").PerformClick()
                                                        Ctl(f, "SDate").Value = d.Day
                                                        Ctl(f, "CCode").Text = Worker
                                                        Ctl(f, d.Kind).Checked = True
                                                        Ctl(f, "Times").Text = d.Minutes
                                                        Ctl(f, "CmdSave").PerformClick()
                                                    Next
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE3)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Emp_A] WHERE [CCode] = @p0", Worker).Rows.Count = 2, "attendance not saved; " & Report())
        Dim sheet As Object() = Nothing
        DialogActions("FrmEA" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("Options" & Lang()) = Sub(f)
                                                Ctl(f, "FDate").Value = #3/1/2026# : Ctl(f, "TDate").Value = #3/31/2026#
                                                Ctl(f, "Check4").Checked = True
                                                Ctl(f, "BtnOK").PerformClick()
                                            End Sub
        DialogActions("FrmEN" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "CmdAdd").PerformClick()
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(0).Value) = Worker)
                                                    If r IsNot Nothing Then sheet = {r.Cells(3).Value, r.Cells(4).Value, r.Cells(6).Value}
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE4)
        CloseScreens()
        Assert.True(sheet IsNot Nothing, "no sheet row; " & Report())
        Assert.Equal({10.0, 16.0, 160.0}, sheet.Select(Function(v) Val(CStr(v))).ToArray())
    End Sub

    ' The program's save dialog (FrmMain.SaveFileDialog1) answered as a user does: the file name typed, then Save.
    Private Shared Sub SaveAs(file As String)
        AnyForm = Sub(f)
                      AnyForm = Nothing
                      Const fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                      Dim d = Main.SaveFileDialog1
                      CType(GetType(FileDialog).GetField("fileNameComboBox", fl).GetValue(d), ComboBox).Text = file
                      FolderListed(d) : CType(GetType(FileDialog).GetField("openSaveButton", fl).GetValue(d), Button).PerformClick()
                  End Sub
    End Sub

    ' MenuF6: a copy to an Access file (from the Backup.dat template) → the file holds the company's accounts.
    <Fact>
    Public Sub CopyToAccessFileHoldsTheRows()
        SignedIn()
        Movements()
        Dim file = Path.Combine(Path.GetTempPath(), "H2copy.MDB")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        SaveAs(file)
        Click(Main.MenuF6)
        Assert.True(IO.File.Exists(file), "no copy; " & Report())
        Assert.Equal(1, Rows(file, "SELECT * FROM [ACC_A] WHERE [Code] = @p0", Acct).Rows.Count)
        Assert.Equal(2, Rows(file, "SELECT * FROM [ACC_E] WHERE [E_UUID] LIKE 'H2-D%'").Rows.Count)
    End Sub

    ' MenuF8: a copy to a SQLite file (from the Backup.db template), after a sale saved through the card of the new
    ' file's sales type (MenuI11) and a vehicle through its card (MenuZ60) → the copy holds every row of the accounts,
    ' entries, employees, items and invoices, and the only box shown is the one that says the copy is done.
    <Fact>
    Public Sub CopyToSqliteFileHoldsTheRows()
        SignedIn()
        Movements()
        NewGroup("924", "H24 Group")
        NewItem("9241", "H24 Item", "H24 Group", 8)
        DialogActions("FrmSA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(Lang() = "A", "FrmSNA11", "FrmVELLANO11")) = Sub(f)
                                                                          Ctl(f, "SCode").Text = "11"
                                                                          TypeCell(f, 2, 0, "9241", "DG1") : TypeCell(f, 8, 0, "4", "DG1") : TypeCell(f, 11, 0, "8", "DG1")
                                                                          Ctl(f, "Send").Checked = True
                                                                          Ctl(f, "CmdSave").PerformClick()
                                                                          Ctl(f, "CmdExit").PerformClick()
                                                                          If f.Visible Then f.Close()
                                                                      End Sub
        Click(Main.MenuI11.DropDownItems.OfType(Of ToolStripMenuItem).First())
        CloseScreens()
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] = 'H24V'")
        DialogActions("FrmZA" & Lang() & "60") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmZN" & Lang() & "60") = Sub(f)
                                                     Ctl(f, "SCode").Text = "H24V"
                                                     Ctl(f, "NameA").Text = "H24 Vehicle" : Ctl(f, "NameE").Text = "H24 Vehicle"
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuZ60)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Stock_G] WHERE [Code] = '9241'").Rows.Count = 1, "no sale; " & Report())
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Employee] WHERE [Code] = 'H24V'").Rows.Count = 1, "no vehicle; " & Report())
        ' a name of this run's own (other runs on the machine copy to the temp folder too)
        Dim file = Path.Combine(Path.GetTempPath(), "H2copy" & CompanyFile & ".db")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Messages.Clear()
        SaveAs(file)
        Click(Main.MenuF8)
        Assert.True(IO.File.Exists(file), "no copy; " & Report())
        Dim counts = Function(db As String) String.Join(" ", {"ACC_A", "ACC_D", "ACC_E", "Employee", "Stock_A", "Stock_F", "Stock_G"}.Select(Function(t) t & ":" & Rows(db, "SELECT Count(*) FROM [" & t & "]").Rows(0)(0).ToString()))
        Assert.Equal({ACCOUNT.MdlConnection.LMessage(12)}, Messages)
        Assert.Equal(counts(CompanyPath), counts(file))
    End Sub

    ' MenuF8 with a current employee, one with no leaving date (as a company file whose column has no default keeps a
    ' vehicle card's, MenuZ60) → the copy holds every employee, the leaving date left empty, and the only box shown
    ' says the copy is done.
    <Fact>
    Public Sub CopyToSqliteFileTakesAnEmployeeWithNoLeavingDate()
        SignedIn()
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] = 'H3E'")
        Rows(CompanyPath, "INSERT INTO [Employee] ([Mos], [Code], [NameA], [JoiningDate], [LeavingDate], [LastDate], [UUID]) VALUES (0, 'H3E', 'H3 Employee', '2026-03-01 00:00:00', NULL, '2026-03-01 00:00:00', 'H3-E')")
        Dim file = Path.Combine(Path.GetTempPath(), "H3copy" & CompanyFile & ".db")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Messages.Clear()
        SaveAs(file)
        Click(Main.MenuF8)
        Dim employees = Rows(CompanyPath, "SELECT Count(*) FROM [Employee]").Rows(0)(0).ToString()
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] = 'H3E'")
        Assert.True(IO.File.Exists(file), "no copy; " & Report())
        Assert.Equal({ACCOUNT.MdlConnection.LMessage(12)}, Messages)
        Assert.Equal(employees, Rows(file, "SELECT Count(*) FROM [Employee]").Rows(0)(0).ToString())
        Assert.Equal("", Rows(file, "SELECT [LeavingDate] FROM [Employee] WHERE [Code] = 'H3E'").Rows(0)(0).ToString())
    End Sub

    ' MenuF8 with the Backup.db template gone from the program folder → the copy's error is the only box shown and
    ' the wait cursor is back.
    <Fact>
    Public Sub CopyToSqliteFileWithNoTemplateShowsTheError()
        SignedIn()
        Dim template = Path.Combine(Application.StartupPath, "Backup.db"), file = Path.Combine(Path.GetTempPath(), "H98copy" & CompanyFile & ".db")
        IO.File.Move(template, template & ".h98")
        Try
            Messages.Clear()
            SaveAs(file)
            Click(Main.MenuF8)
        Finally
            IO.File.Move(template & ".h98", template)
        End Try
        Assert.True(Messages.Count = 1 AndAlso Messages(0) <> ACCOUNT.MdlConnection.LMessage(12), Report())
        Assert.Equal(Cursors.Default, Main.Cursor)
    End Sub

    ' MenuF7 → FrmImpA2/FrmImpE2, export tab, Save (CmdExport12): the accounts exported to an Access file.
    <Fact>
    Public Sub ExportToFileWritesTheAccounts()
        SignedIn()
        Movements()
        Dim file = Path.Combine(Path.GetTempPath(), "H2export.MDB")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim tabs As Boolean
        DialogActions("FrmImp" & Lang() & "2") = Sub(f)
                                                     ' the export tab (the one that holds the Save button)
                                                     Dim b As Control = Ctl(f, "CmdExport12"), p As Control = b.Parent
                                                     While Not TypeOf p Is TabPage : p = p.Parent : End While
                                                     CType(Ctl(f, "TabControl1"), TabControl).SelectedTab = CType(p, TabPage)
                                                     Ctl(f, "CheckBox41").Checked = True
                                                     SaveAs(file)
                                                     Ctl(f, "CmdExport12").PerformClick()
                                                     tabs = Ctl(f, "TabControl1").Enabled
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuF7)
        Assert.True(IO.File.Exists(file), "no export; " & Report())
        Assert.True(tabs)
        Assert.Equal(1, Rows(file, "SELECT * FROM [ACC_A] WHERE [Code] = @p0", Acct).Rows.Count)
    End Sub
End Class
