' Jobs that rest on the company file's new rows starting as an Access file's do (Number fields at 0, the text
' fields the program filters but does not write at ''), run from FrmMain's menus on the new file, checked in
' the company file or on screen.
Public Class NullColumnsTests
    Inherits JobTest

    ' The codes of the list's rows (its column 1) as it shows them.
    Private Shared Function Codes(f As Form) As List(Of String)
        Dim g As DataGridView = Ctl(f, "DG")
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToList()
    End Function

    ' MenuA04 → the cost-centre list (FrmAAA04/FrmAAE04) → New (P05) → the centre card (FrmANA04/FrmANE04): a
    ' main centre saved → MenuA04 again lists it (the list asks [Allow] = 0 of the new ACC_B row).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CostCentreIsListed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "91" & language, name = "H1 Centre " & language
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", code)
        DialogActions("FrmAA" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "04") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     Ctl(f, "CodeR").Text = ""
                                                     Ctl(f, "SCode").Text = code
                                                     Ctl(f, "SName").Text = name
                                                     Ctl(f, "SMoney").SelectedIndex = 0
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA04)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [ACC_B] WHERE [Code] = @p0", code).Rows.Count = 1), "no ACC_B row; " & Report())
        CloseScreens()
        Dim listed As List(Of String) = Nothing
        DialogActions("FrmAA" & Lang() & "04") = Sub(f)
                                                     listed = Codes(f)
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA04)
        CloseScreens()
        Assert.True(listed IsNot Nothing, Report())
        Assert.Contains(code, listed)
        Assert.Empty(Errors)
    End Sub

    ' A grid cell of a card typed into as a user does: F2 opens the cell's editor, Enter writes it back.
    Private Shared Sub TypeIn(card As Form, grid As String, editor As String, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, grid)
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As Control = Ctl(card, editor)
        t.Text = value
        Key(t, Keys.Enter)
        Pump(100)
    End Sub

    ' The style manager (MenuZ501-Z510) makes a document type of the form's list entry, with its short names and
    ' names; returns the menu item the document's menu lists it under.
    Private Shared Function NewDocType(menu As ToolStripMenuItem, form As String, entry As Integer, sc As String, name As String, docMenu As ToolStripMenuItem, Optional more As Action(Of Form) = Nothing) As ToolStripMenuItem
        Dim item = docMenu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        If item IsNot Nothing Then Return item
        DialogActions(form) = Sub(f)
                                  Ctl(f, "CmdNew").PerformClick()
                                  Ctl(f, "NoInv").SelectedIndex = entry
                                  Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = name
                                  Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = name
                                  If more IsNot Nothing Then more(f)
                                  Ctl(f, "CmdSave").PerformClick()
                                  Ctl(f, "CmdExit").PerformClick()
                              End Sub
        Click(menu)
        item = docMenu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, docMenu.Name & " lists no '" & name & "'; " & Report())
        Return item
    End Function

    ' MenuC3 → the group list (FrmCAA3/FrmCAE3) → New → the group card: an item group saved.
    Private Shared Sub NewGroup(code As String, name As String)
        If Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Name] = @p0", name).Rows.Count > 0 Then Exit Sub
        DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "SName").Text = name
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuC3)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [Stock_W] WHERE [Name] = @p0", name).Rows.Count = 1, "group " & name & " not saved; " & Report())
    End Sub

    ' MenuB1 → the item list (FrmBAA1/FrmBAE1) → New → the item card (FrmBNA1/FrmBNE1): an item of the group saved.
    Private Shared Sub NewItem(code As String, name As String, group As String)
        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] IN (SELECT [UUID] FROM [Stock_A] WHERE [Code] = @p0)", code)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmBN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "NameA").Text = name
                                                    Dim g As ComboBox = Ctl(f, "SGroup")
                                                    g.SelectedIndex = g.Items.IndexOf(group)
                                                    Ctl(f, "SMoney").SelectedIndex = 0
                                                    Ctl(f, "Type1").Text = "Piece"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [Stock_A] WHERE [Code] = @p0", code).Rows.Count = 1, "item " & code & " not saved; " & Report())
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): the items with their quantities and prices against the stock
    ' account, the capital account on the journal's other side, posted and saved.
    Private Shared Sub OpeningStock(codes() As String, qty() As Integer, price() As Integer, stockAccount As String, capitalAccount As String)
        Messages.Clear()
        DialogActions("FrmBN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = stockAccount
                                                    ' posted: the items (Send) and the accounts (RMoney10)
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "RMoney10").Checked = True
                                                    For i = 0 To codes.Length - 1
                                                        TypeIn(f, "DG1", "Text1", 2, i, codes(i))
                                                        TypeIn(f, "DG1", "Text1", 8, i, qty(i).ToString())
                                                        TypeIn(f, "DG1", "Text1", 10, i, price(i).ToString())
                                                    Next
                                                    ' the other side of the journal, on its tab: the capital account (a new user has none set)
                                                    Dim page = CType(Ctl(f, "DG2"), Control).Parent
                                                    If TypeOf page Is TabPage Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                                                    TypeIn(f, "DG2", "Text2", 2, 1, capitalAccount)
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuB3)
        CloseScreens()
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): three items with their quantities and prices, against an
    ' account → saved: each item's own stock and value (Stock_A/Stock_B read and added to by Read_StockAB).
    <Fact>
    Public Sub OpeningQuantitiesKeepEachItemsOwnStock()
        SignedIn()
        NewAccount("91", "H1 Funds")
        NewAccount("911", "H1 Stock", "91")
        NewAccount("912", "H1 Capital", "91")
        NewGroup("91", "H1 Group")
        Dim codes = {"91B01", "91B02", "91B03"}, qty = {100, 50, 20}, price = {1, 2, 3}
        For i = 0 To 2
            NewItem(codes(i), "H1 Item " & i, "H1 Group")
        Next
        OpeningStock(codes, qty, price, "911", "912")
        Dim t = Rows(CompanyPath, "SELECT [Code], [FNum1], [NumNow1], [Rased1] FROM [StockAB] WHERE [Code] LIKE '91B0%' ORDER BY [Code]")
        Assert.True(t.Rows.Count = 3, Report())
        For i = 0 To 2
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("FNum1")))
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("NumNow1")))
            Assert.Equal(CDbl(qty(i) * price(i)), CDbl(t.Rows(i)("Rased1")))
        Next
        ' the journal: the stock account debited, the capital credited, their parent both
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal({260.0, 0.0}, {CDbl(bal("911")("Maden")), CDbl(bal("911")("Daen"))})
        Assert.Equal({0.0, 260.0}, {CDbl(bal("912")("Maden")), CDbl(bal("912")("Daen"))})
        Assert.Equal({260.0, 260.0}, {CDbl(bal("91")("Maden")), CDbl(bal("91")("Daen"))})
        Assert.Empty(Errors)
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): a lowercase q typed on a line's barcode cell opens the
    ' cell's editor holding the q ('q' is 113, the key code of F2, which opens the editor on the cell's value).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OpeningStockTakesALowercaseQ(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim typed As String = Nothing
        DialogActions("FrmBN" & Lang() & "3") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG1")
                                                    g.CurrentCell = g(4, 0)
                                                    g.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyPressEventArgs("q"c)})
                                                    typed = Ctl(f, "Text1").Text
                                                    Key(Ctl(f, "Text1"), Keys.Escape)
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuB3)
        CloseScreens()
        Assert.True(typed = "q", "the editor holds '" & typed & "'; " & Report())
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): a line with its own dates (10 and 11 March 2026) copied (Copy)
    ' and pasted over the next line (F7) → the next line takes those dates, not ones left by an earlier copy; the card
    ' is then left unsaved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OpeningStockLinePastedKeepsItsDates(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim pasted As Object() = Nothing
        DialogActions("FrmBN" & Lang() & "3") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG1")
                                                    g(13, 0).Value = "2026/03/10" : g(14, 0).Value = "2026/03/11"
                                                    g.CurrentCell = g(2, 0)
                                                    Ctl(f, "CmdCopy").PerformClick()
                                                    g.CurrentCell = g(2, 1)
                                                    Key(g, Keys.F7)
                                                    pasted = {g(13, 1).Value, g(14, 1).Value}
                                                    ' left unsaved: Save off, so Exit asks nothing
                                                    Ctl(f, "CmdSave").Enabled = False
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuB3)
        CloseScreens()
        Assert.True(pasted IsNot Nothing, "the card was not shown; " & Report())
        Assert.Equal({#3/10/2026#, #3/11/2026#}, pasted.Select(Function(v) CDate(v)).ToArray())
        Assert.Empty(Errors)
    End Sub

    ' MenuQ1 → the journal list (FrmQAA1/FrmQAE1) → New (P05) → the journal voucher card (FrmQNA1/FrmQNE1): a line dated
    ' 20 April 2026 copied (Copy) and pasted over the next line (F7) → the next line takes that date, not one left by an
    ' earlier copy; the card is then left unsaved.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub JournalLinePastedKeepsItsDate(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim pasted As Object = Nothing
        DialogActions("FrmQA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "1") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    g(12, 0).Value = "2026/04/20"
                                                    g.CurrentCell = g(2, 0)
                                                    Ctl(f, "CmdCopy").PerformClick()
                                                    g.CurrentCell = g(2, 1)
                                                    Key(g, Keys.F7)
                                                    pasted = g(12, 1).Value
                                                    Ctl(f, "CmdSave").Enabled = False
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuQ1)
        CloseScreens()
        Assert.True(pasted IsNot Nothing, "the card was not shown; " & Report())
        Assert.Equal(#4/20/2026#, CDate(pasted))
        Assert.Empty(Errors)
    End Sub

    ' In Arabic, an opening-stock card saved (MenuB3, as above) → MenuB41 (FrmBAA41), the kinds ticked as it opens:
    ' the document's opening line, 7 in (the document kept its kind, NoInv).
    <Fact>
    Public Sub OpeningQuantitiesShowInTheMovements()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("92", "H1 Funds B")
        NewAccount("921", "H1 Stock B", "92")
        NewAccount("922", "H1 Capital B", "92")
        NewGroup("92", "H1 Group B")
        NewItem("92B01", "H1 Opening", "H1 Group B")
        OpeningStock({"92B01"}, {7}, {2}, "921", "922")
        Dim moved As String = Nothing
        DialogActions("FrmBAA41") = Sub(f)
                                        Try
                                            Dim g As DataGridView = Ctl(f, "DG")
                                            moved = String.Join(";", g.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("G_Code").Value & "") = "92B01").Select(Function(r) Val(r.Cells("QtyIn").Value & "").ToString()))
                                        Finally
                                            f.Close()
                                        End Try
                                    End Sub
        Click(Main.MenuB41)
        CloseScreens()
        Assert.True(moved = "7", "MenuB41 shows '" & moved & "'; " & Report())
        ' MenuB3 again: its navigation finds the saved opening document by its kind and shows its line
        Dim found As String = Nothing
        DialogActions("FrmBNA3") = Sub(f)
                                       Ctl(f, "MoveLast").PerformClick()
                                       found = CStr(CType(Ctl(f, "DG1"), DataGridView).Rows(0).Cells(2).Value & "")
                                       f.Close()
                                   End Sub
        Click(Main.MenuB3)
        CloseScreens()
        Assert.True(found = "92B01", "MenuB3 shows '" & found & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB3 → the opening-stock card (FrmBNA3/FrmBNE3): an item and its journal as above, the rate typed with a
    ' stray second point (1.5.) → Save: the rate's error is shown and the card stays unsaved (Save still on), not
    ' marked saved without its lines.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OpeningStockWithAMistypedRateStaysUnsaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount("95", "H5 Funds")
        NewAccount("951", "H5 Stock", "95")
        NewAccount("952", "H5 Capital", "95")
        NewGroup("95", "H5 Group")
        NewItem("95B0" & language, "H5 Item " & language, "H5 Group")
        Messages.Clear()
        Dim unsaved As Boolean = False
        DialogActions("FrmBN" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "SCode").Text = "951"
                                                    TypeIn(f, "DG1", "Text1", 2, 0, "95B0" & language)
                                                    TypeIn(f, "DG1", "Text1", 8, 0, "4")
                                                    TypeIn(f, "DG1", "Text1", 10, 0, "3")
                                                    Dim page = CType(Ctl(f, "DG2"), Control).Parent
                                                    If TypeOf page Is TabPage Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                                                    TypeIn(f, "DG2", "Text2", 2, 1, "952")
                                                    Ctl(f, "SolM").Text = "1.5."
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    unsaved = Ctl(f, "CmdSave").Enabled
                                                    f.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB3)
        CloseScreens()
        Assert.True(unsaved And Messages.Count = 1, "the card was marked saved; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuI12 (a purchase-invoice type "91P" made in the style manager) → its list (FrmSAA12) → New → the invoice
    ' card (FrmSNA12): the items with their quantities and prices from the supplier 931, its journal against the
    ' purchases account 932, posted and saved. The style manager's New keeps the settings of the type it shows
    ' (the new file's sales invoice: VAT 15% to account 22), so the type names its own items account, 932.
    Private Shared Sub Purchase(codes() As String, qty() As Integer, price() As Integer)
        Dim item = NewDocType(Main.MenuZ501, "FrmZN" & Lang() & "501", 0, "91P", "H1 Purchase", Main.MenuI12,
                              Sub(f) Ctl(f, "Note05").Text = "932")
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "12") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmSN" & Lang() & "12") = Sub(f)
                                                     ' the test screen (640x480) leaves the lines' grid no height: the card at its designed size
                                                     f.Size = New Drawing.Size(1000, 600)
                                                     Ctl(f, "SCode").Text = "931"
                                                     Ctl(f, "Send").Checked = True
                                                     Ctl(f, "RMoney10").Checked = True
                                                     For i = 0 To codes.Length - 1
                                                         TypeIn(f, "DG1", "Text1", 2, i, codes(i))
                                                         TypeIn(f, "DG1", "Text1", 8, i, qty(i).ToString())
                                                         TypeIn(f, "DG1", "Text1", 11, i, price(i).ToString())
                                                     Next
                                                     ' F1: the invoice's settings (as the type gives them), then its journal lines are written; a
                                                     ' code typed into the first row that matches several accounts, then another row clicked: the
                                                     ' account picked in the list (the same 932) goes to the first row, the clicked one keeps its own
                                                     DialogActions("FrmSMA12") = Sub(d)
                                                                                     Try
                                                                                         Dim g As DataGridView = Ctl(d, "DG"), was = g(1, 0).Value & "|" & g(1, 1).Value
                                                                                         DialogActions("FrmALA01") = Sub(l)
                                                                                                                         Ctl(l, "SCode").Text = "932"
                                                                                                                         Ctl(l, "P03").PerformClick()
                                                                                                                     End Sub
                                                                                         g.CurrentCell = g(1, 0)
                                                                                         Key(g, Keys.F2)
                                                                                         Ctl(d, "Text1").Text = "93"
                                                                                         g.CurrentCell = g(1, 1)
                                                                                         g.GetType().GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(1, 1)})
                                                                                         Assert.Equal(was, g(1, 0).Value & "|" & g(1, 1).Value)
                                                                                     Finally
                                                                                         d.Close()
                                                                                     End Try
                                                                                 End Sub
                                                     Key(f, Keys.F1)
                                                     Pump(300)
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(item)
        CloseScreens()
    End Sub

    ' MenuI12 (a purchase-invoice type made in the style manager) → its list (FrmSAA12) → New → the invoice card
    ' (FrmSNA12): two items with their quantities and prices from a supplier's account, posted → each item's own
    ' stock in and value.
    <Fact>
    Public Sub PurchaseKeepsEachItemsOwnStock()
        SignedIn()
        NewAccount("93", "H1 Trade")
        NewAccount("931", "H1 Supplier", "93")
        NewAccount("932", "H1 Purchases", "93")
        NewGroup("91", "H1 Group")
        Dim codes = {"91C01", "91C02"}, qty = {20, 10}, price = {5, 3}
        For i = 0 To 1
            NewItem(codes(i), "H1 Bought " & i, "H1 Group")
        Next
        Purchase(codes, qty, price)
        Dim t = Rows(CompanyPath, "SELECT [Code], [NumIn1], [NumNow1], [Rased1] FROM [StockAB] WHERE [Code] LIKE '91C0%' ORDER BY [Code]")
        Assert.True(t.Rows.Count = 2, Report())
        For i = 0 To 1
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("NumIn1")))
            Assert.Equal(CDbl(qty(i)), CDbl(t.Rows(i)("NumNow1")))
            Assert.Equal(CDbl(qty(i) * price(i)), CDbl(t.Rows(i)("Rased1")))
        Next
        ' 130 of goods and 15% VAT on them, owed to the supplier, nothing paid
        Dim inv = Rows(CompanyPath, "SELECT [Total], [MVAT], [SolNet], [SolPay] FROM [Stock_F] WHERE [UUID] IN (SELECT [G_UUID] FROM [Stock_G] WHERE [Code] = '91C01')").Rows(0)
        Assert.Equal({130.0, 19.5, 149.5, 0.0}, {CDbl(inv("Total")), CDbl(inv("MVAT")), CDbl(inv("SolNet")), CDbl(inv("SolPay"))})
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal({130.0, 0.0}, {CDbl(bal("932")("Maden")), CDbl(bal("932")("Daen"))})
        Assert.Equal({0.0, 149.5}, {CDbl(bal("931")("Maden")), CDbl(bal("931")("Daen"))})
        Assert.Empty(Errors)
    End Sub

    ' MenuC6 → the warehouse list (FrmCAA6/FrmCAE6) → New → the warehouse card: a second warehouse; MenuI40 (a
    ' transfer type made in the style manager) → its list → New → the transfer card (FrmSNA40): two items with
    ' opening stock moved from the main warehouse to it → each item's line out of the one and into the other.
    <Fact>
    Public Sub TransferWritesItsLines()
        SignedIn()
        NewAccount("94", "H1 Store funds")
        NewAccount("941", "H1 Store stock", "94")
        NewAccount("942", "H1 Store capital", "94")
        NewGroup("91", "H1 Group")
        Dim codes = {"91D01", "91D02"}
        For i = 0 To 1
            NewItem(codes(i), "H1 Moved " & i, "H1 Group")
        Next
        OpeningStock(codes, {10, 5}, {2, 4}, "941", "942")
        If Rows(CompanyPath, "SELECT [Name] FROM [Stock_V] WHERE [Name] = 'H1 Store'").Rows.Count = 0 Then
            DialogActions("FrmCA" & Lang() & "6") = Sub(f)
                                                        Ctl(f, "P05").PerformClick()
                                                        f.Close()
                                                    End Sub
            DialogActions("FrmCN" & Lang() & "6") = Sub(f)
                                                        Ctl(f, "SCode").Text = "91"
                                                        Ctl(f, "SName").Text = "H1 Store"
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                    End Sub
            Click(Main.MenuC6)
            CloseScreens()
        End If
        Assert.True(Rows(CompanyPath, "SELECT [Name] FROM [Stock_V] WHERE [Name] = 'H1 Store'").Rows.Count = 1, "no warehouse; " & Report())
        Dim item = NewDocType(Main.MenuZ505, "FrmZN" & Lang() & "505", 0, "91T", "H1 Transfer", Main.MenuI40,
                              Sub(f) CType(Ctl(f, "Note109"), ComboBox).SelectedIndex = 0) ' its currency
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "40") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmSN" & Lang() & "40") = Sub(f)
                                                     ' the test screen (640x480) leaves the lines' grid no height: the card at its designed size
                                                     f.Size = New Drawing.Size(1000, 600)
                                                     Ctl(f, "Send").Checked = True
                                                     For i = 0 To 1
                                                         TypeIn(f, "DG1", "Text1", 2, i, codes(i))
                                                         TypeIn(f, "DG1", "Text1", 8, i, "2")
                                                         TypeIn(f, "DG1", "ACombo1", 16, i, "H1 Store")
                                                     Next
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(item)
        CloseScreens()
        Dim lines = Rows(CompanyPath, "SELECT [Code], [Qty], [UPrice], [Total], [Stock] FROM [Stock_G] WHERE [Code] LIKE '91D0%' AND [G_UUID] IN (SELECT [UUID] FROM [Stock_F] WHERE [CodeInv] = 20)")
        Assert.True(lines.Rows.Count = 4, lines.Rows.Count & " lines; " & Report())
        For Each code In codes
            Dim out = lines.Select("[Code] = '" & code & "' AND [Stock] = 'Main store'"), [in] = lines.Select("[Code] = '" & code & "' AND [Stock] = 'H1 Store'")
            Assert.Equal(1, out.Length)
            Assert.Equal(1, [in].Length)
            Assert.Equal(2.0, CDbl([in](0)("Qty")))
            Assert.False(Double.IsNaN(CDbl([in](0)("UPrice"))))
        Next
        Assert.Empty(Errors)
    End Sub

    ' The list's rows as it shows them: each visible column's caption and value, and "DG1" with work grids (DG1,
    ' DG2) in sight ("" when they are hidden and the list has room for a row).
    Private Shared Function ListRows(f As Form) As List(Of Dictionary(Of String, String))
        Dim g As DataGridView = Ctl(f, "DG")
        Dim hidden = Not f.Controls.Find("DG1", True).Concat(f.Controls.Find("DG2", True)).Any(Function(c) c.Visible) AndAlso g.Height >= g.ColumnHeadersHeight + g.RowTemplate.Height
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r)
                                                          Dim d = g.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).GroupBy(Function(c) c.HeaderText).ToDictionary(Function(c) c.Key, Function(c) CStr(r.Cells(c.First().Index).FormattedValue))
                                                          d("DG1") = If(hidden, "", "in sight")
                                                          Return d
                                                      End Function).ToList()
    End Function

    Private Shared Function Caption(arabic As String, english As String) As String
        Return If(ACCOUNT.MdlConnection.xLang = 0, arabic, english)
    End Function

    ' MenuQ5 (a received-cheque type made in the style manager) → its list (FrmQAA5) → New → the cheque card
    ' (FrmQNA5): a cheque from a customer into the cheque box, saved → the list's "move" (P12) → FrmQNA4: to the
    ' bank with a deposit type (MenuQ6's kind) → the cheque shows collected, nothing left; MenuQ4 lists the day's
    ' voucher of the move.
    <Fact>
    Public Sub ChequeMovedToBankIsCollected()
        SignedIn()
        NewAccount("95", "H1 Papers")
        NewAccount("951", "H1 Cheque box", "95")
        NewAccount("952", "H1 Customer", "95")
        NewAccount("953", "H1 Bank", "95")
        ' its currency, and its first option: posted
        Dim money As Action(Of Form) = Sub(f)
                                           CType(Ctl(f, "Note107"), ComboBox).SelectedIndex = 0
                                           CType(Ctl(f, "ListChecks"), CheckedListBox).SetItemChecked(0, True)
                                       End Sub
        Dim item = NewDocType(Main.MenuZ508, "FrmZN" & Lang() & "508", 0, "91K", "H1 Cheque", Main.MenuQ5, money)
        ' the deposit takes the cheque out of the cheque box (its first account)
        NewDocType(Main.MenuZ508, "FrmZN" & Lang() & "508", 2, "91M", "H1 Deposit", Main.MenuQ6, Sub(f)
                                                                                              money(f)
                                                                                              Ctl(f, "Note105").Text = "951"
                                                                                          End Sub)
        Messages.Clear()
        Dim listed = 0, before As Dictionary(Of String, String) = Nothing, lang0 = ACCOUNT.MdlConnection.xLang
        DialogActions("FrmQA" & Lang() & "5") = Sub(f)
                                                    DialogActions("FrmQN" & Lang() & "5") = Sub(c)
                                                                                                ' from the customer into the cheque box
                                                                                                Ctl(c, "Code1").Text = "952"
                                                                                                Ctl(c, "Code2").Text = "951"
                                                                                                Ctl(c, "Amount").Text = "500"
                                                                                                Ctl(c, "Send").Checked = True
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                                If c.Visible Then c.Close()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    Pump(300)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    listed = g.RowCount
                                                    If g.RowCount > 0 Then
                                                        before = ListRows(f)(0)
                                                        g.CurrentCell = g(1, 0) : g.Rows(0).Selected = True
                                                        DialogActions("FrmQN" & Lang() & "4") = Sub(m)
                                                                                                    ' the deposit type (the new file's own movement type is listed first)
                                                                                                    Dim t As ComboBox = Ctl(m, "NoInv1")
                                                                                                    t.SelectedIndex = t.Items.IndexOf(If(Lang() = "A", "91M", "91ME"))
                                                                                                    Ctl(m, "Code3").Text = "953"
                                                                                                    Ctl(m, "BtnOK").PerformClick()
                                                                                                    If m.Visible Then m.Close()
                                                                                                End Sub
                                                        Ctl(f, "P12").PerformClick()
                                                    End If
                                                    f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Assert.True(listed = 1, "MenuQ5 lists " & listed & " cheques; " & Report())
        Dim k = Rows(CompanyPath, "SELECT [Amount], [SolPay], [NumCode3], [Code3] FROM [ACC_K] WHERE [NoInv] = '91K'")
        Assert.True(k.Rows.Count = 1, Report())
        ' collected: paid in full (status 0), at the bank
        Assert.Equal(500.0, CDbl(k.Rows(0)("SolPay")))
        Assert.Equal(0, CInt(k.Rows(0)("NumCode3")))
        Assert.Equal("953", k.Rows(0)("Code3").ToString())
        ' the list (in this language, then in the other) shows the cheque's number, its paid and remaining amounts
        ' under their captions and no UUID, clear of the work grids: 0 paid and 500 left before the move, then
        ' 500 and 0
        Dim kNum = Rows(CompanyPath, "SELECT [NumDoc], [NumRec1], [NumRec2] FROM [ACC_K] WHERE [NoInv] = '91K'").Rows(0)
        Dim check = Sub(row As Dictionary(Of String, String), paid As Double)
                        Dim cap = Function(a As String, e As String) row(Caption(a, e))
                        Assert.True(row("DG1") = "" AndAlso cap("رقم الوثيقة", "Document No") = kNum("NumDoc").ToString(), String.Join(" | ", row))
                        Assert.Equal({paid, 500 - paid}, {Val(cap("المدفوع", "Paid")), Val(cap("الباقي", "Remaining"))})
                        Assert.DoesNotContain(kNum("NumRec1").ToString(), row.Values)
                        Assert.DoesNotContain(kNum("NumRec2").ToString(), row.Values)
                    End Sub
        check(before, 0)
        Click(Main.xLangMenu)
        Dim after As Dictionary(Of String, String) = Nothing
        DialogActions("FrmQA" & Lang() & "5") = Sub(f)
                                                    after = ListRows(f)(0)
                                                    f.Close()
                                                End Sub
        Click(Main.MenuQ5.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "H1 Cheque"))
        CloseScreens()
        check(after, 500)
        If ACCOUNT.MdlConnection.xLang <> lang0 Then Click(Main.xLangMenu)
        Dim bal = Function(code As String) Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)
        Assert.Equal({500.0, 0.0}, {CDbl(bal("953")("Maden")), CDbl(bal("953")("Daen"))})
        Assert.Equal({500.0, 500.0}, {CDbl(bal("951")("Maden")), CDbl(bal("951")("Daen"))})
        ' MenuQ4: the day's movement lists the lines of both vouchers (the move's header has no note of its own)
        Dim shown As New List(Of String)
        DialogActions("FrmQA" & Lang() & "4") = Sub(f)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    For Each r As DataGridViewRow In g.Rows
                                                        shown.Add(String.Join(";", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.FormattedValue))))
                                                    Next
                                                    f.Close()
                                                End Sub
        Click(Main.MenuQ4)
        CloseScreens()
        Dim count = Function(noInv As String) shown.Where(Function(r) r.Split(";"c).Contains(noInv)).Count()
        Assert.True(count("91K") = 2 AndAlso count("91M") = 2, String.Join(" | ", shown))
        Assert.Empty(Errors)
    End Sub

    ' MenuQ8 (a settlement type made in the style manager) → its list (FrmQAA8) → New → the settlement card
    ' (FrmQNA8): a line of the purchase type → the invoice picker (FrmSLA12) lists the open purchase invoice (its
    ' [SolNet] <> [SolPay] of a new Stock_F row); picked, paid and saved → MenuQ8 lists the invoice's number and value.
    <Fact>
    Public Sub SettlementPickerListsTheOpenInvoice()
        SignedIn()
        NewAccount("93", "H1 Trade")
        NewAccount("931", "H1 Supplier", "93")
        NewAccount("932", "H1 Purchases", "93")
        NewGroup("91", "H1 Group")
        NewItem("91F01", "H1 Settled", "H1 Group")
        Purchase({"91F01"}, {4}, {25})
        Dim inv = Rows(CompanyPath, "SELECT [NumInv] FROM [Stock_F] WHERE [UUID] IN (SELECT [G_UUID] FROM [Stock_G] WHERE [Code] = '91F01')")
        Assert.True(inv.Rows.Count = 1, Report())
        Dim numInv = inv.Rows(0)("NumInv").ToString()
        Dim item = NewDocType(Main.MenuZ509, "FrmZN" & Lang() & "509", 3, "91S", "H1 Settlement", Main.MenuQ8)
        Messages.Clear()
        Dim picked As New List(Of String)
        DialogActions("FrmQA" & Lang() & "8") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmQN" & Lang() & "8") = Sub(f)
                                                    DialogActions("FrmSLA12") = Sub(l)
                                                                                    Dim g As DataGridView = Ctl(l, "DG")
                                                                                    For Each r As DataGridViewRow In g.Rows
                                                                                        picked.Add(String.Join(";", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.FormattedValue))))
                                                                                    Next
                                                                                    Dim r0 = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue) = numInv))
                                                                                    If r0 IsNot Nothing Then g.CurrentCell = g(1, r0.Index)
                                                                                    Ctl(l, "P03").PerformClick()
                                                                                    If l.Visible Then l.Close()
                                                                                End Sub
                                                    ' the type, then Enter: the card moves on to the invoice and opens its picker
                                                    TypeIn(f, "DG", "ACombo1", 3, 0, "91P")
                                                    Pump(300)
                                                    ' the invoice picked, paid in full, saved
                                                    TypeIn(f, "DG", "Text1", 8, 0, "115")
                                                    Ctl(f, "Send").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        ' MenuQ8 lists the settlement with the invoice's number and its value (4 × 25 with VAT: 115)
        Dim settled As List(Of Dictionary(Of String, String)) = Nothing
        DialogActions("FrmQA" & Lang() & "8") = Sub(f)
                                                    settled = ListRows(f)
                                                    f.Close()
                                                End Sub
        Click(item)
        CloseScreens()
        Assert.True(settled IsNot Nothing AndAlso settled.Any(Function(r) r(Caption("رقم الفاتورة", "Invoice No")) = numInv AndAlso Val(r(Caption("قيمة الفاتورة", "Invoice Total"))) = 115),
                    "MenuQ8 lists: " & If(settled Is Nothing, "", String.Join(" | ", settled.Select(Function(r) String.Join(";", r)))) & "; " & Report())
        Assert.True(picked.Any(Function(r) r.Split(";"c).Contains(numInv)), "the picker lists: " & String.Join(" | ", picked) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuE1 → the employee list → New → the employee card (FrmENA1): an employee with a monthly salary; MenuE4 → the
    ' wage-sheet list (FrmEAA4) for monthly salaries → New → the wage sheet (FrmENA4): its accounts, the employees
    ' added (OptionsA), saved → listed by MenuE4 and by MenuE5 (payments, FrmEAA5) → paid through its card (FrmENA5).
    <Fact>
    Public Sub WageSheetIsListedAndPaid()
        SignedIn()
        NewAccount("92", "H1 Wages")
        NewAccount("921", "H1 Salaries", "92")
        NewAccount("922", "H1 Payable", "92")
        NewAccount("923", "H1 Cash", "92")
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = "91E1"
                                                    Ctl(f, "SName").Text = "H1 Worker"
                                                    Ctl(f, "SMoney").SelectedIndex = 0
                                                    Ctl(f, "Option1").Checked = True
                                                    Ctl(f, "E_Salary").Text = "1000"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                End Sub
        Click(Main.MenuE1)
        CloseScreens()
        Dim listed4 = -1
        DialogActions("FrmEA" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    DialogActions("OptionsA") = Sub(o)
                                                                                  ' by salary, not by the attendance of the period
                                                                                  Ctl(o, "Check4").Checked = False
                                                                                  Ctl(o, "BtnOK").PerformClick()
                                                                              End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    listed4 = CType(Ctl(f, "DG"), DataGridView).RowCount
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "4") = Sub(f)
                                                    Ctl(f, "Code1").Text = "921"
                                                    Ctl(f, "Code2").Text = "922"
                                                    Ctl(f, "CmdAdd").PerformClick()
                                                    ' one hour at the monthly rate: the salary
                                                    TypeIn(f, "DG", "Text1", 4, 0, "1")
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE4)
        CloseScreens()
        Dim sheet = Rows(CompanyPath, "SELECT [UUID], [SSum] FROM [Emp_B] WHERE [Code1] = '921'")
        Assert.True(sheet.Rows.Count = 1, "no wage sheet; " & Report())
        Assert.Equal(1000.0, CDbl(sheet.Rows(0)("SSum")))
        Assert.True(listed4 = 1, "MenuE4 lists " & listed4 & " sheets")
        Dim listed5 = -1
        Dim info = ""
        DialogActions("FrmEA" & Lang() & "5") = Sub(f)
                                                    Ctl(f, "NumCode2").SelectedIndex = 1
                                                    listed5 = CType(Ctl(f, "DG"), DataGridView).RowCount
                                                    If listed5 > 0 Then Ctl(f, "P04").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "5") = Sub(f)
                                                    Ctl(f, "Code3").Text = "923"
                                                    TypeIn(f, "DG", "Text1", 7, 0, "1000")
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    info = String.Join(";", g.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE5)
        CloseScreens()
        Assert.True(listed5 = 1, "MenuE5 lists " & listed5 & " sheets")
        Dim paid = Rows(CompanyPath, "SELECT [SPaid] FROM [Emp_B] WHERE [UUID] = @p0", sheet.Rows(0)("UUID"))
        Assert.True(1000.0 = CDbl(paid.Rows(0)("SPaid")), info & " ## " & Report())
        Assert.Empty(Errors)
    End Sub

    ' Module14.Insert_To_Stock_H, as UpLoad_Invoice calls it with the portal's answer: the 18 values land in
    ' Stock_H's columns H_UUID to Others5 of the Access form, and the same invoice is not stored twice.
    <Fact>
    Public Sub UploadedInvoiceIsStoredInStockH()
        SignedIn()
        Dim uuid = "H1-" & Guid.NewGuid().ToString()
        Dim v = New String() {uuid, "Main branch", "0100000", "91-SUUDI", "HASH91", "PIH91", "QR91", "<Invoice/>", "ENC91", "inv91.xml", "7", "15/12/2026", "1:05", "REPORTED", "", "", "", ""}
        ACCOUNT.Module14.Insert_To_Stock_H(v)
        ACCOUNT.Module14.Insert_To_Stock_H(v)
        Dim t = Rows(CompanyPath, "SELECT * FROM [Stock_H] WHERE [H_UUID] = @p0", uuid)
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("H_UUID", t.Columns(0).ColumnName)
        Assert.Equal("HASH91", t.Rows(0)("InvoiceHash").ToString())
        Assert.Equal("QR91", t.Rows(0)("QRCode").ToString())
        Assert.Equal(7, CInt(t.Rows(0)("Uploaded")))
        Assert.Equal("REPORTED", t.Rows(0)("Others1").ToString())
        Assert.Empty(Errors)
    End Sub
End Class
