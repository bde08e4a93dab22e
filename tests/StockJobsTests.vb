' The Stock menu jobs, run from FrmMain's menus as a user would on items, a purchase and a sale entered through
' the screens, checked on the screens they show and in the company file.
Public Class StockJobsTests
    Inherits JobTest

    ' The cells of a grid as text, a row a line (for the messages of failed asserts).
    Private Shared Function Dump(g As DataGridView) As String
        Return String.Join(vbLf, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value & "")))))
    End Function

    ' MenuC3 → the group list → New → the group card: the item group of these tests.
    Private Shared Sub NewGroup()
        If Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Name] = 'H8 group'").Rows.Count > 0 Then Exit Sub
        DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = "98"
                                                    Ctl(f, "SName").Text = "H8 group"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuC3)
        CloseScreens()
    End Sub

    ' The item card (FrmBNA1/FrmBNE1) filled in: code, name, the group, the currency, the unit, and the cost taken
    ' from the purchases (the second cost price, which a purchase keeps).
    Private Shared Sub FillItem(f As Form, code As String, name As String)
        Ctl(f, "SCode").Text = code
        Ctl(f, "NameA").Text = name
        Dim g As ComboBox = Ctl(f, "SGroup")
        g.SelectedIndex = g.Items.IndexOf("H8 group")
        Ctl(f, "SMoney").SelectedIndex = 0
        Ctl(f, "Type1").Text = "Piece"
        Ctl(f, "RMoney").SelectedIndex = 1
    End Sub

    ' A card left without saving, as the answer No to its "save the changes?" question does.
    Private Shared Sub Discard(card As Form)
        card.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(card, True)
        card.Close()
    End Sub

    ' MenuB1 → the item list (FrmBAA1/FrmBAE1) → New → the item card: an item of the group saved → its Stock_A row
    ' and its Stock_B row (the warehouse stock it starts with); the same code again on a new card is refused →
    ' still one item.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemCardRefusesADuplicate(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewGroup()
        Dim code = "98I" & language, name = "H8 item " & language
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Dim items = Function() Rows(CompanyPath, "SELECT [NameA], [SGroup] FROM [Stock_A] WHERE [Code] = @p0", code)
        Dim afterSave As DataTable = Nothing, afterDuplicate = -1
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    DialogActions("FrmBN" & Lang() & "1") = Sub(c)
                                                                                                FillItem(c, code, name)
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                afterSave = items()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    DialogActions("FrmBN" & Lang() & "1") = Sub(c)
                                                                                                FillItem(c, code, name & " again")
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                afterDuplicate = items().Rows.Count
                                                                                                Discard(c)
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.True(afterSave IsNot Nothing AndAlso afterSave.Rows.Count = 1, "no Stock_A row; " & Report())
        Assert.Equal(name & "|H8 group", String.Join("|", afterSave.Rows(0).ItemArray))
        Assert.Equal(1, Rows(CompanyPath, "SELECT [Code] FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code).Rows.Count)
        Assert.Equal(1, afterDuplicate)
        Assert.Equal(name, CStr(items().Rows(0)(0)))
        Assert.Empty(Errors)
    End Sub

    ' The item card: an item saved with the units Piece and Box, a line of it in each unit, then the two units
    ' swapped on the card and saved again → each line follows its own unit (Piece ↔ Box), not both the same.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemCardSwapsItsTwoUnits(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewGroup()
        Dim code = "98W" & language, lines = "H8W" & language
        Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", lines)
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    DialogActions("FrmBN" & Lang() & "1") = Sub(c)
                                                                                                FillItem(c, code, "H8 units " & language)
                                                                                                Ctl(c, "Type2").Text = "Box"
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Rows(CompanyPath, "INSERT INTO [Stock_G] ([G_UUID], [Code], [Type], [Gather]) VALUES (@p0, @p1, 'Piece', 0)", lines, code)
                                                                                                Rows(CompanyPath, "INSERT INTO [Stock_G] ([G_UUID], [Code], [Type], [Gather]) VALUES (@p0, @p1, 'Box', 0)", lines, code)
                                                                                                Ctl(c, "Type1").Text = "Box"
                                                                                                Ctl(c, "Type2").Text = "Piece"
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Dim types = Rows(CompanyPath, "SELECT [Type] FROM [Stock_G] WHERE [G_UUID] = @p0 ORDER BY [Type]", lines).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", lines)
        Assert.Equal("Box|Piece", String.Join("|", types))
        Assert.Empty(Errors)
    End Sub

    ' MenuB1 → the item list → P13 → the bulk change (FrmChangeA/FrmChangeE): text typed for the first field (a
    ' name), then the price class picked instead, a field whose value comes from a list → the change shown (and the
    ' one OK writes) sets the price class picked in the list, not the empty text of the box the pick clears.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub BulkChangeToAListedFieldTakesTheListedValue(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim preview As String = Nothing, expected As String = Nothing
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    DialogActions("FrmChange" & Lang()) = Sub(c)
                                                                                              Dim fields As ListBox = Ctl(c, "Field_List")
                                                                                              Ctl(c, "List1").SelectedIndex = fields.Items.IndexOf("[NameA]")
                                                                                              Ctl(c, "Text1").Text = "H8 typed"
                                                                                              Ctl(c, "List1").SelectedIndex = fields.Items.IndexOf("[RMoney]")
                                                                                              preview = Ctl(c, "Label5").Text
                                                                                              expected = Ctl(c, "List1").Text & " = '" & Ctl(c, "List2").Text & "'"
                                                                                              Ctl(c, "Cancel_Button").PerformClick()
                                                                                          End Sub
                                                    Ctl(f, "P13").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.True(expected IsNot Nothing, "no bulk change screen; " & Report())
        Assert.Equal(expected, preview)
        Assert.Empty(Errors)
    End Sub

    ' MenuB1 → the item list filtered to a new item of the group → P13 → the bulk change: the first sale price set
    ' to 7.5, OK (Yes) → P13 again: the first warehouse purchase price (B_Pur01) set to 4, OK → the item's Stock_A row
    ' holds the sale price and its Stock_B row the purchase price, both written through StockAB.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub BulkChangeWritesTheFilteredItems(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewGroup()
        Dim code = "98U" & language
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Dim change = Sub(field As String, value As String)
                         DialogActions("FrmChange" & Lang()) = Sub(c)
                                                                   Ctl(c, "List1").SelectedIndex = CType(Ctl(c, "Field_List"), ListBox).Items.IndexOf(field)
                                                                   Ctl(c, "Text1").Text = value
                                                                   Ctl(c, "OK_Button").PerformClick()
                                                               End Sub
                     End Sub
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    DialogActions("FrmBN" & Lang() & "1") = Sub(c)
                                                                                                FillItem(c, code, "H8 bulk " & language)
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    Ctl(f, "SCode").Text = code
                                                    Key(Ctl(f, "SCode"), Keys.Enter)
                                                    change("[Sale01]", "7.5")
                                                    Ctl(f, "P13").PerformClick()
                                                    change("[B_Pur01]", "4")
                                                    Ctl(f, "P13").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.Equal("7.5", String.Join("|", Rows(CompanyPath, "SELECT [Sale01] FROM [Stock_A] WHERE [Code] = @p0", code).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
        Assert.Equal("4", String.Join("|", Rows(CompanyPath, "SELECT [Pur01] FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
        Assert.Empty(Errors)
    End Sub

    ' Once a run: the item 98S of the group (through the item card), a purchase type and a sale type (MenuZ501),
    ' the cost centre 98C (MenuA04's card), then through their cards (MenuI12 → FrmSA?12 → New → FrmSN?12,
    ' MenuI11 → FrmSA?11 → New → FrmSN?11), a purchase of 10 at 3 from the account 981 and a sale of 4 at 5 to it
    ' for the cost centre, both posted to the stock only.
    Private Shared Moved As Boolean
    Private Shared Sub Movements()
        If Moved AndAlso Rows(CompanyPath, "SELECT [Code] FROM [Stock_A] WHERE [Code] = '98S'").Rows.Count > 0 Then Exit Sub
        NewAccount("98", "H8 funds")
        NewAccount("981", "H8 cash", "98")
        NewGroup()
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = '98S')")
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = '98S'")
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    DialogActions("FrmBN" & Lang() & "1") = Sub(c)
                                                                                                FillItem(c, "98S", "H8 stock item")
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        NewInvoiceType(0, "H8 purchase", "H8P")
        NewInvoiceType(1, "H8 sale", "H8S")
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = '98C'")
        DialogActions("FrmAA" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     Ctl(f, "CodeR").Text = ""
                                                     Ctl(f, "SCode").Text = "98C"
                                                     Ctl(f, "SName").Text = "H8 centre"
                                                     Ctl(f, "SMoney").SelectedIndex = 0
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA04)
        CloseScreens()
        SaveInvoice(Main.MenuI12, "H8 purchase", "12", "981", "98S", "10", "3")
        SaveInvoice(Main.MenuI11, "H8 sale", "11", "981", "98S", "4", "5", "98C")
        Moved = True
    End Sub

    ' A stock screen opened from its menu item (FrmBA?nn), optionally narrowed (filter, then Enter in it); the rows
    ' of its grid DG as field → shown text, and the texts of its totals bar.
    Private Shared Function Shown(menu As String, Optional filter As String = Nothing, Optional value As String = Nothing) As Tuple(Of List(Of Dictionary(Of String, String)), String)
        Dim grid As New List(Of Dictionary(Of String, String)), totals = ""
        DialogActions("FrmBA" & Lang() & If(menu = "8", "81", menu)) =
            Sub(f)
                Try
                    If filter IsNot Nothing Then
                        Ctl(f, filter).Text = value
                        Key(Ctl(f, filter), Keys.Enter)
                    End If
                    Dim g As DataGridView = Ctl(f, "DG")
                    For Each r As DataGridViewRow In g.Rows
                        grid.Add(g.Columns.Cast(Of DataGridViewColumn).ToDictionary(Function(c) c.Name, Function(c) CStr(r.Cells(c.Index).Value & "")))
                    Next
                    totals = String.Join("; ", GetAll(f).OfType(Of ToolStrip).SelectMany(Function(x) x.Items.Cast(Of ToolStripItem)).Where(Function(x) x.Text <> "" AndAlso Not TypeOf x Is ToolStripButton).Select(Function(x) x.Name & "=" & x.Text))
                Finally
                    f.Close()
                End Try
            End Sub
        Click(CType(Ctl(Main, "MenuB" & menu), ToolStripItem))
        CloseScreens()
        Return Tuple.Create(grid, totals)
    End Function

    ' The named fields of the grid's rows where key = value, as numbers joined by "|", rows by ";".
    Private Shared Function Figures(shown As Tuple(Of List(Of Dictionary(Of String, String)), String), key As String, value As String, ParamArray cols() As String) As String
        Dim rows = shown.Item1.Where(Function(r) r.ContainsKey(key) AndAlso r(key) = value).ToList()
        If rows.Count = 0 Then Return "no row " & key & "=" & value & " in" & vbLf & String.Join(vbLf, shown.Item1.Select(Function(r) String.Join("|", r.Values)))
        Return String.Join(";", rows.Select(Function(r) String.Join("|", cols.Select(Function(c) Val(r(c)).ToString()))))
    End Function

    ' MenuB41 (FrmBAA41/FrmBAE41), the daily movement of the items: the purchase line (10 in at 3, 34.5 with its
    ' 15% VAT) and the sale line (4 out at 5, 23 with its VAT) of the item 98S, in that order.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub DailyMovementShowsThePurchaseAndTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim got = Figures(Shown("41"), "G_Code", "98S", "QtyIn", "QtyOut", "UPrice", "G_Total")
        Assert.True(got = "10|0|3|34.5;0|4|5|23", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB47 totals by item, MenuB48 by group, MenuB49 by warehouse (narrowed to the group H8 group): opening 0,
    ' 10 in worth 30, 4 out worth 20, profit 8 (the sale less 4 at the purchase cost 3).
    <Theory>
    <InlineData("47", 0)>
    <InlineData("47", 1)>
    <InlineData("48", 0)>
    <InlineData("48", 1)>
    <InlineData("49", 0)>
    <InlineData("49", 1)>
    Public Sub StockTotalsShowThePurchaseAndTheSale(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim screen = If(menu = "49", Shown(menu, "SGroup", "H8 group"), Shown(menu))
        Dim key = {"G_Code", "SGroup", "Stock"}(CInt(menu) - 47), value = {"98S", "H8 group", "Main store"}(CInt(menu) - 47)
        Dim got = Figures(screen, key, value, "SFQty", "SumIn1", "SumIn2", "SumIn3", "SumOut", "Sprofit")
        Assert.True(got = "0|10|30|4|20|8", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB52 (FrmBAA52/FrmBAE52), the sales by account: the account 981 bought 4 worth 20, profit 8.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesByAccountShowTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim got = Figures(Shown("52"), "Code", "981", "SumIn3", "SumOut", "Sprofit")
        Assert.True(got = "4|20|8", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB54 (FrmBAA54/FrmBAE54), the sales invoices: the sale alone (not the purchase) with its total 20, VAT 3,
    ' net 23 and profit 8.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesInvoicesListTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim screen = Shown("54")
        Dim got = Figures(screen, "Code", "981", "Total", "MVAT", "SolNet", "SolRet")
        Assert.True(got = "20|3|23|8", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB54 with the sale's invoice type (H8S, H8SE in English) unticked in the first list: the grid is read
    ' again at once, and the sale is gone from it.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesInvoicesDropAnUntickedType(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim before = -1, after = -1
        DialogActions("FrmBA" & Lang() & "54") =
            Sub(f)
                Try
                    Dim g As DataGridView = Ctl(f, "DG")
                    Dim sales = Function() g.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells("Code").Value & "") = "981")
                    before = sales()
                    Dim types As CheckedListBox = Ctl(f, "List1")
                    types.SetItemChecked(types.Items.IndexOf("H8S" & If(language = 0, "", "E")), False)
                    Application.DoEvents()
                    after = sales()
                Finally
                    f.Close()
                End Try
            End Sub
        Click(Main.MenuB54)
        CloseScreens()
        Assert.True(before >= 1 AndAlso after = 0, before & " -> " & after & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB61 (FrmBAA61/FrmBAE61), the sales by salesman, with the sale made by the centre H8 centre as its
    ' salesman (given a kind, as salesmen have) and the list filtered (FrmFilterA/E) on that salesman: the sale's row (4 out) is still listed.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesBySalesmanFilteredOnTheSalesmanShowTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Rows(CompanyPath, "UPDATE [Stock_F] SET [SalesMan] = 'H8 centre' WHERE [CCode] = '98C'")
        Rows(CompanyPath, "UPDATE [ACC_B] SET [KindR] = 'H8' WHERE [Code] = '98C'")
        Dim before = -1, shown As New List(Of String)
        DialogActions("FrmBA" & Lang() & "61") =
            Sub(f)
                Try
                    Dim g As DataGridView = Ctl(f, "DG")
                    before = g.RowCount
                    DialogActions("FrmFilter" & Lang()) = Sub(x)
                                                              Dim fields = CType(Ctl(x, "Field_List"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                              Dim l As CheckedListBox = Ctl(x, "List1")
                                                              l.SetItemChecked(fields.IndexOf("SalesMan"), True)
                                                              l.SelectedIndex = fields.IndexOf("SalesMan")
                                                              Ctl(x, "ComboBox1").SelectedIndex = 0
                                                              Ctl(x, "Text1").Text = "H8 centre"
                                                              Ctl(x, "OK_Button").PerformClick()
                                                          End Sub
                    Ctl(f, "P02").PerformClick()
                    shown.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("SalesMan").Value & "") & "|" & Val(CStr(r.Cells("SQtyOut").Value & ""))))
                Finally
                    f.Close()
                End Try
            End Sub
        Try
            Click(Main.MenuB61)
            CloseScreens()
        Finally
            Rows(CompanyPath, "UPDATE [Stock_F] SET [SalesMan] = '' WHERE [CCode] = '98C'")
            Rows(CompanyPath, "UPDATE [ACC_B] SET [KindR] = '' WHERE [Code] = '98C'")
        End Try
        Assert.True(before >= 1 AndAlso String.Join(";", shown) = "H8 centre|4", before & ": " & String.Join(";", shown) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB53 (FrmBAA53/FrmBAE53), the sales by cost centre: the centre 98C sold 4 worth 20, profit 8.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesByCostCentreShowTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim got = Figures(Shown("53"), "CCode", "98C", "SumIn3", "SumOut", "Sprofit")
        Assert.True(got = "4|20|8", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB8 (FrmBAA81/FrmBAE81), the sales that carry VAT: the sale to 981 with its total 20, VAT 3 and net 23.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub VatSalesListTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim got = Figures(Shown("8"), "Code", "981", "Total", "MVAT", "SolNet")
        Assert.True(got = "20|3|23", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB44 (FrmBAA44/FrmBAE44), the movement of the item 98S for the account 981, from the day after the purchase
    ' and the sale: the opening line carries the balance 6 (10 in, 4 out) into the period.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemMovementForAnAccountOpensWithTheBalance(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim got = ""
        DialogActions("FrmBA" & Lang() & "44") =
            Sub(f)
                Try
                    DialogActions("FrmBN" & Lang() & "44") =
                        Sub(r)
                            Try
                                Dim g As DataGridView = Ctl(r, "DG")
                                got = String.Join(";", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) Val(CStr(x.Cells("Rased1").Value & "")).ToString()))
                            Finally
                                r.Close()
                            End Try
                        End Sub
                    Ctl(f, "BCode").Text = "98S"
                    Ctl(f, "SCode").Text = "981"
                    Ctl(f, "Check09").Checked = False
                    CType(Ctl(f, "TDate"), DateTimePicker).Value = Date.Today.AddDays(1)
                    CType(Ctl(f, "FDate"), DateTimePicker).Value = Date.Today.AddDays(1)
                    Ctl(f, "CmdOk").PerformClick()
                Finally
                    f.Close()
                End Try
            End Sub
        Click(Main.MenuB44)
        CloseScreens()
        Assert.True(got = "6", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB44 (FrmBAA44/FrmBAE44), the movement of an item of three units (a box of 12 packs of 10 pieces): a
    ' purchase of 240 pieces, its serial giving them as 24 packs, runs the balances to 2 boxes and 24 packs.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemMovementConvertsTheThirdUnit(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount("98", "H8 funds")
        NewAccount("981", "H8 cash", "98")
        Dim code = "98U" & language, uuid = "H8-" & code
        For Each d In Rows(CompanyPath, "SELECT [G_UUID] FROM [Stock_G] WHERE [Code] = @p0", code).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToList()
            Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", d)
            Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", d)
        Next
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "INSERT INTO [Stock_A] ([Code], [NameA], [NameE], [GCode], [SGroup], [Quality], [Mensure], [Color], [Type1], [Type2], [NoTK], [Note], [SSelect], [NumNow1], [NumType], [Sale01], [Pur01], [SolRet], [Gather], [DefType], [SP], [UUID], [Money], [NoPec], [NoPecE]) " &
             "VALUES (@p0, @p1, @p1, 'piece', 'H8 group', '', '', '', 'box', 'pack', '', '', '', 0, 12, 5, 3, 4, 0, 0, 0, @p2, (SELECT Min([Money]) FROM [ACC_Y]), '0', '10')", code, "H8 units " & code, uuid)
        Rows(CompanyPath, "INSERT INTO [Stock_B] ([B_UUID], [Code], [Stock], [Mensure], [Color], [NumNow1]) VALUES (@p0, @p1, 'Main store', '', '', 0)", uuid, code)
        Dim doc = "H8-" & code & "-" & Guid.NewGuid().ToString("N")
        Rows(CompanyPath, "INSERT INTO [Stock_F] ([UUID], [CodeInv], [NoInv], [NoInvE], [NumB], [NumInv], [NumOrder], [Date], [Code], [Name], [CCode], [Customer], [Note], [SalesMan], [TPay], [TPayE], [Total], [SolNet], [SolRet], [SolM], [Money], [Audit], [SP], [Send], [SolH], [SolOther], [MVAT], [RMoney]) " &
             "VALUES (@p0, 0, '', '', 1, '98U', '', @p1, '981', 'H8 cash', '', '', '', '', '', @p2, 240, 240, 0, 1, '', 0, 0, 1, 0, 0, 0, '000000000')",
             doc, Date.Today.ToString("yyyy-MM-dd 00:00:00"), ACCOUNT.MdlConnection.Users_PartName)
        Rows(CompanyPath, "INSERT INTO [Stock_G] ([G_UUID], [Num], [Stock], [SGroup], [Code], [Name], [Serial], [Note], [Mensure], [Color], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]) " &
             "VALUES (@p0, 0, 'Main store', 'H8 group', @p1, @p2, '24*a', '', '', '', 'piece', '', 0, 0, 240, 1, 240, 0, 1, 0)", doc, code, "H8 units " & code)
        Dim got = ""
        DialogActions("FrmBA" & Lang() & "44") =
            Sub(f)
                Try
                    DialogActions("FrmBN" & Lang() & "44") =
                        Sub(r)
                            Try
                                Dim g As DataGridView = Ctl(r, "DG")
                                got = String.Join(";", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", {"Rased1", "Rased2"}.Select(Function(c) Val(CStr(x.Cells(c).Value & "")).ToString()))))
                            Finally
                                r.Close()
                            End Try
                        End Sub
                    Ctl(f, "BCode").Text = code
                    Ctl(f, "Check09").Checked = True
                    CType(Ctl(f, "FDate"), DateTimePicker).Value = Date.Today
                    CType(Ctl(f, "TDate"), DateTimePicker).Value = Date.Today
                    Ctl(f, "CmdOk").PerformClick()
                Finally
                    f.Close()
                End Try
            End Sub
        ' quantities kept in the item's units (without right 11, which keeps them per serial)
        Dim perSerial = ACCOUNT.MdlConnection.Users_Check(11)
        ACCOUNT.MdlConnection.Users_Check(11) = False
        Try
            Click(Main.MenuB44)
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_Check(11) = perSerial
        End Try
        Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", doc)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", doc)
        Assert.True(got = "2|24", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' Module04.Add_Items_Balance, as a sale invoice's save posts its line: 10 packs sold at 20 of an item of three
    ' units (a box of 12 packs of 10 pieces) that has sold 100 pieces for 200 averages its sales over 20 packs.
    <Fact>
    Public Sub SaleInTheSecondUnitAveragesOverThePiecesSold()
        SignedIn()
        Dim code = "98V", uuid = "H8-98V"
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "INSERT INTO [Stock_A] ([Code], [NameA], [NameE], [GCode], [Type1], [Type2], [NumType], [NumOut1], [NumOut2], [Rased2], [Gather], [DefType], [SP], [UUID], [Money], [NoPec], [NoPecE]) " &
             "VALUES (@p0, 'H8 average', 'H8 average', 'piece', 'box', 'pack', 12, 0, 0, 200, 0, 0, 0, @p1, (SELECT Min([Money]) FROM [ACC_Y]), '0', '10')", code, uuid)
        Rows(CompanyPath, "INSERT INTO [Stock_B] ([B_UUID], [Code], [Stock], [NumOut1]) VALUES (@p0, @p1, 'Main store', 100)", uuid, code)
        Dim money = Rows(CompanyPath, "SELECT [Money] FROM [Stock_A] WHERE [Code] = @p0", code).Rows(0)(0).ToString()
        ACCOUNT.Module04.Add_Items_Balance(1, money, 1, "000000000", True, code, "pack", 10, 20, 200, 0, uuid, Date.Today, 200, 0, 0, 0)
        Dim a = Rows(CompanyPath, "SELECT [NumOut2], [Rased2], [ASale2] FROM [Stock_A] WHERE [Code] = @p0", code)
        Assert.Equal("10|400|20", String.Join("|", {"NumOut2", "Rased2", "ASale2"}.Select(Function(c) Val(a.Rows(0)(c).ToString()).ToString())))
        Assert.Empty(Errors)
    End Sub

    Private Shared Function GetAll(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(GetAll(x)))
    End Function
End Class
