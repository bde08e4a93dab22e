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
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] IN ('فش', 'فم')")
        Dim money = Rows(CompanyPath, "SELECT [Money] FROM [ACC_Y]").Rows(0)(0).ToString()
        Dim bought = Invoice(Main.MenuI12, "فاتورة مشتريات", "12", "فش", item, 10, 5)
        Dim sold = Invoice(Main.MenuI11, "فاتورة مبيعات", "11", "فم", item, 4, 8)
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

    ' An invoice of the template's type named typeName, from its menu: the list's New, then the card: the cash box
    ' (11) as the account, one line typed (code, quantity, price), posted, saved. Returns its Stock_F row.
    Private Function Invoice(menu As ToolStripMenuItem, typeName As String, form As String, shortcut As String, item As String, qty As Double, price As Double) As DataRow
        Dim entry = menu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = typeName)
        Assert.True(entry IsNot Nothing, menu.Name & " lists no '" & typeName & "'")
        DialogActions("FrmSAA" & form) = Sub(f)
                                             Ctl(f, "P05").PerformClick()
                                             f.Close()
                                         End Sub
        DialogActions("FrmSNA" & form) = Sub(f)
                                             Ctl(f, "SCode").Text = "11"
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
        Dim head = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0", shortcut)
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
