' The list and report screens whose grid columns come from the List rows of POS.dat (Module01.Read_Records): the
' columns their code reads by position, and the fields their totals queries name, must be there.
Public Class ListLayoutTests
    Inherits JobTest

    ' A document header of the given type (test data H4, number 94…), dated today, of the signed-in user's
    ' branch, as the invoice cards save it; its UUID.
    Private Shared Function NewDocument(codeInv As Integer, num As String) As String
        Dim uuid = "H4-" & codeInv & "-" & Guid.NewGuid().ToString("N")
        Rows(CompanyPath, "INSERT INTO [Stock_F] ([UUID], [CodeInv], [NoInv], [NoInvE], [NumB], [NumInv], [NumOrder], [Date], [Code], [Name], [CCode], [Customer], [Note], [SalesMan], [TPay], [TPayE], [Total], [SolNet], [SolRet], [SolM], [Money], [Audit], [SP], [Send]) " &
             "VALUES (@p0, @p1, '', '', 1, @p2, '', @p3, '94', 'H4 customer', '', '', '', '', '', @p4, 10, 10, 0, 1, '', 0, 0, 0)",
             uuid, codeInv, num, Date.Today.ToString("yyyy-MM-dd 00:00:00"), ACCOUNT.MdlConnection.Users_PartName)
        Return uuid
    End Function

    ' A screen opened as FrmMain's menu handlers open it (the document type in tCodeInv), acted on, closed.
    Private Shared Sub OpenScreen(name As String, act As Action(Of Form))
        DialogActions(name) = Sub(f)
                                  act(f)
                                  If f.Visible Then f.Close()
                              End Sub
        Dim frm = CType(Activator.CreateInstance(GetType(ACCOUNT.FrmMain).Assembly.GetType("ACCOUNT." & name)), Form)
        frm.ShowDialog(Main)
        Pump(200)
        frm.Dispose()
    End Sub

    ' An item (test data H4) in group "H4 group", unit "pc", priced in the file's first currency, with nowQty of it on hand.
    Private Shared Sub NewItem(code As String, nowQty As Double)
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Dim uuid = "H4-" & code
        Rows(CompanyPath, "INSERT INTO [Stock_A] ([Code], [NameA], [NameE], [GCode], [SGroup], [Quality], [Mensure], [Color], [Type1], [Type2], [NoTK], [Note], [SSelect], [NumNow1], [NumType], [Sale01], [Pur01], [SolRet], [Gather], [DefType], [SP], [UUID], [Money], [NoPec], [NoPecE]) " &
             "VALUES (@p0, @p1, @p1, '', 'H4 group', '', '', '', 'pc', '', '', '', '', @p2, 1, 5, 3, 4, 0, 0, 0, @p3, (SELECT Min([Money]) FROM [ACC_Y]), '0', '0')", code, "H4 item " & code, nowQty, uuid)
        Rows(CompanyPath, "INSERT INTO [Stock_B] ([B_UUID], [Code], [Stock], [Mensure], [Color], [NumNow1]) VALUES (@p0, @p1, 'Main store', '', '', 0)", uuid, code)
    End Sub

    ' A posted sales invoice (type 1) to customer account 94 of qty of each item at 5, cost 3.
    Private Shared Function NewSale(qty As Double, ParamArray items() As String) As String
        Dim uuid = NewDocument(1, "941")
        Rows(CompanyPath, "UPDATE [Stock_F] SET [Total] = @p1, [SolNet] = @p1, [SolH] = 0, [SolOther] = 0, [MVAT] = 0, [RMoney] = '000000000', [Send] = 1 WHERE [UUID] = @p0", uuid, qty * 5 * items.Length)
        For Each code In items
            Rows(CompanyPath, "INSERT INTO [Stock_G] ([G_UUID], [Num], [Stock], [SGroup], [Code], [Name], [Serial], [Note], [Mensure], [Color], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]) " &
                 "VALUES (@p0, 0, 'Main store', 'H4 group', @p1, @p2, '', '', '', '', 'pc', '', 0, 0, @p3, 5, @p4, 0, 3, 0)", uuid, code, "H4 item " & code, qty, qty * 5)
        Next
        Return uuid
    End Function

    Private Shared Sub DropSale(uuid As String)
        For Each code In Rows(CompanyPath, "SELECT [Code] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToList()
            Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
            Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Next
        Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", uuid)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
    End Sub

    ' The grid's rows as field name → value (by the column's data field).
    Private Shared Function GridRows(f As Form) As List(Of Dictionary(Of String, String))
        Dim g As DataGridView = Ctl(f, "DG")
        Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(
            Function(r) g.Columns.Cast(Of DataGridViewColumn).ToDictionary(Function(c) c.DataPropertyName & "#" & c.Index, Function(c) If(r.Cells(c.Index).Value, "").ToString())).ToList()
    End Function

    Private Shared Function Cell(row As Dictionary(Of String, String), field As String) As String
        Return row.First(Function(kv) kv.Key.StartsWith(field & "#", StringComparison.OrdinalIgnoreCase)).Value
    End Function

    ' MenuB51 (FrmBAA51/FrmBAE51), the items list: an item's current quantity is its stock on hand, under its
    ' own caption; the profit column is captioned as profit, not cost.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemListShowsStockOnHand(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "94" & language & "1"
        NewItem(code, 7)
        Dim qty As String = Nothing, profitCaption As String = Nothing, qtyCaption As String = Nothing
        DialogActions("FrmBA" & Lang() & "51") = Sub(f)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     Dim r = GridRows(f).FirstOrDefault(Function(x) Cell(x, "Code") = code)
                                                     If r IsNot Nothing Then qty = Cell(r, "NumNow1")
                                                     qtyCaption = g.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "NumNow1").HeaderText
                                                     profitCaption = g.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "SolRet").HeaderText
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuB51)
        CloseScreens()
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        Assert.True(qty IsNot Nothing, "item not listed; " & Report())
        Assert.Equal(7.0, Val(qty))
        Assert.Equal(If(language = 0, "الكمية الحالية", "Current Qty"), qtyCaption)
        Assert.Equal(If(language = 0, "الربح", "Profit"), profitCaption)
        Assert.Empty(Errors)
    End Sub

    ' MenuB42 (FrmBAA42/FrmBAE42) sales by document and group, MenuB43 (FrmBAA43/FrmBAE43) by document: a sale of
    ' 2 × 5 at cost 3 shows its total 10 and its profit 4 in the totals bar.
    <Theory>
    <InlineData("42", 0)>
    <InlineData("43", 1)>
    Public Sub SalesReportsShowTheirTotals(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "94" & menu
        NewItem(code, 0)
        Dim sale = NewSale(2, code)
        Dim sales As String = Nothing, profit As String = Nothing
        DialogActions("FrmBA" & Lang() & menu) = Sub(f)
                                                     sales = CType(Ctl(f, "Sum2"), ToolStripItem).Text
                                                     profit = CType(Ctl(f, "SumRet"), ToolStripItem).Text
                                                     f.Close()
                                                 End Sub
        Click(CType(Ctl(Main, "MenuB" & menu), ToolStripItem))
        CloseScreens()
        DropSale(sale)
        Assert.True(sales IsNot Nothing, Report())
        Assert.True(sales.EndsWith(": " & Format(10, ACCOUNT.MdlConnection.Users_Format)), sales & " " & Report())
        Assert.EndsWith(": " & Format(4, ACCOUNT.MdlConnection.Users_Format), profit)
        Assert.Empty(Errors)
    End Sub

    ' MenuB65 (FrmBAA65/FrmBAE65) groups by customer, MenuB66 (FrmBAA66/FrmBAE66) customers by group: one row for
    ' the customer's group holding both items bought (3 + 2), naming no single item; the customer's code where
    ' the card button (P03) reads it, the group where P11 reads it (B65).
    <Theory>
    <InlineData("65", 0)>
    <InlineData("66", 1)>
    Public Sub GroupCustomerReportsAddUpTheGroup(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim a = "94" & menu & "1", b = "94" & menu & "2"
        NewItem(a, 0) : NewItem(b, 0)
        Dim s1 = NewSale(3, a), s2 = NewSale(2, b)
        Dim rows As List(Of Dictionary(Of String, String)) = Nothing, fields As List(Of String) = Nothing
        Dim codeAt As String = Nothing, groupAt As String = Nothing
        DialogActions("FrmBA" & Lang() & menu) = Sub(f)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     rows = GridRows(f).Where(Function(x) Cell(x, "Code") = "94").ToList()
                                                     fields = g.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.DataPropertyName).ToList()
                                                     Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(If(menu = "65", 12, 1)).Value & "") = "94")
                                                     If r IsNot Nothing Then codeAt = "94" : groupAt = CStr(r.Cells(If(menu = "65", 2, 3)).Value & "")
                                                     f.Close()
                                                 End Sub
        Click(CType(Ctl(Main, "MenuB" & menu), ToolStripItem))
        CloseScreens()
        DropSale(s1) : DropSale(s2)
        Assert.True(rows IsNot Nothing AndAlso rows.Count = 1, If(rows Is Nothing, "", rows.Count & " rows; ") & Report())
        Assert.Equal(5.0, Val(Cell(rows(0), "Qty1")))
        Assert.DoesNotContain("G_Code", fields)
        Assert.DoesNotContain("NameA", fields)
        Assert.Equal("94", codeAt)
        Assert.Equal("H4 group", groupAt)
        Assert.Empty(Errors)
    End Sub

    ' MenuB2 stock-take (FrmBAA2/FrmBAE2) → settlement (P12, FrmBNA2): an item bought 9 at a time comes over
    ' with its book quantity 9 in the first unit; a count of 7 typed against it is saved (to an account, as
    ' an "in" note) as the difference, -2.
    <Fact>
    Public Sub StockTakeSettlesAtBookQuantity()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("940", "H4 funds")
        NewAccount("9401", "H4 stock-take", "940")
        Dim code = "9421"
        NewItem(code, 9)
        Dim buy = NewSale(9, code)
        Rows(CompanyPath, "UPDATE [Stock_F] SET [CodeInv] = 0 WHERE [UUID] = @p0", buy)
        ' The settlement is saved as an "in" note (type 4): a new file has none, so one is made in the style
        ' manager (MenuZ501).
        If Rows(CompanyPath, "SELECT [NumK] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101 AND [NumDoc] = 'H4N'").Rows.Count = 0 Then
            DialogActions("FrmZNA501") = Sub(f)
                                             Ctl(f, "CmdNew").PerformClick()
                                             Ctl(f, "NoInv").SelectedIndex = 4
                                             Ctl(f, "NumDoc01").Text = "H4N" : Ctl(f, "Note01").Text = "H4 in note"
                                             Ctl(f, "NumDoc02").Text = "H4NE" : Ctl(f, "Note02").Text = "H4 in note"
                                             Ctl(f, "CmdSave").PerformClick()
                                             Ctl(f, "CmdExit").PerformClick()
                                         End Sub
            Click(Main.MenuZ501)
        End If
        Dim book As String = Nothing, unit As String = Nothing, listed As String = Nothing
        DialogActions("FrmSNA13") = Sub(f) f.Close()
        DialogActions("FrmBNA2") = Sub(f)
                                       Dim g As DataGridView = Ctl(f, "DG")
                                       Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(3).Value & "") = code)
                                       If r Is Nothing Then f.Close() : Return
                                       book = CStr(r.Cells(9).Value & "") : unit = CStr(r.Cells(11).Value & "")
                                       TypeCell(f, 10, r.Index, "7")
                                       Ctl(f, "SCode").Text = "9401"
                                       Ctl(f, "CmdSave").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        DialogActions("FrmBAA2") = Sub(f)
                                       ' the item's code typed as a filter (Enter lists)
                                       Ctl(f, "SCode").Text = code
                                       Key(Ctl(f, "SCode"), Keys.Enter)
                                       Dim g As DataGridView = Ctl(f, "DG")
                                       Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(3).Value & "") = code)
                                       If r IsNot Nothing Then listed = CStr(r.Cells(16).Value & "")
                                       Ctl(f, "P12").PerformClick()
                                       f.Close()
                                   End Sub
        Click(Main.MenuB2)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT g.[Qty], g.[Type] FROM [Stock_G] g JOIN [Stock_F] h ON h.[UUID] = g.[G_UUID] WHERE h.[CodeInv] = 4 AND g.[Code] = @p0", code)
        For Each h In Rows(CompanyPath, "SELECT DISTINCT g.[G_UUID] FROM [Stock_G] g JOIN [Stock_F] h ON h.[UUID] = g.[G_UUID] WHERE h.[CodeInv] = 4 AND g.[Code] = @p0", code).Rows.Cast(Of DataRow).ToList()
            Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", h(0))
            Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [G_UUID] = @p0", h(0))
        Next
        DropSale(buy)
        Assert.True(listed IsNot Nothing, "not listed; " & Report())
        Assert.Equal(9.0, Val(listed))
        Assert.Equal(9.0, Val(book))
        Assert.Equal("pc", unit)
        Assert.True(saved.Rows.Count = 1, saved.Rows.Count & " lines saved; " & Report())
        Assert.Equal(-2.0, Val(saved.Rows(0)("Qty").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuI51/I52 (FrmSAA50/FrmSAE50), MenuI62 (FrmSAA61/FrmSAE61), MenuI63/I64 (FrmSAA63/FrmSAE63): a document
    ' selected in the list and deleted (P03, Yes) is gone; the branch and date the delete checks read are the
    ' document's own.
    <Theory>
    <InlineData("FrmSAA50", 11)>
    <InlineData("FrmSAE50", 14)>
    <InlineData("FrmSAA61", 23)>
    <InlineData("FrmSAE61", 25)>
    <InlineData("FrmSAA63", 27)>
    <InlineData("FrmSAE63", 30)>
    Public Sub ListDeletesADocument(screen As String, codeInv As Integer)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmSAE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim uuid = NewDocument(codeInv, "94" & codeInv)
        ' what the menu item's Tag gives: the type, its colour
        ACCOUNT.MdlConnection.tNoInv = "" : ACCOUNT.MdlConnection.tCodeInv = codeInv : ACCOUNT.MdlConnection.tColor = "200, 220, 255"
        Dim listed = False
        OpenScreen(screen, Sub(f)
                               Dim g As DataGridView = Ctl(f, "DG")
                               For Each r As DataGridViewRow In g.Rows
                                   r.Selected = CStr(r.Cells(0).Value) = uuid
                                   listed = listed OrElse r.Selected
                               Next
                               Ctl(f, "P03").PerformClick()
                           End Sub)
        Dim left = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [UUID] = @p0", uuid).Rows.Count
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Assert.True(listed, "not listed; " & Report())
        Assert.True(left = 0, "not deleted; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuI30 (FrmSAA30/FrmSAE30): a stock count (kind 18, no voucher of its own) renumbered from its list (P11, Yes)
    ' keeps NumRec 0, whatever voucher number an earlier job left in tNumInv.
    <Theory>
    <InlineData("FrmSAA30")>
    <InlineData("FrmSAE30")>
    Public Sub RenumberedStockCountKeepsNoVoucher(screen As String)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmSAE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim uuid = NewDocument(18, "9418")
        ACCOUNT.MdlConnection.tNoInv = "" : ACCOUNT.MdlConnection.tCodeInv = 18 : ACCOUNT.MdlConnection.tColor = "200, 220, 255"
        ACCOUNT.MdlConnection.tNumInv = 77
        OpenScreen(screen, Sub(f) Ctl(f, "P11").PerformClick())
        Dim numRec = Rows(CompanyPath, "SELECT [NumRec], [NumInv] FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Assert.True(numRec.Rows(0)("NumInv").ToString() <> "9418", "not renumbered; " & Report())
        Assert.Equal("0", numRec.Rows(0)("NumRec").ToString())
        Assert.Empty(Errors)
    End Sub

    ' FrmSLA61/FrmSLE61, the summary invoices' pick list, with two documents of kind 24: its filter (FrmFilterA/E) on
    ' one number → only that row is listed.
    <Theory>
    <InlineData("FrmSLA61")>
    <InlineData("FrmSLE61")>
    Public Sub PickListFilterNarrowsTheRows(screen As String)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmSLE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim uuids = {NewDocument(24, "94241"), NewDocument(24, "94242")}
        ' of the file's own summary sales type
        Dim sc = CStr(Rows(CompanyPath, "SELECT [NumDoc] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101 AND [Amount] = 24").Rows(0)(0))
        Rows(CompanyPath, "UPDATE [Stock_F] SET [NoInv] = @p0, [SolPay] = 0 WHERE [UUID] IN (@p1, @p2)", sc, uuids(0), uuids(1))
        ACCOUNT.MdlConnection.tNoInv = sc : ACCOUNT.MdlConnection.tCodeInv = 24 : ACCOUNT.MdlConnection.gStr = ""
        ACCOUNT.MdlConnection.tCode = "" : ACCOUNT.MdlConnection.tName = "" : ACCOUNT.MdlConnection.tGroup = "" : ACCOUNT.MdlConnection.tCodeR = ""
        Dim shown As New List(Of String)
        OpenScreen(screen, Sub(f)
                               DialogActions("FrmFilter" & Lang()) = Sub(x)
                                                                         Dim fields = CType(Ctl(x, "Field_List"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                                         CType(Ctl(x, "List1"), CheckedListBox).SetItemChecked(fields.IndexOf("NumInv"), True)
                                                                         Ctl(x, "List1").SelectedIndex = fields.IndexOf("NumInv")
                                                                         Ctl(x, "ComboBox1").SelectedIndex = 0
                                                                         Ctl(x, "Text1").Text = "94242"
                                                                         Ctl(x, "OK_Button").PerformClick()
                                                                     End Sub
                               Ctl(f, "P02").PerformClick()
                               shown.AddRange(CType(Ctl(f, "DG"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                           End Sub)
        For Each u In uuids
            Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", u)
        Next
        Assert.Equal(uuids(1), String.Join("|", shown))
        Assert.Empty(Errors)
    End Sub

    ' The invoice pickers (FrmSLA11/12/13 and their English twins) with two documents of the type: the filter set
    ' through P02 (FrmFilterA/E, the number equal to the second's) → only the second is listed.
    <Theory>
    <InlineData("FrmSLA11")>
    <InlineData("FrmSLE11")>
    <InlineData("FrmSLA12")>
    <InlineData("FrmSLE12")>
    <InlineData("FrmSLA13")>
    <InlineData("FrmSLE13")>
    Public Sub InvoicePickerListsItsFilteredDocuments(screen As String)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmSLE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewInvoiceType(1, "H52 sale", "H52S")
        Dim type = Rows(CompanyPath, "SELECT [NumDoc], [Amount] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101 AND [Note] = 'H52 sale'").Rows(0)
        Dim other = NewDocument(CInt(type("Amount")), "951"), wanted = NewDocument(CInt(type("Amount")), "952")
        Rows(CompanyPath, "UPDATE [Stock_F] SET [NoInv] = @p2 WHERE [UUID] IN (@p0, @p1)", other, wanted, type("NumDoc"))
        ACCOUNT.MdlConnection.tNoInv = CStr(type("NumDoc")) : ACCOUNT.MdlConnection.tCodeInv = CInt(type("Amount"))
        ACCOUNT.MdlConnection.tCode = "" : ACCOUNT.MdlConnection.tName = "" : ACCOUNT.MdlConnection.tGroup = "" : ACCOUNT.MdlConnection.tCodeR = ""
        Dim shown As New List(Of String)
        OpenScreen(screen, Sub(f)
                               DialogActions("FrmFilter" & Lang()) = Sub(x)
                                                                         Dim fields = CType(Ctl(x, "Field_List"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                                         Dim l As CheckedListBox = Ctl(x, "List1")
                                                                         l.SetItemChecked(fields.IndexOf("NumInv"), True)
                                                                         l.SelectedIndex = fields.IndexOf("NumInv")
                                                                         Ctl(x, "ComboBox1").SelectedIndex = 0
                                                                         Ctl(x, "Text1").Text = "952"
                                                                         Ctl(x, "OK_Button").PerformClick()
                                                                     End Sub
                               Ctl(f, "P02").PerformClick()
                               shown.AddRange(CType(Ctl(f, "DG"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                           End Sub)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] IN (@p0, @p1)", other, wanted)
        Assert.True(String.Join(",", shown) = wanted, String.Join(",", shown) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuI11's list (FrmSAA11) renumbered (P11, Yes) with a sale of no date: the renumbering stops at it, and the
    ' network lock it took (Users.Net, that every later save waits on) is released.
    <Fact>
    Public Sub RenumberingStoppedByAnUndatedSaleReleasesTheLock()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim uuid = NewDocument(1, "953")
        Rows(CompanyPath, "UPDATE [Stock_F] SET [Date] = NULL WHERE [UUID] = @p0", uuid)
        ACCOUNT.MdlConnection.tNoInv = "" : ACCOUNT.MdlConnection.tCodeInv = 1 : ACCOUNT.MdlConnection.tColor = "200, 220, 255"
        OpenScreen("FrmSAA11", Sub(f)
                                   Try
                                       Ctl(f, "P11").PerformClick()
                                   Catch ex As InvalidCastException
                                   End Try
                               End Sub)
        Dim locked = CBool(Rows(CompanyPath, "SELECT [Net] FROM [Users]").Rows(0)(0))
        Rows(CompanyPath, "UPDATE [Users] SET [Net] = 0")
        Rows(CompanyPath, "DELETE FROM [ACC_D] WHERE [UUID] = @p0", uuid)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = @p0", uuid)
        Assert.False(locked, Report())
    End Sub

    ' FrmKey, the POS card's on-screen keyboard, opens with its caption (Keyboard row 95) in both layouts.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PosKeyboardOpens(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        ACCOUNT.MdlConnection.Read_TKeyboard()
        Dim caption As String = Nothing
        OpenScreen("FrmKey", Sub(f) caption = f.Text)
        Assert.Equal("Kb.95 ...", caption)
        Assert.Empty(Errors)
    End Sub

    ' FrmKey: Shift clicked to arm it, then clicked again to disarm it → the keys show their unshifted labels again
    ' (the first key of row one is back to its own label), as the characters they type are unshifted.
    <Fact>
    Public Sub PosKeyboardShiftClickedTwiceShowsTheUnshiftedKeys()
        SignedIn()
        ACCOUNT.MdlConnection.Read_TKeyboard()
        Dim before As String = Nothing, armed As String = Nothing, after As String = Nothing
        OpenScreen("FrmKey", Sub(f)
                                 Dim keys = f.Controls.OfType(Of Button)().ToList()
                                 Dim first = keys.First(Function(b) CStr(b.Tag) = "T0")
                                 Dim shift = keys.First(Function(b) CStr(b.Tag) = "+")
                                 before = first.Text
                                 shift.PerformClick()
                                 armed = first.Text
                                 shift.PerformClick()
                                 after = first.Text
                             End Sub)
        Assert.NotEqual(before, armed)
        Assert.Equal(before, after)
        Assert.Empty(Errors)
    End Sub

    ' The customers' pick list (FrmALA02/FrmALE02, as the vouchers open it) and the accounts' (FrmALA01) for a user
    ' without the all-parts rights (Users_EmpChk(60), Users_CheckL(10)) and no list of parts, whose own branch is
    ' named with an apostrophe: a customer of that branch is listed.
    <Theory>
    <InlineData("FrmALA02")>
    <InlineData("FrmALE02")>
    <InlineData("FrmALA01")>
    Public Sub CustomerPickerListsTheOwnBranchNamedWithAnApostrophe(screen As String)
        SignedIn()
        Dim language = If(screen.StartsWith("FrmALE"), 1, 0)
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "9463" & language
        NewAccount(code, "H4 customer " & code)
        ' a customer as the customer card saves one, of the branch St John's
        Rows(CompanyPath, "UPDATE [ACC_A] SET [SNoNameE] = '1', [Kind] = 'St John''s', [KindR] = '', [NameKhE] = '', [Identity] = '', [Phone1] = '', [Phone2] = '', [Phone3] = '' WHERE [Code] = @p0", code)
        Dim part = ACCOUNT.MdlConnection.Users_PartName, right = ACCOUNT.MdlConnection.Users_EmpChk(60), listRight = ACCOUNT.MdlConnection.Users_CheckL(10), parts = ACCOUNT.MdlConnection.Filter_Parts(0)
        Dim shown As New List(Of String)
        ACCOUNT.MdlConnection.tCode = "" : ACCOUNT.MdlConnection.tName = ""
        Try
            ACCOUNT.MdlConnection.Users_PartName = "St John's" : ACCOUNT.MdlConnection.Users_EmpChk(60) = False : ACCOUNT.MdlConnection.Users_CheckL(10) = False : ACCOUNT.MdlConnection.Filter_Parts(0) = ""
            OpenScreen(screen, Sub(f) shown.AddRange(CType(Ctl(f, "DG"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value))))
        Finally
            ACCOUNT.MdlConnection.Users_PartName = part : ACCOUNT.MdlConnection.Users_EmpChk(60) = right : ACCOUNT.MdlConnection.Users_CheckL(10) = listRight : ACCOUNT.MdlConnection.Filter_Parts(0) = parts
        End Try
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
        Assert.True(shown.Contains(code), String.Join(",", shown) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' Every list layout gives the Arabic screen and its English twin (Table_Number + 100) the same fields at the
    ' same places, except a field's own English form (NoInvE for NoInv...).
    <Fact>
    Public Sub ArabicAndEnglishLayoutsAgree()
        Dim pos = DataFile("POS.dat")
        Dim odd = Rows(pos, "SELECT a.[Table_Number], a.[Def_Serial_Number], a.[Field_Name], e.[Field_Name] AS EField FROM [List] a LEFT JOIN [List] e " &
                            "ON e.[Table_Number] = a.[Table_Number] + 100 AND e.[Def_Serial_Number] = a.[Def_Serial_Number] " &
                            "WHERE a.[Table_Number] < 100 AND (e.[Field_Name] IS NULL OR (e.[Field_Name] <> a.[Field_Name] AND e.[Field_Name] <> a.[Field_Name] || 'E'))")
        Assert.True(odd.Rows.Count = 0, String.Join(", ", odd.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "." & r(1) & " " & r(2) & "/" & r(3))))
        Assert.Equal(CLng(Rows(pos, "SELECT Count(*) FROM [List] WHERE [Table_Number] BETWEEN 100 AND 199").Rows(0)(0)),
                     CLng(Rows(pos, "SELECT Count(*) FROM [List] a WHERE [Table_Number] BETWEEN 100 AND 199 AND EXISTS (SELECT 1 FROM [List] b WHERE b.[Table_Number] = a.[Table_Number] - 100)").Rows(0)(0)))
    End Sub
End Class
