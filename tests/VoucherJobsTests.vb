' Voucher jobs, run from FrmMain's menus as a user would and checked in the company file: the journal voucher
' (MenuQ1), the receipt (MenuQ3) and the balance adjustment (MenuQ7).
Public Class VoucherJobsTests
    Inherits JobTest

    ' MenuQ1 → the journal list (FrmQAA1/FrmQAE1) → New → the journal card (FrmQNA1/FrmQNE1): 100 debit against 60
    ' credit is refused (no ACC_D row); the credit made 100 saves it posted: its two ACC_E lines, both balances moved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub JournalVoucherPostsOnlyWhenBalanced(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, dr = grp & "1", cr = grp & "2"
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(dr, "H9 Debit " & dr, grp)
        NewAccount(cr, "H9 Credit " & cr, grp)
        Messages.Clear()
        Dim refused As Boolean, linesAfterRefusal As String = Nothing
        DialogActions("FrmQA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "1") = Sub(f)
                                                    TypeCell(f, 2, 0, dr)
                                                    TypeCell(f, 0, 0, "100")
                                                    TypeCell(f, 2, 1, cr)
                                                    TypeCell(f, 1, 1, "60")
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    refused = Messages.Count > 0
                                                    linesAfterRefusal = Rows(CompanyPath, "SELECT COUNT(*) FROM [ACC_E] WHERE [Code] IN (@p0, @p1)", dr, cr).Rows(0)(0).ToString()
                                                    TypeCell(f, 1, 1, "100")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuQ1)
        CloseScreens()
        Assert.True(refused, "an unbalanced voucher was not refused; " & Report())
        Assert.Equal("0", linesAfterRefusal)
        Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen], [E_UUID] FROM [ACC_E] WHERE [Code] IN (@p0, @p1) ORDER BY [Code]", dr, cr)
        Assert.True(lines.Rows.Count = 2, lines.Rows.Count & " ACC_E lines; " & Report())
        Assert.Equal(lines.Rows(0)("E_UUID").ToString(), lines.Rows(1)("E_UUID").ToString())
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [ACC_D] WHERE [UUID] = @p0", lines.Rows(0)("E_UUID").ToString()).Rows.Count)
        Assert.Equal(100.0, Val(lines.Rows(0)("Maden").ToString()))
        Assert.Equal(100.0, Val(lines.Rows(1)("Daen").ToString()))
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal(100.0, Val(bal(dr)("Maden").ToString()))
        Assert.Equal(100.0, Val(bal(cr)("Daen").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuQ1 → New → the journal card: a lowercase q typed on a note cell that holds a note starts a new note, as any
    ' other letter does (q is 113, the code of F2, which opens the old note to be edited).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub JournalGridTakesTypedQAsALetter(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim shown As String = Nothing
        DialogActions("FrmQA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "1") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    g(6, 0).Value = "old note"
                                                    g.CurrentCell = g(6, 0)
                                                    g.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyPressEventArgs("q"c)})
                                                    shown = Ctl(f, "ACombo1").Text
                                                    Key(Ctl(f, "ACombo1"), Keys.Escape)
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuQ1)
        CloseScreens()
        Assert.True(shown IsNot Nothing, "the journal card did not open; " & Report())
        Assert.DoesNotContain("old note", shown)
        Assert.Empty(Errors)
    End Sub

    ' MenuQ6 → its first type's list → New → the card (FrmQNA6/FrmQNE6) at voucher rate 2, rates applied by division
    ' (option 33 off): a debit line of 100 in another currency at rate 4 counts 50, so "=" typed as the credit of a
    ' second such line enters 100 (50 × 4 / 2).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PapersVoucherBalancesForeignLine(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim typed As String = Nothing, left As String = Nothing, opt = ACCOUNT.MdlConnection.Users_Check(33)
        DialogActions("FrmQA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "6") = Sub(f)
                                                    CType(Ctl(f, "TabControl1"), TabControl).SelectedIndex = 1
                                                    Ctl(f, "SolM").Text = "2"
                                                    Dim g As DataGridView = Ctl(f, "DG2")
                                                    For r = 0 To 1
                                                        g(2, r).Value = "H9" & r : g(7, r).Value = "H9 Money" : g(8, r).Value = 4
                                                    Next
                                                    g(0, 0).Value = 100
                                                    g.CurrentCell = g(1, 1)
                                                    Key(g, Keys.F2)
                                                    Ctl(f, "Text2").Text = "="
                                                    Key(Ctl(f, "Text2"), Keys.Enter)
                                                    typed = CStr(g(1, 1).Value) : left = Ctl(f, "Betwen").Text
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Try
            ACCOUNT.MdlConnection.Users_Check(33) = False
            Click(Main.MenuQ6.DropDownItems.OfType(Of ToolStripMenuItem).First())
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_Check(33) = opt
        End Try
        Assert.True(typed IsNot Nothing, "the card did not open; " & Report())
        Assert.Equal({100.0, 0.0}, {Val(typed), Val(left)})
    End Sub

    ' MenuQ6 → its first type's list → New → the card (FrmQNA6/FrmQNE6): a line in another currency at rate 4 whose
    ' account is changed to one in the card's own currency drops that currency and rate.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PapersVoucherLineChangedToAnOwnCurrencyAccountDropsTheOldRate(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "97" & language, acct = grp & "1"
        NewAccount(grp, "H3 Rates " & grp)
        NewAccount(acct, "H3 Own " & acct, grp)
        Dim left As String = Nothing
        DialogActions("FrmQA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "6") = Sub(f)
                                                    CType(Ctl(f, "TabControl1"), TabControl).SelectedIndex = 1
                                                    Dim g As DataGridView = Ctl(f, "DG2")
                                                    g(2, 0).Value = "H9" : g(7, 0).Value = "H9 Money" : g(8, 0).Value = 4 : g(0, 0).Value = 100
                                                    g.CurrentCell = g(2, 0)
                                                    Key(g, Keys.F2)
                                                    Ctl(f, "Text2").Text = acct
                                                    Key(Ctl(f, "Text2"), Keys.Enter)
                                                    left = CStr(g(2, 0).Value) & "|" & CStr(g(7, 0).Value) & "|" & CStr(g(8, 0).Value)
                                                    f.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                    f.Close()
                                                End Sub
        Click(Main.MenuQ6.DropDownItems.OfType(Of ToolStripMenuItem).First())
        CloseScreens()
        Assert.True(left IsNot Nothing, "the card did not open; " & Report())
        Assert.Equal(acct & "||", left)
    End Sub

    ' MenuQ6 → its first type's list → New → the card (FrmQNA6/FrmQNE6): 100 debit against 100 credit saved at rate 1
    ' → its two ACC_E lines; the rate then mistyped "1..5" and saved again → the failure is reported, not taken as saved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PapersVoucherWithAMistypedRateIsNotSavedSilently(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "96" & language, dr = grp & "1", cr = grp & "2"
        NewAccount(grp, "H3 Papers " & grp)
        NewAccount(dr, "H3 Debit " & dr, grp)
        NewAccount(cr, "H3 Credit " & cr, grp)
        Dim first As String = Nothing, lines As String = Nothing, second As String = Nothing
        DialogActions("FrmQA" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "6") = Sub(f)
                                                    Ctl(f, "Code1").Text = dr : Ctl(f, "Code2").Text = cr
                                                    Ctl(f, "SolM").Text = "1"
                                                    Dim g As DataGridView = Ctl(f, "DG2")
                                                    g(2, 0).Value = dr : g(3, 0).Value = "H3 Debit " & dr : g(0, 0).Value = "100"
                                                    g(2, 1).Value = cr : g(3, 1).Value = "H3 Credit " & cr : g(1, 1).Value = "100"
                                                    Messages.Clear()
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    first = String.Join(" / ", Messages)
                                                    lines = Rows(CompanyPath, "SELECT COUNT(*) FROM [ACC_E] WHERE [Code] IN (@p0, @p1)", dr, cr).Rows(0)(0).ToString()
                                                    Messages.Clear()
                                                    Ctl(f, "SolM").Text = "1..5"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    second = String.Join(" / ", Messages)
                                                    f.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                    f.Close()
                                                End Sub
        Click(Main.MenuQ6.DropDownItems.OfType(Of ToolStripMenuItem).First())
        CloseScreens()
        Assert.True(first IsNot Nothing, "the card did not open; " & Report())
        Assert.True(first = "" AndAlso lines = "2", "first save: " & first & "; " & lines & " lines; " & Report())
        Assert.True(second <> "", "the failed save was not reported; " & Report())
    End Sub

    ' MenuQ1 → New → the journal card: with a search text set, F11 goes to the first note holding it and F11 again to
    ' the next one, not to the same note once more.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub JournalF11FindsTheNextNote(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim second As Boolean, opened As Boolean
        DialogActions("FrmQA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "1") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    g(6, 1).Value = "rent" : g(6, 3).Value = "rent"
                                                    g.CurrentCell = g(6, 0)
                                                    f.GetType().GetField("SFind", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, "rent")
                                                    Key(f, Keys.F11) : Key(f, Keys.F11)
                                                    opened = True : second = g(6, 3).Selected
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuQ1)
        CloseScreens()
        Assert.True(opened, "the journal card did not open; " & Report())
        Assert.True(second, "F11 again did not go on to the next note")
        Assert.Empty(Errors)
    End Sub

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

    Private Function Balance(code As String) As DataRow
        Return Rows(CompanyPath, "SELECT [Maden], [Daen], [Rased] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
    End Function

    ' MenuZ509 → a receipt type (Amount 42) → MenuQ3 lists it → its list (FrmQAA3/FrmQAE3) → New → the receipt card
    ' (FrmQNA3/FrmQNE3): cash account, customer account, amount, posted → one ACC_D row, the customer credited and
    ' the cash debited by the amount.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ReceiptIsPosted(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, cash = grp & "3", cust = grp & "4"
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cash, "H9 Cash " & cash, grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        Dim sc1 = "H9R" & language, sc2 = "H9RE" & language, name = "H9 Receipt " & language
        DialogActions("FrmZN" & Lang() & "509") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 3
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc2 : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ509)
        Dim item = Main.MenuQ3.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, "MenuQ3 lists no '" & name & "'; " & Report())
        Messages.Clear()
        DialogActions("FrmQA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "3") = Sub(f)
                                                    ' the type names no currency: the user picks one
                                                    Ctl(f, "SMoney").SelectedIndex = 0
                                                    Ctl(f, "CodeD").Text = cash
                                                    Ctl(f, "SCode").Text = cust
                                                    Ctl(f, "Amount").Text = "250"
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Dim heads = Rows(CompanyPath, "SELECT [UUID] FROM [ACC_D] WHERE [NoInv] IN (@p0, @p1)", sc1, sc2)
        Assert.True(heads.Rows.Count = 1, heads.Rows.Count & " ACC_D rows; " & Report())
        Assert.True(250.0 = Val(Balance(cash)("Maden").ToString()), "cash not debited; " & Report())
        Assert.Equal(250.0, Val(Balance(cust)("Daen").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' The receipt card (FrmQNA3/FrmQNE3) of a receipt type: an amount typed with one decimal digit, 12.5, is spelled
    ' out as 12.50 is (fifty parts), not as 12.05 (five); the card is then left unsaved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ReceiptAmountWithOneDecimalDigitIsSpelledAsTens(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim sc1 = "H3W" & language, sc2 = "H3WE" & language, name = "H3 Receipt words " & language
        DialogActions("FrmZN" & Lang() & "509") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 3
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc2 : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ509)
        Dim item = Main.MenuQ3.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, "MenuQ3 lists no '" & name & "'; " & Report())
        Dim words As New List(Of String)
        DialogActions("FrmQA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "3") = Sub(f)
                                                    For Each a In {"12.5", "12.50", "12.05"}
                                                        Ctl(f, "Amount").Text = a
                                                        words.Add(CStr(Ctl(f, "Label9").Text))
                                                    Next
                                                    ' left unsaved: Save off, so Exit asks nothing
                                                    Ctl(f, "CmdSave").Enabled = False
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Assert.True(words.Count = 3, "the card was not shown; " & Report())
        Assert.Equal(words(1), words(0))
        Assert.NotEqual(words(2), words(0))
        Assert.Empty(Errors)
    End Sub

    ' A journal leaves 100 on a debit account; MenuQ7 (FrmQAA7/FrmQAE7) lists it with its balance: 40 typed as its
    ' adjustment against an offset account → 60 shown as its new balance; saved → a voucher of 40 from the account
    ' to the offset account; a second adjustment in the same session (the credit account by 30) makes its own.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub BalanceAdjustmentIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, dr = grp & "5", cr = grp & "6", off = grp & "7"
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(dr, "H9 Debit " & dr, grp)
        NewAccount(cr, "H9 Credit " & cr, grp)
        NewAccount(off, "H9 Offset " & off, grp)
        PostJournal(dr, cr, "100")
        Assert.True(Val(Balance(dr)("Rased").ToString()) = 100, "the journal left no balance; " & Report())
        Messages.Clear()
        Dim listed As Boolean, newBalance As String = Nothing, done As Boolean
        ' The list is read once its Load has filled it: Ref pumps events for each row it adds, so this waits on a
        ' timer, not within that Load.
        DialogActions("FrmQA" & Lang() & "7") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim t As New System.Windows.Forms.Timer With {.Interval = 200}, t0 = Environment.TickCount
                                                    AddHandler t.Tick, Sub()
                                                                           If (f.Cursor IsNot Cursors.Default OrElse Not g.Rows.Cast(Of DataGridViewRow).Any(Function(x) CStr(x.Cells(1).Value) = cr)) AndAlso Environment.TickCount - t0 < 30000 Then Exit Sub
                                                                           t.Stop() : t.Dispose()
                                                                           Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(1).Value) = dr)
                                                                           listed = r IsNot Nothing AndAlso Val(r.Cells(3).Value) = 100
                                                                           If r IsNot Nothing Then
                                                                               TypeCell(f, 7, r.Index, off)
                                                                               TypeCell(f, 6, r.Index, "40")
                                                                               newBalance = CStr(r.Cells(11).Value)
                                                                               Ctl(f, "CmdSave").PerformClick()
                                                                               ' a second adjustment in the same session: the credit account by 30
                                                                               r = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(1).Value) = cr)
                                                                               TypeCell(f, 7, r.Index, off)
                                                                               TypeCell(f, 6, r.Index, "30")
                                                                               Ctl(f, "CmdSave").PerformClick()
                                                                           End If
                                                                           f.Close() : done = True
                                                                       End Sub
                                                    t.Start()
                                                End Sub
        Click(Main.MenuQ7)
        WaitFor(Function() done, 60)
        CloseScreens()
        Assert.True(listed, "MenuQ7 does not list " & dr & " with its 100; " & Report())
        ' The new balance shown, and the voucher saved: the account credited and the offset account debited by 40
        ' (saved unposted unless the user's option 12 posts it, so the balances wait for its posting).
        Assert.Equal(60.0, Val(newBalance))
        Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen], [E_UUID] FROM [ACC_E] WHERE [Code] IN (@p0, @p1) AND [E_UUID] NOT IN (SELECT [E_UUID] FROM [ACC_E] WHERE [Code] = @p2)", dr, off, cr)
        Assert.True(lines.Rows.Count = 2, lines.Rows.Count & " adjustment lines; " & Report())
        Dim line = Function(code As String) lines.Rows.Cast(Of DataRow).First(Function(x) x("Code").ToString() = code)
        Assert.Equal(40.0, Val(line(dr)("Daen").ToString()))
        Assert.Equal(40.0, Val(line(off)("Maden").ToString()))
        Dim head = Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_D] WHERE [UUID] = @p0", line(dr)("E_UUID").ToString())
        Assert.Equal(40.0, Val(head.Rows(0)("Maden").ToString()))
        Assert.Equal(40.0, Val(head.Rows(0)("Daen").ToString()))
        ' two vouchers, numbered apart, each with its own two lines
        Dim vouchers = Rows(CompanyPath, "SELECT [E_UUID], COUNT(*) AS [N] FROM [ACC_E] WHERE [E_UUID] IN (SELECT [E_UUID] FROM [ACC_E] WHERE [Code] = @p0) GROUP BY [E_UUID]", off)
        Assert.Equal("2|2", String.Join("|", vouchers.Rows.Cast(Of DataRow).Select(Function(x) x("N").ToString())))
        Assert.Equal(2, Rows(CompanyPath, "SELECT DISTINCT [NumB] FROM [ACC_D] WHERE [UUID] IN (SELECT [E_UUID] FROM [ACC_E] WHERE [Code] = @p0)", off).Rows.Count)
        Assert.Empty(Errors)
    End Sub

    ' MenuQ7: "=" typed as the adjustment of an account with a credit balance of 100 settles it → 0 shown as its new
    ' balance; saved → the account debited by 100 against the offset account.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub BalanceAdjustmentSettlesACreditBalance(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "97" & language, dr = grp & "1", cr = grp & "2", off = grp & "3"
        NewAccount(grp, "H47 Funds " & grp)
        NewAccount(dr, "H47 Debit " & dr, grp)
        NewAccount(cr, "H47 Credit " & cr, grp)
        NewAccount(off, "H47 Offset " & off, grp)
        PostJournal(dr, cr, "100")
        Dim newBalance As String = Nothing, done As Boolean
        DialogActions("FrmQA" & Lang() & "7") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim t As New System.Windows.Forms.Timer With {.Interval = 200}, t0 = Environment.TickCount
                                                    AddHandler t.Tick, Sub()
                                                                           Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(1).Value) = cr)
                                                                           If (f.Cursor IsNot Cursors.Default OrElse r Is Nothing) AndAlso Environment.TickCount - t0 < 30000 Then Exit Sub
                                                                           t.Stop() : t.Dispose()
                                                                           If r IsNot Nothing Then
                                                                               TypeCell(f, 7, r.Index, off)
                                                                               TypeCell(f, 6, r.Index, "=")
                                                                               newBalance = CStr(r.Cells(11).Value)
                                                                               Ctl(f, "CmdSave").PerformClick()
                                                                           End If
                                                                           f.Close() : done = True
                                                                       End Sub
                                                    t.Start()
                                                End Sub
        Click(Main.MenuQ7)
        WaitFor(Function() done, 60)
        CloseScreens()
        Assert.True(newBalance IsNot Nothing, "MenuQ7 does not list " & cr & "; " & Report())
        Assert.Equal(0.0, Val(newBalance))
        Dim line = Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_E] WHERE [Code] = @p0 AND [E_UUID] IN (SELECT [E_UUID] FROM [ACC_E] WHERE [Code] = @p1)", cr, off)
        Assert.True(line.Rows.Count = 1, line.Rows.Count & " adjustment lines; " & Report())
        Assert.Equal("100|0", Val(line.Rows(0)("Maden").ToString()) & "|" & Val(line.Rows(0)("Daen").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuQ5 → the new file's own cheque type (مستند مالي / Financial Document, its cheques kept on 13) → its list
    ' (FrmQAA5/FrmQAE5) → New → the cheque card (FrmQNA5/FrmQNE5): 500 from a customer, saved as the type has it
    ' (posted) → the list's "move" (P12) → FrmQNA4/FrmQNE4: the new file's own movement type (حم / FM) to the bank
    ' 12 → the cheque shows collected at the bank, and both vouchers posted: the customer credited, 13 debited and
    ' credited, the bank debited 500.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TemplateChequeMovedToBankIsCollected(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim cust = "94" & language & "1"
        NewAccount("94" & language, "H14 Papers " & language)
        NewAccount(cust, "H14 Customer " & cust, "94" & language)
        Dim item = Main.MenuQ5.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "مستند مالي", "Financial Document"))
        Assert.True(item IsNot Nothing, "MenuQ5 lists no template type; " & Report())
        Dim bank0 = Val(Balance("12")("Maden").ToString()), held0 = Balance("13")
        Messages.Clear()
        DialogActions("FrmQA" & Lang() & "5") = Sub(f)
                                                    DialogActions("FrmQN" & Lang() & "5") = Sub(c)
                                                                                                Ctl(c, "Code1").Text = cust
                                                                                                Ctl(c, "Amount").Text = "500"
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                                If c.Visible Then c.Close()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    Pump(300)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) x.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue).Contains("H14 Customer " & cust)))
                                                    If r IsNot Nothing Then
                                                        g.CurrentCell = r.Cells(1) : g.ClearSelection() : r.Selected = True
                                                        DialogActions("FrmQN" & Lang() & "4") = Sub(m)
                                                                                                    Dim t As ComboBox = Ctl(m, "NoInv1")
                                                                                                    t.SelectedIndex = t.Items.IndexOf(If(language = 0, "حم", "FM"))
                                                                                                    Ctl(m, "Code3").Text = "12"
                                                                                                    Ctl(m, "BtnOK").PerformClick()
                                                                                                    If m.Visible Then m.Close()
                                                                                                End Sub
                                                        Ctl(f, "P12").PerformClick()
                                                    End If
                                                    f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Dim k = Rows(CompanyPath, "SELECT [SolPay], [NumCode3], [Code3] FROM [ACC_K] WHERE [Code1] = @p0", cust)
        Assert.True(k.Rows.Count = 1, k.Rows.Count & " cheques; " & Report())
        ' collected: paid in full (status 0), at the bank
        Assert.Equal("500|0|12", String.Join("|", Val(k.Rows(0)("SolPay").ToString()), Val(k.Rows(0)("NumCode3").ToString()), k.Rows(0)("Code3")))
        Assert.Equal(500.0, Val(Balance(cust)("Daen").ToString()))
        Dim held = Balance("13")
        Assert.Equal({500.0, 500.0}, {Val(held("Maden").ToString()) - Val(held0("Maden").ToString()), Val(held("Daen").ToString()) - Val(held0("Daen").ToString())})
        Assert.Equal(bank0 + 500, Val(Balance("12")("Maden").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuQ5 → the new file's own cheque type → New → the cheque card, a row inserted in its documents grid: the start of
    ' a type's name typed into the type cell shows that type's whole name; a name no type has empties the cell.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ChequeCardTypeCellTakesOnlyListedTypes(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim item = Main.MenuQ5.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = If(language = 0, "مستند مالي", "Financial Document"))
        Dim first As String = Nothing, typed As New List(Of String)
        DialogActions("FrmQA" & Lang() & "5") = Sub(f)
                                                    DialogActions("FrmQN" & Lang() & "5") = Sub(c)
                                                                                                Ctl(c, "TabControl1").SelectedTab = Ctl(c, "TabPage3")
                                                                                                Ctl(c, "CmdInsert").PerformClick()
                                                                                                Dim g As DataGridView = Ctl(c, "DG"), t As ComboBox = Ctl(c, "ACombo1")
                                                                                                For Each name In {Nothing, "no such type"}
                                                                                                    g.CurrentCell = g(0, 0)
                                                                                                    Key(g, Keys.F4)
                                                                                                    If first Is Nothing Then first = t.GetItemText(t.Items(0))
                                                                                                    t.Text = If(name, first.Substring(0, first.Length - 1))
                                                                                                    Key(t, Keys.Enter)
                                                                                                    typed.Add(CStr(g(0, 0).Value))
                                                                                                Next
                                                                                                ' left without saving, as the answer No to its question does
                                                                                                c.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(c, True)
                                                                                                c.Close()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Assert.Equal({first, ""}, typed)
        Assert.Empty(Errors)
    End Sub
End Class
