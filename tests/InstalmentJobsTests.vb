' Summary invoices with instalments, run from FrmMain's menus as a user would: the type made in MenuZ506, the invoice
' entered under MenuI61 and its instalments laid out through the card's instalments button; then MenuA42, the list
' of the instalment customers, shows them. Checked in the company file and on the screen.
Public Class InstalmentJobsTests
    Inherits JobTest

    ' A cell of the card's item grid typed into as a user does: F2 opens the editor (Text1), Enter writes it back.
    Private Sub Cell(card As Form, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, "DG1")
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text1")
        t.Text = value
        Key(t, Keys.Enter)
    End Sub

    ' Once a language: the accounts (the customer through the customer card, MenuA02, paying by instalments), a
    ' summary sales type (MenuZ506, kind 24, its sales account, the entries made by themselves: option 10) and an
    ' invoice of it under MenuI61 → its list (FrmSAA61/FrmSAE61) → New → the card (FrmSNA61/FrmVELLANO61): 3 at 100
    ' for the customer (a 10% discount kept when the net's prompt is cancelled, then taken off), paid by instalments,
    ' posted and saved; then its instalments button → FrmSMA09/FrmSME09: the 300 in 3 monthly instalments from today,
    ' laid out (CmdRef) and saved. Returns the invoice's Stock_F row.
    Private Function Invoice(language As Integer) As DataRow
        Dim grp = "T10" & language, cust = grp & "1", sales = grp & "2", sc = "T10S" & language
        Dim found = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        If found.Rows.Count = 1 AndAlso Rows(CompanyPath, "SELECT * FROM [Stock_J] WHERE [NumInv] = @p0", found.Rows(0)("UUID")).Rows.Count > 0 Then Return found.Rows(0)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        NewAccount(grp, "T10 Funds " & grp)
        NewAccount(sales, "T10 Sales " & sales, grp)
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", cust)
        DialogActions("FrmAA" & Lang() & "02") = Sub(f)
                                                     DialogActions("FrmAN" & Lang() & "02") = Sub(c)
                                                                                                  Ctl(c, "CodeR").Text = grp : Ctl(c, "SCode").Text = cust : Ctl(c, "SName").Text = "T10 Customer " & cust
                                                                                                  Ctl(c, "RMoney").SelectedIndex = 0 : Ctl(c, "SMoney").SelectedIndex = 0
                                                                                                  ' the third payment type: instalments
                                                                                                  Ctl(c, "TPay").SelectedIndex = 2
                                                                                                  Ctl(c, "CmdSave").PerformClick()
                                                                                                  Ctl(c, "CmdExit").PerformClick()
                                                                                                  If c.Visible Then c.Close()
                                                                                              End Sub
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA02)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = @p0", cust).Rows.Count = 1, "customer not saved; " & Report())
        Dim name = "T10 Summary " & language
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", sc)
        DialogActions("FrmZN" & Lang() & "506") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      ' kind 24: a summary sales invoice
                                                      Ctl(f, "NoInv").SelectedIndex = 1
                                                      Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "Note105").Text = sales
                                                      ' option 10 (Check(9)): the entries made from the totals
                                                      Ctl(f, "ListChecks").SetItemChecked(8, True)
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Click(Main.MenuZ506)
        CloseScreens()
        Dim entry = Main.MenuI61.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(entry IsNot Nothing, "MenuI61 lists no '" & name & "'; " & Report())
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "61") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSMA09", "FrmSME09")) = Sub(f)
                                                                      Ctl(f, "Soler").Text = "300"
                                                                      Ctl(f, "CPay").Text = "3"
                                                                      ' monthly, from today
                                                                      Ctl(f, "Pay").SelectedIndex = 1
                                                                      Ctl(f, "FPay").Value = Today
                                                                      Ctl(f, "CmdRef").PerformClick()
                                                                      Ctl(f, "CmdSave").PerformClick()
                                                                      Ctl(f, "CmdExit").PerformClick()
                                                                      If f.Visible Then f.Close()
                                                                  End Sub
        Dim lost = ""
        DialogActions(If(language = 0, "FrmSNA61", "FrmVELLANO61")) = Sub(f)
                                                                          Ctl(f, "SMoney").SelectedIndex = 0
                                                                          Ctl(f, "SCode").Text = cust
                                                                          Cell(f, 0, 0, "T10 goods")
                                                                          Cell(f, 3, 0, "3")
                                                                          Cell(f, 5, 0, "100")
                                                                          ' a 10% discount, then the net's prompt (a click on SolNet) cancelled: the discount stays
                                                                          Ctl(f, "Discount").Text = "10"
                                                                          Dim typed = Ctl(f, "Discount").Text & "|" & Ctl(f, "SolH").Text
                                                                          DialogActions("") = Sub(b) b.Controls.OfType(Of Button).First(Function(x) x.Text = "Cancel").PerformClick()
                                                                          GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "SolNet"), {EventArgs.Empty})
                                                                          If Ctl(f, "Discount").Text & "|" & Ctl(f, "SolH").Text <> typed Then lost = typed & " became " & Ctl(f, "Discount").Text & "|" & Ctl(f, "SolH").Text
                                                                          Ctl(f, "Discount").Text = "0" : Ctl(f, "SolH").Text = "0"
                                                                          Ctl(f, "TPay").SelectedIndex = 2
                                                                          ' posted, so that it moves the balances
                                                                          Ctl(f, "RMoney10").Checked = True
                                                                          Ctl(f, "CmdSave").PerformClick()
                                                                          Ctl(f, "CmdPart").PerformClick()
                                                                          Ctl(f, "CmdExit").PerformClick()
                                                                          If f.Visible Then f.Close()
                                                                      End Sub
        Click(entry)
        CloseScreens()
        Assert.True(lost = "", "discount|SolH after the net's prompt was cancelled: " & lost)
        found = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(found.Rows.Count = 1, found.Rows.Count & " invoices; " & Report())
        Return found.Rows(0)
    End Function

    ' MenuI61: the invoice of 300 for the customer, paid by instalments → its Stock_F row (net 300, 3 monthly
    ' instalments of 100), its 3 Stock_J instalments of the customer a month apart from today, and its entries (the
    ' customer debited 300, the sales account credited 300, the customer's balance moved).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SummaryInvoiceKeepsItsInstalments(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "T10" & language, cust = grp & "1", sales = grp & "2"
        Dim inv = Invoice(language)
        Dim uuid = inv("UUID").ToString()
        Assert.Equal("24|300|1|3|100", String.Join("|", {"CodeInv", "SolNet", "Pay", "CPay", "Payment"}.Select(Function(c) Val(inv(c).ToString()).ToString())))
        Dim due = Rows(CompanyPath, "SELECT [Code], [Date], [Payment] FROM [Stock_J] WHERE [NumInv] = @p0 ORDER BY [NumCode]", uuid)
        Dim got = String.Join(" ", due.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & CDate(r(1)).ToString("yyyy-MM-dd") & ":" & Val(r(2).ToString())))
        ' each a month after the one before (as DateAdd steps them: 31 January, 28 February, 28 March)
        Dim d = Today, want = ""
        For m = 1 To 3
            want &= If(want = "", "", " ") & cust & ":" & d.ToString("yyyy-MM-dd") & ":100" : d = d.AddMonths(1)
        Next
        Assert.True(got = want, "instalments: '" & got & "'; " & Report())
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & Val(r(1).ToString()) & "/" & Val(r(2).ToString())))
        Assert.Equal(cust & ":300/0 " & sales & ":0/300", entries)
        Assert.Equal(300.0, Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = @p0", cust).Rows(0)(0).ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuA42 (FrmAAA42/FrmAAE42), the instalment customers with a balance: the customer of that invoice is listed
    ' with its balance 300, the instalment due by today (100) and those due later (200).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub InstalmentCustomersAreListed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim cust = "T10" & language & "1"
        Invoice(language)
        Dim listed As New List(Of String)
        DialogActions("FrmAA" & Lang() & "42") = Sub(f)
                                                     Try
                                                         Ctl(f, "SCode").Text = cust
                                                         Key(Ctl(f, "SCode"), Keys.Enter)
                                                         Dim g As DataGridView = Ctl(f, "DG")
                                                         listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", {"Code", "Rased", "SPayment1", "SPayment2"}.Select(Function(c) If(c = "Code", CStr(r.Cells(c).Value), Val(r.Cells(c).Value & "").ToString())))))
                                                     Finally
                                                         f.Close()
                                                     End Try
                                                 End Sub
        Click(Main.MenuA42)
        CloseScreens()
        Dim got = String.Join(",", listed)
        Assert.True(got = cust & "|300|100|200", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub
End Class
