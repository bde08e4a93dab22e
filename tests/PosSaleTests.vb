' The POS sale, run from FrmMain's menus as a user would: the accounts made in the account card, a POS type made
' in the style manager (MenuZ502) with its sales, cash box and VAT accounts, the cash customer set in MenuC1, two
' items made in the item card, then a sale of both through MenuI20 paid in cash (FrmSMA03), checked in the
' company file.
Public Class PosSaleTests
    Inherits JobTest

    ' MenuI20 → the POS list (FrmSAA20/FrmSAE20) → New → the POS card (FrmSNA20/FrmVELLANO20): two items by code, paid in cash through FrmSMA03 → the sale
    ' saved with no error box; its voucher posts the cash box Dr, sales Cr and VAT Cr, balanced, and the cash
    ' box's balance moved by the paid amount.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CashSaleDebitsTheCashBox(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim p = "97" & language, box = p & "1", sales = p & "2", vat = p & "3", cust = p & "4"
        TypedAccount(p, "H7 Funds " & p, "", 0)
        TypedAccount(box, "H7 Main till cash box " & box, p, 3)
        TypedAccount(sales, "H7 Sales " & sales, p, 0)
        TypedAccount(vat, "H7 VAT " & vat, p, 0)
        TypedAccount(cust, "H7 Cash customer " & cust, p, 0)
        Dim item1 = p & "01", item2 = p & "02", grp = "H7 Drinks " & language
        NewGroup(p & "9", grp)
        NewItem(item1, "H7 Cola " & language, grp, 10)
        NewItem(item2, "H7 Juice " & language, grp, 14)
        Dim sc1 = "PS" & language, name = "H7 POS " & language
        DialogActions("FrmZN" & Lang() & "502") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 0
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc1 & "E" : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "Note05").Text = sales
                                                      Ctl(f, "Note08").Text = box
                                                      Ctl(f, "Note11").Text = vat
                                                      Ctl(f, "Note22").Text = "15"
                                                      ' a journal voucher made and posted, the stock posted, VAT used
                                                      For k = 0 To 2
                                                          Ctl(f, "Note71_73").SetItemChecked(k, True)
                                                      Next
                                                      Ctl(f, "Note77").SetItemChecked(0, True)
                                                      Ctl(f, "Note78_81").SetItemChecked(0, True)
                                                      ' the item keys: size, font and the colours its colour buttons write
                                                      DialogActions("FrmButton" & Lang()) = Sub(b)
                                                                                                Ctl(b, "W").Text = "12" : Ctl(b, "H").Text = "8"
                                                                                                Ctl(b, "FSize2").Text = "10"
                                                                                                Ctl(b, "FColor2").Tag = "000; 000; 000"
                                                                                                Ctl(b, "BColor2").Tag = "255; 255; 255"
                                                                                                Ctl(b, "CmdOk").PerformClick()
                                                                                            End Sub
                                                      Ctl(f, "CmdButtons").PerformClick()
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ502)
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "Code10").Text = cust
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Dim item = Main.MenuI20.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, "MenuI20 lists no '" & name & "'; " & Report())
        Messages.Clear()
        Dim card = If(language = 0, "FrmSNA20", "FrmVELLANO20")
        DialogActions("FrmSA" & Lang() & "20") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        ' The sale is typed once the card has done loading (its Load pumps events while it lays out the group keys).
        DialogActions(card) = Sub(f)
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                  AddHandler t.Tick, Sub()
                                                         t.Stop() : t.Dispose()
                                                         PayCash(f, {item1, item2})
                                                     End Sub
                                  t.Start()
                              End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = card AndAlso f.Visible), 30)
        CloseScreens()
        Dim sale = Rows(CompanyPath, "SELECT [UUID], [SolNet], [CodeInv], [SolPay] FROM [Stock_F] WHERE [NoInv] = @p0", sc1)
        Assert.True(sale.Rows.Count = 1, sale.Rows.Count & " sales; " & Report())
        Dim uuid = sale.Rows(0)("UUID").ToString()
        Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0", uuid)
        Dim dump = String.Join("; ", lines.Rows.Cast(Of DataRow).Select(Function(r) r("Code").ToString() & " " & r("Maden").ToString() & "/" & r("Daen").ToString()))
        ' No message but the cash drawer's: it is opened through winspool, which this machine lacks.
        Assert.True(Messages.All(Function(m) m.Contains("winspool")), "messages: " & String.Join(" / ", Messages) & "; lines " & dump)
        Dim side = Function(code As String, col As String) lines.Rows.Cast(Of DataRow).Where(Function(r) r("Code").ToString() = code).Sum(Function(r) Val(r(col).ToString()))
        Assert.True(side(box, "Maden") = 27.6, "box Dr; lines " & dump)
        Assert.True(side(sales, "Daen") = 24, "sales Cr; lines " & dump)
        Assert.True(side(vat, "Daen") = 3.6, "VAT Cr; lines " & dump)
        Assert.Equal(lines.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("Maden").ToString())), lines.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("Daen").ToString())), 2)
        Assert.Equal(27.6, Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = @p0", box).Rows(0)(0).ToString()), 2)
        Assert.Empty(Errors)
    End Sub

    ' MenuI20 → the new file's own POS type (نقطة بيع / Point of Sale: the chart's sales 31, cash box 11, VAT 22)
    ' → the POS card: an item at 4 sold to the chart's customers account (MenuC1's cash customer) and paid in cash →
    ' the pay screen lists the chart's cash box, the sale's entry is balanced and debits the box 4.6.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TemplateTypeDebitsTheChartsCashBox(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "96" & language & "01"
        NewGroup("96" & language, "H7 Snacks " & language)
        NewItem(code, "H7 Crisps " & language, "H7 Snacks " & language, 4)
        Dim item = Main.MenuI20.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "نقطة بيع", "Point of Sale"))
        Assert.True(item IsNot Nothing, "MenuI20 lists no template type; " & Report())
        ' the chart's customers account as the cash customer (MenuC1)
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "Code10").Text = "13"
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Dim before = Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = '11'").Rows(0)(0).ToString())
        Messages.Clear()
        Dim card = If(language = 0, "FrmSNA20", "FrmVELLANO20")
        DialogActions("FrmSA" & Lang() & "20") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(card) = Sub(f)
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                  AddHandler t.Tick, Sub()
                                                         t.Stop() : t.Dispose()
                                                         PayCash(f, {code})
                                                     End Sub
                                  t.Start()
                              End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = card AndAlso f.Visible), 30)
        CloseScreens()
        Dim sale = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [UUID] IN (SELECT [G_UUID] FROM [Stock_G] WHERE [Code] = @p0)", code)
        Assert.True(sale.Rows.Count = 1, sale.Rows.Count & " sales; " & Report())
        Dim lines = Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0", sale.Rows(0)(0).ToString())
        Dim dump = String.Join("; ", lines.Rows.Cast(Of DataRow).Select(Function(r) r("Code").ToString() & " " & r("Maden").ToString() & "/" & r("Daen").ToString()))
        Dim side = Function(c As String, col As String) lines.Rows.Cast(Of DataRow).Where(Function(r) r("Code").ToString() = c).Sum(Function(r) Val(r(col).ToString()))
        Assert.True(side("11", "Maden") = 4.6 AndAlso side("31", "Daen") = 4 AndAlso side("22", "Daen") = 0.6, "lines " & dump & "; " & Report())
        Assert.Equal(lines.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("Maden").ToString())), lines.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("Daen").ToString())), 2)
        Assert.Equal(before + 4.6, Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = '11'").Rows(0)(0).ToString()), 2)
        Assert.Empty(Errors)
    End Sub

    ' MenuI20 → the template POS type → the POS card: an item at 4, a 10% discount through the discount's keypad
    ' (Label20 → FrmCalc), then -5% there → the discount (SolH) is cleared and the 5% charge (0.2) is in SolOther,
    ' so the net does not keep the old discount.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub NegativePercentReplacesTheDiscount(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "94" & language & "01"
        NewGroup("94" & language, "H7 Nuts " & language)
        NewItem(code, "H7 Almonds " & language, "H7 Nuts " & language, 4)
        Dim item = Main.MenuI20.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = If(language = 0, "نقطة بيع", "Point of Sale"))
        Dim card = If(language = 0, "FrmSNA20", "FrmVELLANO20"), got = ""
        DialogActions("FrmSA" & Lang() & "20") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(card) = Sub(f)
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                  AddHandler t.Tick, Sub()
                                                         t.Stop() : t.Dispose()
                                                         Ctl(f, "Option2").Checked = True
                                                         Ctl(f, "BBarCode").Text = code
                                                         Key(Ctl(f, "BBarCode"), Keys.Enter)
                                                         For Each pc In {"10", "-5"}
                                                             DialogActions("FrmCalc") = Sub(c)
                                                                                            Ctl(c, "BtnClear").PerformClick()
                                                                                            Ctl(c, "Text1").Text = pc.TrimStart("-"c)
                                                                                            Ctl(c, "BtnPercent").PerformClick()
                                                                                            If pc.StartsWith("-") Then Ctl(c, "BtnSign").PerformClick()
                                                                                            Ctl(c, "BtnOK").PerformClick()
                                                                                        End Sub
                                                             GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "Label20"), {EventArgs.Empty})
                                                             got &= pc & ": " & Val(Ctl(f, "SolH").Text) & "|" & Val(Ctl(f, "SolOther").Text) & " "
                                                         Next
                                                         ' closed unsaved
                                                         f.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                         f.Close()
                                                     End Sub
                                  t.Start()
                              End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = card AndAlso f.Visible), 30)
        CloseScreens()
        Assert.Equal("10: 0.4|0 -5: 0|0.2 ", got)
    End Sub

    ' An uploaded sale (a Stock_H row for it) reopened from the POS list → the card's search key opens the payments
    ' screen (FrmSMA00) → closed with Yes at its exit prompt → the old lines are reversed before they are written
    ' again: the item's stock is what the one sale left, not taken twice.
    <Fact>
    Public Sub UploadedSaveAtExitLeavesTheStockOfOneSale()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim code = "95001"
        NewGroup("950", "H7 Sweets")
        NewItem(code, "H7 Toffee", "H7 Sweets", 4)
        DialogActions("FrmCNA1") = Sub(f)
                                       Ctl(f, "Code10").Text = "13"
                                       Ctl(f, "CmdSave").PerformClick()
                                       Ctl(f, "CmdExit").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuC1)
        Dim item = Main.MenuI20.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "نقطة بيع")
        DialogActions("FrmSAA20") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmSNA20") = Sub(f)
                                        Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                        AddHandler t.Tick, Sub()
                                                               t.Stop() : t.Dispose()
                                                               PayCash(f, {code})
                                                           End Sub
                                        t.Start()
                                    End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "FrmSNA20" AndAlso f.Visible), 30)
        CloseScreens()
        Dim uuid = Rows(CompanyPath, "SELECT [G_UUID] FROM [Stock_G] WHERE [Code] = @p0", code).Rows(0)(0).ToString()
        Dim stock = Function() String.Join("|", Rows(CompanyPath, "SELECT [NumIn1], [NumOut1], [NumNow1], [UNumIn1], [UNumOut1] FROM [Stock_A] WHERE [Code] = @p0", code).Rows(0).ItemArray.Select(Function(v) Val(v.ToString())))
        Dim sold = stock()
        Assert.True(sold <> "0|0|0|0|0", "the sale moved no stock; " & Report())
        Rows(CompanyPath, "INSERT INTO [Stock_H] ([H_UUID], [InvTypeName], [QRCode]) VALUES (@p0, @p1, 'QR')", uuid, ACCOUNT.MdlConnection.Users_PartName)
        Dim opened = False
        DialogActions("FrmSAA20") = Sub(f)
                                        Dim g As DataGridView = Ctl(f, "DG")
                                        Dim r = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = uuid)
                                        g.CurrentCell = r.Cells(g.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                                        Ctl(f, "P04").PerformClick()
                                        f.Close()
                                    End Sub
        ' the payments screen closed as a user does: its exit prompt is answered Yes (the first button)
        DialogActions("FrmSMA00") = Sub(d)
                                        opened = True
                                        d.Close()
                                    End Sub
        DialogActions("FrmSNA20") = Sub(f)
                                        Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                        AddHandler t.Tick, Sub()
                                                               t.Stop() : t.Dispose()
                                                               Ctl(f, "CmdSearch").GetType().GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "CmdSearch"), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                                                               Pump(500)
                                                               f.Close()
                                                           End Sub
                                        t.Start()
                                    End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "FrmSNA20" AndAlso f.Visible), 30)
        CloseScreens()
        Rows(CompanyPath, "DELETE FROM [Stock_H] WHERE [H_UUID] = @p0", uuid)
        Assert.True(opened, "FrmSMA00 did not open; " & Report())
        Assert.True(stock() = sold, "stock " & stock() & ", after the sale " & sold & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuZ502 (the style manager) → its key layout (CmdButtons → FrmButtonA/FrmButtonE): a shown key selected, then a
    ' hidden one, and a shortcut picked → the hidden key takes the shortcut and the shown key keeps its own.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub KeyLayoutGivesTheShortcutToTheHiddenKeySelected(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim shownBefore As String = Nothing, shownAfter As String = Nothing, hiddenAfter As String = Nothing, pick As String = Nothing
        DialogActions("FrmZN" & Lang() & "502") = Sub(f)
                                                      DialogActions("FrmButton" & Lang()) = Sub(b)
                                                                                                Dim l1 As ListBox = Ctl(b, "List1"), l2 As ListBox = Ctl(b, "List2")
                                                                                                ' a shown key made hidden when none is
                                                                                                If l1.Items.Count = 0 AndAlso l2.Items.Count > 1 Then l2.SelectedIndex = l2.Items.Count - 1 : Ctl(b, "Button1").PerformClick()
                                                                                                If l1.Items.Count > 0 AndAlso l2.Items.Count > 0 Then
                                                                                                    Dim shortOf = Function(t As Object) ACCOUNT.MdlConnection.Temp_POS_Rec.ButtonsShort(Array.IndexOf(ACCOUNT.MdlConnection.Temp_POS_Rec.ButtonsText, CStr(t)))
                                                                                                    l2.SelectedIndex = 0
                                                                                                    shownBefore = shortOf(l2.SelectedItem)
                                                                                                    l1.SelectedIndex = 0
                                                                                                    pick = {"X", "Y", "Z"}.First(Function(k) k <> shownBefore AndAlso k <> shortOf(l1.SelectedItem))
                                                                                                    CType(Ctl(b, "Short1"), ComboBox).SelectedItem = pick
                                                                                                    shownAfter = shortOf(l2.SelectedItem)
                                                                                                    hiddenAfter = shortOf(l1.SelectedItem)
                                                                                                End If
                                                                                                Ctl(b, "CmdCancel").PerformClick()
                                                                                            End Sub
                                                      Ctl(f, "CmdButtons").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Click(Main.MenuZ502)
        CloseScreens()
        Assert.True(pick IsNot Nothing, "the key layout has no shown and hidden keys; " & Report())
        Assert.True(hiddenAfter = pick AndAlso shownAfter = shownBefore, "the hidden key's shortcut is '" & hiddenAfter & "', the shown key's '" & shownAfter & "' (was '" & shownBefore & "'); " & Report())
    End Sub

    ' The POS card: the items by code (Option2), then paid in cash (CmdPCash → FrmSMA03, the full amount).
    Private Sub PayCash(f As Form, codes() As String)
        Ctl(f, "Option2").Checked = True
        For Each code In codes
            Ctl(f, "BBarCode").Text = code
            Key(Ctl(f, "BBarCode"), Keys.Enter)
        Next
        ' grid work is off in these types (row 154): a double-click on a price cell opens no price list
        Dim g As DataGridView = Ctl(f, "DG1")
        DialogActions("FrmPrice" & Lang()) = Sub(d)
                                                 Messages.Add("price list")
                                                 d.Close()
                                             End Sub
        g.CurrentCell = g(11, 0)
        g.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(11, 0)})
        ' FrmSME03 is FrmSMA03 with English texts
        DialogActions("FrmSMA03") = Sub(d) Ctl(d, "CmdPrint").PerformClick()
        ' the bill's printer is asked for after the save (this machine has none): no printer
        DialogActions("FrmPrice" & Lang()) = Sub(d) d.Close()
        Ctl(f, "CmdPCash").PerformClick()
        Pump(500)
        f.Close()
    End Sub

    ' The account card (MenuA01) as Session.NewAccount, with the account's kind (3: a cash box) chosen.
    Private Sub TypedAccount(code As String, name As String, parent As String, kind As Integer)
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "NewAC").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "01") = Sub(f)
                                                     Ctl(f, If(parent = "", "Option1", "Option2")).Checked = True
                                                     Ctl(f, "CodeR").Text = parent
                                                     Ctl(f, "SCode").Text = code
                                                     Ctl(f, "SName").Text = name
                                                     Ctl(f, "Money").SelectedIndex = 0
                                                     Ctl(f, "SNoNameE").SelectedIndex = kind
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = @p0", code).Rows.Count > 0), "account " & code & " not saved")
        CloseScreens()
    End Sub

    ' MenuC3 → the item groups (FrmCAA3/FrmCAE3) → New → the group card (FrmCNA3/FrmCNE3): code and name saved.
    Private Sub NewGroup(code As String, name As String)
        Rows(CompanyPath, "DELETE FROM [Stock_W] WHERE [Code] = @p0", code)
        DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmCN" & Lang() & "3") = Sub(f)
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

    ' MenuB1 → the item list (FrmBAA1/FrmBAE1) → New → the item card (FrmBNA1/FrmBNE1): code, name, group, unit, VAT 15 and the retail price, saved.
    Private Sub NewItem(code As String, name As String, grp As String, price As Double)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmBN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "NameA").Text = name
                                                    Ctl(f, "NameE").Text = name
                                                    Ctl(f, "SGroup").Text = grp
                                                    Ctl(f, "Mensure").Text = "Piece"
                                                    Ctl(f, "VAT").Text = "15"
                                                    Dim g As DataGridView = Ctl(f, "DG5")
                                                    ' the retail price (row 14), the price kind a new customer account takes
                                                    g(1, 14).Value = price.ToString()
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuB1)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [Stock_A] WHERE [Code] = @p0", code).Rows.Count > 0), "item " & code & " not saved; " & Report())
        CloseScreens()
    End Sub
End Class
