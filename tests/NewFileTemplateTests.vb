' A new company file as the templates in POS.dat make it (FrmNewA/FrmNewE: the chart of accounts, the document
' types with their settings, the item states, the number format), used at once, without the style managers.
Public Class NewFileTemplateTests
    Inherits JobTest

    ' The session's company file (made by the open dialog's New button): an item made in the item card, then
    ' MenuI12 → the template's purchase type → its list (FrmSAA12) → New → the purchase card (FrmSNA12): 10 bought
    ' at 5 from the cash box; then MenuI11 → the template's sales type → FrmSAA11 → New → the sales card (FrmSNA11):
    ' 4 sold at 8 → each invoice saved in the file's currency with its line, its entries (VAT 15% on the chart's
    ' VAT account 22) and the stock moved: 6 left, at the purchase's cost.
    <Fact>
    Public Sub NewFileTypesBuyAndSell()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim item = "3601"
        NewGroup("361", "H3 Group")
        NewItem(item, "H3 Item", "H3 Group", 8)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] IN ('فش', 'فم') AND [Code] = '11'")
        Dim money = Rows(CompanyPath, "SELECT [Money] FROM [ACC_Y]").Rows(0)(0).ToString()
        Dim bought = Invoice(Main.MenuI12, "فاتورة مشتريات", "12", "فش", item, 10, 5)
        Dim sold = Invoice(Main.MenuI11, "فاتورة مبيعات", "11", "فم", item, 4, 8)
        Try
            BoughtAndSold(money, item, bought, sold)
        Finally
            Drop(bought, sold)
        End Try
    End Sub

    ' MenuI11 → the template's sales type → the sales card (FrmSNA11): 3 of an assembled item (its Gather box set,
    ' 2 of a part in it) sold, the part named with an apostrophe → the invoice keeps the part's line: 6 of it, under
    ' its name.
    <Fact>
    Public Sub SaleOfAnAssembledItemKeepsItsPartNamedWithAnApostrophe()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewGroup("363", "H4 Group")
        NewItem("3603", "H4 kit", "H4 Group", 10)
        NewItem("3604", "H4 part", "H4 Group", 1)
        Dim kit = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_A] WHERE [Code] = '3603'").Rows(0)(0).ToString()
        Rows(CompanyPath, "UPDATE [Stock_A] SET [Gather] = 1 WHERE [Code] = '3603'")
        Rows(CompanyPath, "UPDATE [Stock_A] SET [NameA] = @p0 WHERE [Code] = '3604'", "H4 O'Brien bolt")
        Rows(CompanyPath, "DELETE FROM [Stock_C] WHERE [C_UUID] = @p0", kit)
        Rows(CompanyPath, "INSERT INTO [Stock_C] ([C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice]) " &
             "SELECT @p0, 1, [Code], [NameA], '', '', [Type1], 2, '0' FROM [Stock_A] WHERE [Code] = '3604'", kit)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = 'فم' AND [Code] = '11'")
        Messages.Clear()
        Dim sold = Invoice(Main.MenuI11, "فاتورة مبيعات", "11", "فم", "3603", 3, 10)
        Try
            Dim part = Rows(CompanyPath, "SELECT [Name], [Qty] FROM [Stock_G] WHERE [G_UUID] = @p0 AND [Code] = '3604'", sold("UUID").ToString())
            Assert.Equal("H4 O'Brien bolt|6", String.Join(",", part.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & "|" & Val(r(1).ToString()))))
        Finally
            Drop(sold)
            Rows(CompanyPath, "DELETE FROM [Stock_C] WHERE [C_UUID] = @p0", kit)
        End Try
        Assert.Empty(Messages)
        Assert.Empty(Errors)
    End Sub

    Private Sub BoughtAndSold(money As String, item As String, bought As DataRow, sold As DataRow)
        For Each inv In {bought, sold}
            Assert.Equal(money, inv("Money").ToString())
        Next
        Assert.Equal(57.5, Val(bought("SolNet").ToString()))
        Assert.Equal(36.8, Val(sold("SolNet").ToString()))
        Dim line = Function(uuid As String) Rows(CompanyPath, "SELECT [Code], [Qty], [UPrice], [TVAT], [Stock] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid)
        Assert.Equal("10|5|7.5|Main store", String.Join("|", line(bought("UUID").ToString()).Rows(0).ItemArray.Skip(1).Select(Function(v) v.ToString())))
        Assert.Equal("4|8|4.8|Main store", String.Join("|", line(sold("UUID").ToString()).Rows(0).ItemArray.Skip(1).Select(Function(v) v.ToString())))
        Dim entries = Function(uuid As String) String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & r(1).ToString() & "/" & r(2).ToString()))
        Assert.Equal("11:0/57.5 22:7.5/0 41:50/0", entries(bought("UUID").ToString()))
        Assert.Equal("11:36.8/0 22:0/4.8 31:0/32", entries(sold("UUID").ToString()))
        Dim stock = Rows(CompanyPath, "SELECT [NumIn1], [NumOut1], [NumNow1], [Pur01] FROM [Stock_A] WHERE [Code] = @p0", item).Rows(0)
        Assert.Equal("10|4|6|5", String.Join("|", stock.ItemArray.Select(Function(v) v.ToString())))
        Assert.Empty(Errors)
    End Sub

    ' MenuF1 → FrmNewA with each chart option, another currency and warehouse typed: the full chart (Option1), the
    ' short chart (Option2) or its core (Option3), and in each the template's 19 document types, their currency and
    ' warehouse rows holding what was typed, the item states and the number format.
    <Theory>
    <InlineData("Option1", 26)>
    <InlineData("Option2", 18)>
    <InlineData("Option3", 16)>
    Public Sub NewFileHasTheChosenChartAndTheTypes(chart As String, accounts As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim name = "H3 " & chart, file = "H3" & chart & CompanyFile
        Dim p = Path.Combine(Application.StartupPath, "Data", file & ".DAT")
        Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files] WHERE [DataName] = @p0", name)
        DialogActions("FrmNewA") = Sub(f)
                                       Ctl(f, "SName").Text = name : Ctl(f, "SFile").Text = file
                                       Dim m As ComboBox = Ctl(f, "Money"), l As ComboBox = Ctl(f, "LMoney")
                                       m.SelectedIndex = m.FindStringExact("يورو") : l.SelectedIndex = l.FindStringExact("يورو")
                                       Ctl(f, "PartCode").Text = "1" : Ctl(f, "PartName").Text = "H3 branch"
                                       Ctl(f, "SYear").Text = "2026" : Ctl(f, "Stock").Text = "H3 store"
                                       Ctl(f, chart).Checked = True
                                       Ctl(f, "OK_Button").PerformClick()
                                   End Sub
        Click(Main.MenuF1)
        Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files] WHERE [DataName] = @p0", name)
        Assert.True(IO.File.Exists(p), "no " & p & "; " & Report())
        Dim codes = Rows(p, "SELECT [Code] FROM [ACC_A] ORDER BY [Code]").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToList()
        Assert.Equal(accounts, codes.Count)
        ' the accounts the types name are in every chart
        For Each c In {"11", "12", "13", "14", "22", "31", "32", "33", "41", "42", "43"}
            Assert.Contains(c, codes)
        Next
        Assert.Equal(19, Rows(p, "SELECT * FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101").Rows.Count)
        Dim money = Rows(p, "SELECT DISTINCT [Note] FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumDoc] = 'نوع العملة'")
        Assert.Equal("يورو", String.Join(",", money.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
        Dim stores = Rows(p, "SELECT DISTINCT [Note] FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumDoc] IN ('المستودع', 'مستودع الإخراج', 'مستودع الإدخال', 'مستودع المصدر', 'مستودع الهدف')")
        Assert.Equal("H3 store", String.Join(",", stores.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
        Assert.Equal(5, Rows(p, "SELECT * FROM [ACC_T] WHERE [T_UUID] = '-5'").Rows.Count)
        Assert.Equal("#,##0.00", Rows(p, "SELECT [Text12] FROM [Others]").Rows(0)(0).ToString())
        Assert.Empty(Errors)
    End Sub

    ' MenuF1 → FrmNewA/FrmNewE with a currency, a warehouse and a branch named with an apostrophe (typed, not picked):
    ' each name is found again in the new file, in its currency row, its warehouse, the settings, the branch marker,
    ' the document types' currency and warehouse rows and the accounts.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub NewFileKeepsNamesWithAnApostrophe(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim name = "H4 apostrophe " & language, file = "H4Apos" & language & CompanyFile
        Dim p = Path.Combine(Application.StartupPath, "Data", file & ".DAT")
        Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files] WHERE [DataName] = @p0", name)
        DialogActions("FrmNew" & Lang()) = Sub(f)
                                               Ctl(f, "SName").Text = name : Ctl(f, "SFile").Text = file
                                               Ctl(f, "Money").Text = "O'Neill pound" : Ctl(f, "RMoney").Text = "O'Penny" : Ctl(f, "PMoney").Text = "O'N"
                                               Ctl(f, "LMoney").Text = "O'Neill pound" : Ctl(f, "LRMoney").Text = "O'Penny" : Ctl(f, "LPMoney").Text = "O'N"
                                               Ctl(f, "PartCode").Text = "1" : Ctl(f, "PartName").Text = "O'Brien branch"
                                               Ctl(f, "SYear").Text = "2026" : Ctl(f, "Stock").Text = "O'Hara store"
                                               Ctl(f, "OK_Button").PerformClick()
                                           End Sub
        Click(Main.MenuF1)
        Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files] WHERE [DataName] = @p0", name)
        Assert.True(IO.File.Exists(p), "no " & p & "; " & Report())
        Dim one = Function(sql As String) String.Join(",", Rows(p, sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString()))).Distinct())
        Assert.Equal("O'Neill pound|O'Penny|O'N", one("SELECT [Money], [RMoney], [PMoney] FROM [ACC_Y]"))
        Assert.Equal("O'Hara store", one("SELECT [Name] FROM [Stock_V]"))
        Assert.Equal("O'Neill pound|O'Neill pound|O'Hara store", one("SELECT [Money], [SalePrice], [Name6] FROM [Constants]"))
        Assert.Equal("O'Brien branch", one("SELECT [Note] FROM [ACC_T] WHERE [T_UUID] = '-110'"))
        Assert.Equal("O'Neill pound", one("SELECT DISTINCT [Note] FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumDoc] = 'نوع العملة'"))
        Assert.Equal("O'Hara store", one("SELECT DISTINCT [Note] FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumDoc] IN ('المستودع', 'مستودع الإخراج', 'مستودع الإدخال', 'مستودع المصدر', 'مستودع الهدف')"))
        Assert.Equal("O'Neill pound|O'Brien branch", one("SELECT [Money], [Kind] FROM [ACC_A]"))
        Assert.Empty(Errors)
    End Sub

    ' MenuB61, MenuB63 to MenuB66 (FrmBAA61, FrmBAA63-66), the sales totals, after a purchase and a sale of the
    ' template's types, with the number format the template gives (Replace_Format takes it out of the totals
    ' query; a blank one cut the query's end off): each screen shows its rows, and its sales, cost and profit totals
    ' in the format (2 sold at 9 that cost 7: 18, 14, 4, profit 28.57 % of the cost), with no error.
    <Fact>
    Public Sub TotalsScreensWorkOnANewFile()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Assert.Equal("#,##0.00", ACCOUNT.MdlConnection.Users_Format)
        NewGroup("362", "H3 Group 2")
        NewItem("3602", "H3 Item 2", "H3 Group 2", 9)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] IN ('فش', 'فم') AND [Code] = '12'")
        Dim bought = Invoice(Main.MenuI12, "فاتورة مشتريات", "12", "فش", "3602", 3, 7, "12")
        Dim sold = Invoice(Main.MenuI11, "فاتورة مبيعات", "11", "فم", "3602", 2, 9, "12")
        Try
            TotalsShown()
        Finally
            Drop(bought, sold)
        End Try
    End Sub

    Private Sub TotalsShown()
        Dim shown As New Dictionary(Of String, String)
        For Each m In {Main.MenuB61, Main.MenuB63, Main.MenuB64, Main.MenuB65, Main.MenuB66}
            Messages.Clear()
            Dim e0 = Errors.Count
            Dim form = "FrmBAA" & m.Name.Substring(5)
            DialogActions(form) = Sub(f)
                                      Dim g As DataGridView = Ctl(f, "DG")
                                      shown(m.Name) = g.RowCount & " rows, " & String.Join(", ", If(m Is Main.MenuB61, {"SSumOut"}, {"SSumOut", "SSumCost", "SSolRet", "PSolRet"}).Select(Function(n) CType(Ctl(f, n), ToolStripItem).Text))
                                      f.Close()
                                  End Sub
            Click(m)
            CloseScreens()
            Assert.True(Messages.Count = 0 AndAlso Errors.Count = e0, m.Name & ": " & Report())
        Next
        Dim seen = String.Join("; ", shown.Select(Function(k) k.Key & " " & k.Value))
        ' B61 lists sales by salesman (none here); the others list the sale, their sales, cost and profit in the format
        For Each m In {"MenuB63", "MenuB64", "MenuB65", "MenuB66"}
            Assert.True(shown.ContainsKey(m) AndAlso Text.RegularExpressions.Regex.IsMatch(shown(m), "^[1-9]\d* rows, .* : 18\.00, .* : 14\.00, .* : 4\.00, .* : 28\.57 %$"), seen)
        Next
        Assert.Empty(Errors)
    End Sub

    ' MenuI80 → the template's contract type → its list (FrmSAA80) → New → the contract card (FrmSNA80): its item
    ' states listed (the template's -5 rows), the customers account typed, saved → one Stock_L contract.
    <Fact>
    Public Sub ContractCardSavesOnANewFile()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Rows(CompanyPath, "DELETE FROM [Stock_L] WHERE [NoInv] = 'عق'")
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = "عقد")
        Assert.True(entry IsNot Nothing, "MenuI80 lists no contract type")
        Dim states As String = Nothing
        DialogActions("FrmSAA80") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmSNA80") = Sub(f)
                                        Dim c As ComboBox = Ctl(f, "SSend")
                                        states = String.Join(",", c.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                                        Ctl(f, "SCode").Text = "13"
                                        Ctl(f, "CmdSave").PerformClick()
                                        Ctl(f, "CmdExit").PerformClick()
                                        If f.Visible Then f.Close()
                                    End Sub
        Click(entry)
        CloseScreens()
        ' the list is filled from the program's status array, which keeps what a file with more states left beyond these
        Assert.StartsWith("جديد,مستعمل,تالف,مرتجع,أخرى", states)
        Dim saved = Rows(CompanyPath, "SELECT * FROM [Stock_L] WHERE [NoInv] = 'عق'")
        Assert.True(saved.Rows.Count = 1, saved.Rows.Count & " contracts; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuI62 → the template's summary purchase → its list (FrmSAA61/FrmSAE61) → New → the summary card (FrmSNA61/
    ' FrmVELLANO61), posted and its entry made from the totals as it opens: 5 at 50 with VAT 15% (its "no VAT" box
    ' cleared, "post the additions" ticked) from the suppliers account 21, saved → a balanced entry: purchases 41 250
    ' and VAT 22 37.5 debited, the supplier credited 287.5 and its balance moved; again with the type's VAT account
    ' blank → the VAT left out, the entry still balanced (purchases 250, the supplier 250).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TemplateSummaryPurchaseIsPosted(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = 'مش' AND [Code] = '21'")
        Dim owed = Function() Val(Rows(CompanyPath, "SELECT [Daen] FROM [ACC_A] WHERE [Code] = '21'").Rows(0)(0).ToString())
        Dim before = owed()
        Dim entry = Main.MenuI62.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "فاتورة مشتريات موجزة", "Quick Purchase Invoice"))
        Assert.True(entry IsNot Nothing, "MenuI62 lists no template type")
        Dim post = Function() As DataTable
                       DialogActions("FrmSA" & Lang() & "61") = Sub(f)
                                                                    Ctl(f, "P05").PerformClick()
                                                                    f.Close()
                                                                End Sub
                       DialogActions(If(language = 0, "FrmSNA61", "FrmVELLANO61")) = Sub(f)
                                                                                         Ctl(f, "SCode").Text = "21"
                                                                                         Ctl(f, "TSaleE2").Checked = False : Ctl(f, "TSaleE1").Checked = True
                                                                                         Cell(f, 0, 0, "H3 goods") : Cell(f, 3, 0, "5") : Cell(f, 5, 0, "50") : Cell(f, 6, 0, "15")
                                                                                         Ctl(f, "CmdSave").PerformClick()
                                                                                         Ctl(f, "CmdExit").PerformClick()
                                                                                         If f.Visible Then f.Close()
                                                                                     End Sub
                       Click(entry)
                       CloseScreens()
                       Return Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = 'مش' AND [Code] = '21'")
                   End Function
        Dim head = post()
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
        Try
            Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", head.Rows(0)("UUID").ToString())
            Assert.Equal("21:0/287.5 22:37.5/0 41:250/0", String.Join(" ", lines.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & Val(r(1).ToString()) & "/" & Val(r(2).ToString()))))
            Assert.Equal(before + 287.5, owed(), 2)
        Finally
            Drop(head.Rows(0))
        End Try
        Dim vat = " WHERE [T_UUID] = '0' AND [Num] = 109 AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101 AND [NumDoc] = 'مش')"
        Dim kept = Rows(CompanyPath, "SELECT [Note] FROM [ACC_T]" & vat).Rows(0)(0)
        Rows(CompanyPath, "UPDATE [ACC_T] SET [Note] = @p0" & vat, "")
        head = post()
        Try
            Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
            Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", head.Rows(0)("UUID").ToString())
            Assert.Equal("21:0/250 41:250/0", String.Join(" ", lines.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & Val(r(1).ToString()) & "/" & Val(r(2).ToString()))))
        Finally
            Rows(CompanyPath, "UPDATE [ACC_T] SET [Note] = @p0" & vat, kept)
            If head.Rows.Count > 0 Then Drop(head.Rows(0))
        End Try
        Assert.Empty(Errors)
    End Sub

    ' The invoices made here leave the shared company file (other tests total its sales), with their lines, entries and item.
    Private Sub Drop(ParamArray invoices() As DataRow)
        For Each inv In invoices
            Dim uuid = inv("UUID").ToString()
            For Each code In Rows(CompanyPath, "SELECT [Code] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToList()
                Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
                Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
            Next
            Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", uuid)
            Rows(CompanyPath, "DELETE FROM [ACC_E] WHERE [E_UUID] = @p0", uuid)
            Rows(CompanyPath, "DELETE FROM [ACC_D] WHERE [UUID] = @p0", uuid)
            Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Next
    End Sub

    ' An invoice of the template's type named typeName, from its menu: the list's New, then the card: the account
    ' (the cash box 11 unless told), one line typed (code, quantity, price), posted, saved. Returns its Stock_F row.
    Private Function Invoice(menu As ToolStripMenuItem, typeName As String, form As String, shortcut As String, item As String, qty As Double, price As Double, Optional account As String = "11") As DataRow
        Dim entry = menu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = typeName)
        Assert.True(entry IsNot Nothing, menu.Name & " lists no '" & typeName & "'")
        DialogActions("FrmSAA" & form) = Sub(f)
                                             Ctl(f, "P05").PerformClick()
                                             f.Close()
                                         End Sub
        DialogActions("FrmSNA" & form) = Sub(f)
                                             Ctl(f, "SCode").Text = account
                                             Cell(f, 2, 0, item)
                                             Cell(f, 8, 0, qty.ToString())
                                             Cell(f, 11, 0, price.ToString())
                                             Ctl(f, "Send").Checked = True
                                             Ctl(f, "CmdSave").PerformClick()
                                             Ctl(f, "CmdExit").PerformClick()
                                             If f.Visible Then f.Close()
                                         End Sub
        Click(entry)
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0 AND [Code] = @p1", shortcut, account)
        Assert.True(head.Rows.Count = 1, shortcut & ": " & head.Rows.Count & " invoices; " & Report())
        Return head.Rows(0)
    End Function

    ' A cell of the card's item grid typed into as a user does: F2 opens the editor (Text1), Enter writes it back.
    Private Sub Cell(card As Form, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, "DG1")
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text1")
        t.Text = value
        Key(t, Keys.Enter)
    End Sub

    ' MenuC3 → the item groups (FrmCAA3) → New → the group card (FrmCNA3): code and name saved.
    Private Sub NewGroup(code As String, name As String)
        Rows(CompanyPath, "DELETE FROM [Stock_W] WHERE [Code] = @p0", code)
        DialogActions("FrmCAA3") = Sub(f)
                                       Ctl(f, "P05").PerformClick()
                                       f.Close()
                                   End Sub
        DialogActions("FrmCNA3") = Sub(f)
                                       Ctl(f, "SCode").Text = code
                                       Ctl(f, "SName").Text = name
                                       Ctl(f, "CmdSave").PerformClick()
                                       Ctl(f, "CmdExit").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuC3)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Code] = @p0", code).Rows.Count > 0), "group " & code & " not saved; " & Report())
        CloseScreens()
    End Sub

    ' MenuB1 → the item list (FrmBAA1) → New → the item card (FrmBNA1): code, name, group, unit, VAT 15 and the
    ' first sale price, saved.
    Private Sub NewItem(code As String, name As String, grp As String, price As Double)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBAA1") = Sub(f)
                                       Ctl(f, "P05").PerformClick()
                                       f.Close()
                                   End Sub
        DialogActions("FrmBNA1") = Sub(f)
                                       Ctl(f, "SCode").Text = code
                                       Ctl(f, "NameA").Text = name
                                       Ctl(f, "NameE").Text = name
                                       Ctl(f, "SGroup").Text = grp
                                       Ctl(f, "Mensure").Text = "Piece"
                                       Ctl(f, "VAT").Text = "15"
                                       Dim g As DataGridView = Ctl(f, "DG5")
                                       g(1, 0).Value = price.ToString()
                                       Ctl(f, "CmdSave").PerformClick()
                                       Ctl(f, "CmdExit").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuB1)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [Stock_A] WHERE [Code] = @p0", code).Rows.Count > 0), "item " & code & " not saved; " & Report())
        CloseScreens()
    End Sub
End Class
