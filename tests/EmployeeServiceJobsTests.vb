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

    ' A card made through a list's New (P05) and saved, the list then closed.
    Private Sub NewCard(menu As ToolStripMenuItem, list As String, card As String, fill As Action(Of Form))
        DialogActions(list) = Sub(f)
                                  Ctl(f, "P05").PerformClick()
                                  f.Close()
                              End Sub
        DialogActions(card) = Sub(f)
                                  fill(f)
                                  Ctl(f, "CmdSave").PerformClick()
                                  Ctl(f, "CmdExit").PerformClick()
                                  If f.Visible Then f.Close()
                              End Sub
        Click(menu)
        CloseScreens()
    End Sub

    ' MenuZ40 (the phone book: FrmZAA40/FrmZAE40 → FrmZNA40/FrmZNE40) → one Phones row with its names and phone;
    ' MenuZ60 and MenuZ70 (FrmZA?60/FrmZN?60, FrmZA?70/FrmZN?70) → an Employee row each (Mos 1 and 2) with the
    ' name and salary typed.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ServiceCardsAreSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim phone = "H9P" & language, worker = "H9W" & language, driver = "H9D" & language
        Rows(CompanyPath, "DELETE FROM [Phones] WHERE [Code] = @p0", phone)
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] IN (@p0, @p1)", worker, driver)
        Messages.Clear()
        NewCard(Main.MenuZ40, "FrmZA" & Lang() & "40", "FrmZN" & Lang() & "40",
                Sub(f)
                    Ctl(f, "SCode").Text = phone
                    Ctl(f, "FirstName").Text = "H9 First " & language
                    Ctl(f, "LastName").Text = "H9 Last"
                    Ctl(f, "Phone1").Text = "555 0199"
                End Sub)
        NewCard(Main.MenuZ60, "FrmZA" & Lang() & "60", "FrmZN" & Lang() & "60",
                Sub(f)
                    Ctl(f, "SCode").Text = worker
                    Ctl(f, "NameA").Text = "H9 Worker" : Ctl(f, "NameE").Text = "H9 Worker"
                    Ctl(f, "Salary").Text = "1200"
                End Sub)
        NewCard(Main.MenuZ70, "FrmZA" & Lang() & "70", "FrmZN" & Lang() & "70",
                Sub(f)
                    Ctl(f, "SCode").Text = driver
                    Ctl(f, "NameA").Text = "H9 Driver"
                    Ctl(f, "Salary").Text = "900"
                End Sub)
        Dim p = Rows(CompanyPath, "SELECT [FirstName], [LastName], [Phone1] FROM [Phones] WHERE [Code] = @p0", phone)
        Assert.True(p.Rows.Count = 1, p.Rows.Count & " Phones rows; " & Report())
        Assert.Equal("H9 First " & language & "|H9 Last|555 0199", String.Join("|", p.Rows(0).ItemArray))
        Dim emp = Function(code As String) String.Join("|", Rows(CompanyPath, "SELECT [NameA], [Salary], [Mos] FROM [Employee] WHERE [Code] = @p0", code).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & "|" & Val(r(1).ToString()) & "|" & Val(r(2).ToString())))
        Assert.True(emp(worker) = "H9 Worker|1200|1", "MenuZ60 card: '" & emp(worker) & "'; " & Report())
        Assert.True(emp(driver) = "H9 Driver|900|2", "MenuZ70 card: '" & emp(driver) & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuZ40 → a phone card opened from its list (P04), its phone edited, then left by First with the user's
    ' option to be asked before leaving an edited card: the answer saves the edit.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PhoneCardLeftByFirstIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim phone = "H9Q" & language
        Rows(CompanyPath, "DELETE FROM [Phones] WHERE [Code] = @p0", phone)
        NewCard(Main.MenuZ40, "FrmZA" & Lang() & "40", "FrmZN" & Lang() & "40",
                Sub(f)
                    Ctl(f, "SCode").Text = phone
                    Ctl(f, "FirstName").Text = "H9 Moved " & language
                    Ctl(f, "LastName").Text = "H9 Last"
                    Ctl(f, "Phone1").Text = "555 0100"
                End Sub)
        Dim id = Rows(CompanyPath, "SELECT [UUID] FROM [Phones] WHERE [Code] = @p0", phone).Rows(0)(0).ToString()
        Dim ask = ACCOUNT.MdlConnection.Users_Check(0)
        ACCOUNT.MdlConnection.Users_Check(0) = True
        DialogActions("FrmZA" & Lang() & "40") =
            Sub(f)
                Try
                    DialogActions("FrmZN" & Lang() & "40") = Sub(x)
                                                                 Ctl(x, "Phone1").Text = "555 0111"
                                                                 Ctl(x, "MoveFirst").PerformClick()
                                                                 Ctl(x, "CmdExit").PerformClick()
                                                                 If x.Visible Then x.Close()
                                                             End Sub
                    Dim g As DataGridView = Ctl(f, "DG")
                    g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value & "") = id).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                    Ctl(f, "P04").PerformClick()
                Finally
                    f.Close()
                End Try
            End Sub
        Try
            Click(Main.MenuZ40)
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_Check(0) = ask
        End Try
        Dim saved = Rows(CompanyPath, "SELECT [Phone1] FROM [Phones] WHERE [Code] = @p0", phone)
        Assert.True(saved.Rows(0)(0).ToString() = "555 0111", "the edit left by First is lost: '" & saved.Rows(0)(0).ToString() & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    Private Shared Sub TypeIn(card As Form, grid As String, editor As String, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, grid)
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As Control = Ctl(card, editor)
        t.Text = value
        Key(t, Keys.Enter)
        Pump(100)
    End Sub

    ' MenuE1 (FrmEA?1 → FrmEN?1) an employee on a monthly salary of 1000; MenuE4 his wage sheet of 1000 (wages to
    ' payable); MenuE6 (FrmEA?6 → FrmEN?6) an advance of 200 from the cash account; MenuE5 the sheet paid 1000 from
    ' cash → MenuE2 (FrmEA?2 → FrmEN?2) lists his wage, advance and payment, the balance running 1000, 800 and
    ' 200 (the advance he owes).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub EmployeeStatementShowsWageAdvanceAndPayment(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 5), wages = grp & "1", payable = grp & "2", cash = grp & "3", advances = grp & "4", emp = "H9E" & language
        NewAccount(grp, "H9 Staff " & grp)
        NewAccount(wages, "H9 Wages " & grp, grp)
        NewAccount(payable, "H9 Payable " & grp, grp)
        NewAccount(cash, "H9 Cash " & grp, grp)
        NewAccount(advances, "H9 Advances " & grp, grp)
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = emp : Ctl(f, "SName").Text = "H9 Worker " & language
                                                    Ctl(f, "SMoney").SelectedIndex = 0 : Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "E_Salary").Text = "1000"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE1)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT * FROM [ACC_B] WHERE [Code] = @p0", emp).Rows.Count = 1, "no employee; " & Report())
        DialogActions("FrmEA" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    DialogActions("Options" & Lang()) = Sub(o)
                                                                                          Ctl(o, "Check4").Checked = False
                                                                                          Ctl(o, "BtnOK").PerformClick()
                                                                                      End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "Code1").Text = wages : Ctl(f, "Code2").Text = payable
                                                    Ctl(f, "CmdAdd").PerformClick()
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim r = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = emp)
                                                    For Each o In g.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Index <> r.Index AndAlso Not x.IsNewRow).Reverse().ToList()
                                                        g.Rows.Remove(o)
                                                    Next
                                                    TypeIn(f, "DG", "Text1", 4, 0, "1")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE4)
        CloseScreens()
        DialogActions("FrmEA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "CCode").Text = emp
                                                    Ctl(f, "Code2").Text = advances : Ctl(f, "Code3").Text = cash
                                                    Ctl(f, "SPaid").Text = "200"
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE6)
        CloseScreens()
        Dim sheet = Rows(CompanyPath, "SELECT [UUID] FROM [Emp_B] WHERE [Code1] = @p0", wages)
        Assert.True(sheet.Rows.Count = 1, "no wage sheet; " & Report())
        DialogActions("FrmEA" & Lang() & "5") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows.Cast(Of DataGridViewRow).ToList()
                                                        If CStr(r.Cells(0).Value) = sheet.Rows(0)(0).ToString() Then g.CurrentCell = r.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible) : Ctl(f, "P04").PerformClick() : Exit For
                                                    Next
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "5") = Sub(f)
                                                    Ctl(f, "Code3").Text = cash
                                                    TypeIn(f, "DG", "Text1", 7, 0, "1000")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE5)
        CloseScreens()
        Dim shown As New List(Of String)
        DialogActions("FrmEA" & Lang() & "2") = Sub(f)
                                                    Ctl(f, "SCode").Text = emp
                                                    Ctl(f, "Check06").Checked = True : Ctl(f, "Check07").Checked = True
                                                    Ctl(f, "CmdOk").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "2") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows
                                                        shown.Add(String.Join(";", {5, 6, 7, 17}.Select(Function(c) Val(CStr(r.Cells(c).Value)))))
                                                    Next
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE2)
        CloseScreens()
        ' debit; credit; balance; the document's code (10 wage sheet, 12 advance, 11 payment)
        Assert.True(String.Join(" | ", shown) = "0;1000;1000;10 | 200;0;800;12 | 1000;0;200;11", String.Join(" | ", shown) & " ## " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuE1 an employee whose own advances account (RMoney) is one account; MenuE6 (FrmEA?6 → New → FrmEN?6) an
    ' advance to him posted to another, saved; the list → Edit (P04) on it → the card shows the account saved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub AdvanceKeepsItsAccountWhenOpened(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "98" & (language + 7), own = grp & "1", other = grp & "2", cash = grp & "3", emp = "H42A" & language
        NewAccount(grp, "H42 Staff " & grp)
        NewAccount(own, "H42 Own advances " & grp, grp)
        NewAccount(other, "H42 Other advances " & grp, grp)
        NewAccount(cash, "H42 Cash " & grp, grp)
        NewCard(Main.MenuE1, "FrmEA" & Lang() & "1", "FrmEN" & Lang() & "1", Sub(f)
                                                                              Ctl(f, "SCode").Text = emp : Ctl(f, "SName").Text = "H42 Worker " & language
                                                                              Ctl(f, "SMoney").SelectedIndex = 0 : Ctl(f, "Option1").Checked = True
                                                                              Ctl(f, "RMoney").Text = own
                                                                          End Sub)
        DialogActions("FrmEA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "CCode").Text = emp
                                                    Ctl(f, "Code2").Text = other : Ctl(f, "Code3").Text = cash
                                                    Ctl(f, "SPaid").Text = "50"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE6)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [UUID] FROM [Emp_B] WHERE [Code2] = @p0", other)
        Assert.True(saved.Rows.Count = 1, "no advance saved; " & Report())
        Dim shown As String = Nothing
        DialogActions("FrmEA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    DialogActions("FrmEN" & Lang() & "6") = Sub(c)
                                                                                                shown = Ctl(c, "Code2").Text
                                                                                                c.Close()
                                                                                            End Sub
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows.Cast(Of DataGridViewRow).ToList()
                                                        If CStr(r.Cells(0).Value) = saved.Rows(0)(0).ToString() Then g.CurrentCell = r.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible) : Ctl(f, "P04").PerformClick() : Exit For
                                                    Next
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE6)
        CloseScreens()
        Assert.Equal(other, shown)
        Assert.Empty(Errors)
    End Sub

    ' MenuE7 (FrmEA?7 → New → FrmEN?7) a shift of 08:00 to 16:00 with overtime at 1.5 → listed with its 480 minutes;
    ' MenuE1 an employee on that shift every day; MenuE3 (FrmEA?3 → FrmEN?3) a day of 540 minutes for him → the
    ' attendance row names the shift and counts the hour over it as 30 more minutes of overtime (60 at 1.5, less 60).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ShiftGivesAttendanceItsOvertime(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim shift = "H9 Day " & language, emp = "H9S" & language
        Rows(CompanyPath, "DELETE FROM [Emp_S] WHERE [Shift] = @p0", shift)
        Rows(CompanyPath, "DELETE FROM [Emp_A] WHERE [CCode] = @p0", emp)
        Messages.Clear()
        Dim listed = ""
        DialogActions("FrmEA" & Lang() & "7") = Sub(f)
                                                    Ctl(f, "P04").PerformClick()
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows
                                                        If CStr(r.Cells(1).Value) = shift Then listed = CStr(r.Cells(4).Value) & ";" & CStr(r.Cells(6).Value)
                                                    Next
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "7") = Sub(f)
                                                    Ctl(f, "Shift").Text = shift
                                                    Ctl(f, "Hour1").Value = Today.AddHours(8)
                                                    Ctl(f, "Hour2").Value = Today.AddHours(16)
                                                    Ctl(f, "Rate1").Text = "1.5"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE7)
        CloseScreens()
        Assert.True(listed = "480;1.5", "MenuE7 lists '" & listed & "'; " & Report())
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = emp : Ctl(f, "SName").Text = "H9 Shift worker " & language
                                                    Ctl(f, "SMoney").SelectedIndex = 0 : Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "E_Salary").Text = "10"
                                                    For d = 1 To 7
                                                        Ctl(f, "E_Text0" & d).Text = shift
                                                    Next
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE1)
        CloseScreens()
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "CmdNew").PerformClick()
                                                    Ctl(f, "SDate").Value = #3/2/2026#
                                                    Ctl(f, "CCode").Text = emp
                                                    Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "Times").Text = "540"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE3)
        CloseScreens()
        Dim day = Rows(CompanyPath, "SELECT [Shift], [Times], [Times1], [Times2] FROM [Emp_A] WHERE [CCode] = @p0", emp)
        Assert.True(day.Rows.Count = 1, day.Rows.Count & " attendance rows; " & Report())
        Assert.Equal(shift & "|540|30|0", String.Join("|", day.Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is String, CStr(v), CStr(Val(v.ToString()))))))
        Assert.Empty(Errors)
    End Sub

    ' MenuE1 an employee on a monthly salary; MenuE4 his wage sheet, not paid; MenuE5 (FrmEA?5) the sheet selected and
    ' its payment cancelled (P03) → there is no payment to cancel: no error, the sheet stays as it was.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CancellingAnUnpaidWageSheetLeavesIt(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "97" & (language + 5), wages = grp & "1", payable = grp & "2", emp = "H41U" & language
        NewAccount(grp, "H41 Staff " & grp)
        NewAccount(wages, "H41 Wages " & grp, grp)
        NewAccount(payable, "H41 Payable " & grp, grp)
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = emp : Ctl(f, "SName").Text = "H41 Worker " & language
                                                    Ctl(f, "SMoney").SelectedIndex = 0 : Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "E_Salary").Text = "1000"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE1)
        CloseScreens()
        DialogActions("FrmEA" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    DialogActions("Options" & Lang()) = Sub(o)
                                                                                          Ctl(o, "Check4").Checked = False
                                                                                          Ctl(o, "BtnOK").PerformClick()
                                                                                      End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "Code1").Text = wages : Ctl(f, "Code2").Text = payable
                                                    Ctl(f, "CmdAdd").PerformClick()
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim r = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = emp)
                                                    For Each o In g.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Index <> r.Index AndAlso Not x.IsNewRow).Reverse().ToList()
                                                        g.Rows.Remove(o)
                                                    Next
                                                    TypeIn(f, "DG", "Text1", 4, 0, "1")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE4)
        CloseScreens()
        Dim sheet = Rows(CompanyPath, "SELECT [UUID] FROM [Emp_B] WHERE [Code1] = @p0", wages)
        Assert.True(sheet.Rows.Count = 1, "no wage sheet; " & Report())
        Dim cancelled = False
        DialogActions("FrmEA" & Lang() & "5") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows.Cast(Of DataGridViewRow).ToList()
                                                        If CStr(r.Cells(0).Value) = sheet.Rows(0)(0).ToString() Then
                                                            g.ClearSelection() : g.CurrentCell = r.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible) : r.Selected = True
                                                            Ctl(f, "P03").PerformClick() : cancelled = True : Exit For
                                                        End If
                                                    Next
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE5)
        CloseScreens()
        Assert.True(cancelled, "the sheet was not listed; " & Report())
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Emp_B] WHERE [UUID] = @p0", sheet.Rows(0)(0).ToString()).Rows.Count = 1, "the sheet is gone; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' The working days of a monthly wage sheet (FrmENA4/FrmENE4, an employee paid by the month's working days): for
    ' January 2026 with no shift on Saturdays and Fridays, on a machine whose dates are month first (en-US), the month
    ' holds 10 weekend days (5 Fridays, 5 Saturdays).
    <Fact>
    Public Sub MonthsWeekendDaysAreCountedOnMonthFirstMachine()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal(10, ACCOUNT.Module01.Sum_WeekEnd_In_Month("", "H3", "H3", "H3", "H3", "H3", "", #1/1/2026#, #1/1/2026#))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
