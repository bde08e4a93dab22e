' Invoice jobs, run from FrmMain's menus as a user would and checked in the company file: the document types of the
' style managers (MenuZ501–Z510) and the invoices, orders and contracts entered under the menus that list them.
Public Class InvoiceJobsTests
    Inherits JobTest

    ' MenuZ501 (FrmZNA501/FrmZNE501): a type with no name is refused, a sales type (kind 1) saved appears under
    ' MenuI11, and a second type with its first shortcut is refused: one ACC_T row of that shortcut stays.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub StyleManagerSavesAType(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim sc1 = "H9T" & language, sc2 = "H9TE" & language, name = "H9 Type " & language
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", sc1)
        Dim refusedEmpty = 0, refusedTwin = 0
        DialogActions("FrmZN" & Lang() & "501") = Sub(f)
                                                      ' no name: refused
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 1
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "NumDoc02").Text = sc2
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      refusedEmpty = Rows(CompanyPath, "SELECT * FROM [ACC_T] WHERE [NumDoc] = @p0", sc1).Rows.Count
                                                      Ctl(f, "Note01").Text = name : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      ' the same first shortcut again: refused
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 1
                                                      Ctl(f, "NumDoc01").Text = sc1 : Ctl(f, "NumDoc02").Text = sc2 & "X"
                                                      Ctl(f, "Note01").Text = name & "X" : Ctl(f, "Note02").Text = name & "X"
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      refusedTwin = Messages.Count
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Messages.Clear()
        Click(Main.MenuZ501)
        CloseScreens()
        Assert.Equal(0, refusedEmpty)
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0", sc1).Rows.Count)
        Assert.Equal(0, Rows(CompanyPath, "SELECT * FROM [ACC_T] WHERE [NumDoc] = @p0", sc2 & "X").Rows.Count)
        Assert.True(Main.MenuI11.DropDownItems.OfType(Of ToolStripMenuItem).Any(Function(i) i.Text = name), "MenuI11 lists no '" & name & "'; " & Report())
        Assert.False(Main.MenuI11.DropDownItems.OfType(Of ToolStripMenuItem).Any(Function(i) i.Text = name & "X"))
        Assert.True(refusedTwin >= 2, "messages: " & String.Join(" / ", Messages))
        Assert.Empty(Errors)
    End Sub

    ' MenuZ501, MenuZ502 and MenuZ503 (FrmZNA501/FrmZNE501, FrmZNA502/FrmZNE502, FrmZNA503/FrmZNE503): a new type
    ' saved while the second column list (List 108 of POS.dat) holds only 5 rows, so that seeding its 20 column rows
    ' fails: the failure is shown and the type's first shortcut is not written as if it were saved.
    <Theory>
    <InlineData("501", 0)>
    <InlineData("501", 1)>
    <InlineData("502", 0)>
    <InlineData("502", 1)>
    <InlineData("503", 0)>
    <InlineData("503", 1)>
    Public Sub StyleManagerReportsAFailedSave(form As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim pos = Path.Combine(Application.StartupPath, "POS.dat"), sc = "H9F" & form & language
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", sc)
        Dim top = Rows(CompanyPath, "SELECT MAX([NumK]) AS [M] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101").Rows(0)("M")
        Dim saved = -1, shown = 0
        Try
            DialogActions("FrmZN" & Lang() & form) = Sub(f)
                                                         Ctl(f, "CmdNew").PerformClick()
                                                         Ctl(f, "NoInv").SelectedIndex = 1
                                                         Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = "H9 Failed " & form
                                                         Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = "H9 Failed " & form
                                                         Rows(pos, "UPDATE [List] SET [Table_Number] = -108 WHERE [Table_Number] = 108 AND [Id] NOT IN (SELECT [Id] FROM [List] WHERE [Table_Number] = 108 ORDER BY [Def_Serial_Number] LIMIT 5)")
                                                         Messages.Clear()
                                                         Ctl(f, "CmdSave").PerformClick()
                                                         shown = Messages.Count
                                                         saved = Rows(CompanyPath, "SELECT * FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0", sc).Rows.Count
                                                         Rows(pos, "UPDATE [List] SET [Table_Number] = 108 WHERE [Table_Number] = -108")
                                                         Ctl(f, "CmdExit").PerformClick()
                                                         If f.Visible Then f.Close()
                                                     End Sub
            Click(If(form = "501", Main.MenuZ501, If(form = "502", Main.MenuZ502, Main.MenuZ503)))
            CloseScreens()
        Finally
            Rows(pos, "UPDATE [List] SET [Table_Number] = 108 WHERE [Table_Number] = -108")
            Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] >= 101 AND [Num] <= 217 AND [NumK] > @p0", If(IsDBNull(top), 0, top))
        End Try
        Assert.Equal(0, saved)
        Assert.True(shown >= 1, "no message; " & Report())
    End Sub

    ' MenuZ501 → a saved type's commission and other-tax dialogs (Label06 → FrmZMA501/FrmZME501, Label10 →
    ' FrmZMA502/FrmZME502): a rate too large for a number (1e400) is reported and the dialog stays open; a plain
    ' rate then is saved and closes it.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TaxDialogsReportARateTooLarge(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewType(Main.MenuZ501, "501", 1, "H9R" & language, "H9 Rates " & language, Main.MenuI11)
        Dim log As New List(Of String)
        For Each d In {"501|Comm1|Label06", "502|TAX1|Label10"}
            Dim p = d.Split("|"c)
            DialogActions("FrmZM" & Lang() & p(0)) = Sub(g)
                                                         Messages.Clear()
                                                         Ctl(g, p(1)).Text = "1e400"
                                                         Ctl(g, "BtnOK").PerformClick()
                                                         log.Add(p(0) & ": " & Messages.Count & " " & g.Visible)
                                                         Ctl(g, p(1)).Text = "5"
                                                         Ctl(g, "BtnOK").PerformClick()
                                                         log.Add(p(0) & ": " & g.Visible)
                                                     End Sub
        Next
        DialogActions("FrmZN" & Lang() & "501") = Sub(f)
                                                      Dim click = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                      click.Invoke(Ctl(f, "Label06"), {EventArgs.Empty})
                                                      click.Invoke(Ctl(f, "Label10"), {EventArgs.Empty})
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Click(Main.MenuZ501)
        CloseScreens()
        Assert.Equal("501: 1 True|501: False|502: 1 True|502: False", String.Join("|", log))
    End Sub

    ' A document type made in a style manager (MenuZ501–Z510: form number, kind index), returned as the item that
    ' its menu lists.
    Private Function NewType(manager As ToolStripMenuItem, form As String, kind As Integer, shortcut As String, name As String, menu As ToolStripMenuItem, Optional goods As String = "", Optional more As Action(Of Form) = Nothing) As ToolStripMenuItem
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", shortcut)
        DialogActions("FrmZN" & Lang() & form) = Sub(f)
                                                     Ctl(f, "CmdNew").PerformClick()
                                                     Ctl(f, "NoInv").SelectedIndex = kind
                                                     Ctl(f, "NumDoc01").Text = shortcut : Ctl(f, "Note01").Text = name
                                                     Ctl(f, "NumDoc02").Text = shortcut & "E" : Ctl(f, "Note02").Text = name
                                                     ' an order type's pricing methods picked (an order type saved without them can't be read: -1 overflows
                                                     ' Order_Rec's Byte fields)
                                                     If form = "503" Then Ctl(f, "Note05").SelectedIndex = 0 : Ctl(f, "Note06").SelectedIndex = 0 : Ctl(f, "Note51").SelectedIndex = 0
                                                     ' the goods account, the entries made and posted and the stores moved by themselves
                                                     If goods <> "" Then
                                                         Ctl(f, "Note05").Text = goods
                                                         Ctl(f, "Note19").Text = "0"
                                                         Ctl(f, "Note54_58").SetItemChecked(0, True)
                                                         Ctl(f, "Note54_58").SetItemChecked(1, True)
                                                         Ctl(f, "Note67").SetItemChecked(0, True)
                                                     End If
                                                     If more IsNot Nothing Then more(f)
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(manager)
        CloseScreens()
        Dim item = menu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, menu.Name & " lists no '" & name & "'; " & Report())
        Return item
    End Function

    ' A cell of a card's item grid typed into as a user does: F2 opens the editor (Text1 for DG1), Enter writes it back.
    Private Sub Cell(card As Form, col As Integer, row As Integer, value As String, Optional grid As String = "DG1")
        Dim g As DataGridView = Ctl(card, grid)
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text" & grid.Substring(2))
        t.Text = value
        Key(t, Keys.Enter)
    End Sub

    ' The type made in MenuZ501 (kind 1, a sale) → MenuI11 → its list (FrmSAA11/FrmSAE11) → New → the sales card:
    ' a customer account, 4 of an item at 8, posted → one Stock_F invoice of 32, its Stock_G line, its ACC_E entries
    ' (the customer debited 32) and the item's stock out by 4; its print (CmdPrint → FrmRepA, the preview → FrmReport)
    ' shows the line in the preview's Stock_F_G table, though the card clears what it read once the preview is up;
    ' the preview's Print sends the page to the PDF printer as one picture.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesInvoicePostsAndMovesStock(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, cust = grp & "8", sales = grp & "9", item = "99" & language & "1", sc = "H9S" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewGroup("99" & language, "H9 Group " & language)
        NewItem(item, "H9 Item " & item, "H9 Group " & language, 8)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ501, "501", 1, sc, "H9 Sale " & language, Main.MenuI11, sales)
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        Dim previewed As String = Nothing, folder = OutsideServicesTests.PdfFolder(), since = DateTime.Now.AddSeconds(-1)
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA11" OrElse f.Name = "FrmVELLANO11" Then
                          ' the type names no currency: the user picks one
                          Ctl(f, "SMoney").SelectedIndex = 0
                          Ctl(f, "SCode").Text = cust
                          Cell(f, 2, 0, item)
                          Cell(f, 8, 0, "4")
                          Cell(f, 11, 0, "8")
                          Ctl(f, "Send").Checked = True
                          Ctl(f, "CmdSave").PerformClick()
                          DialogActions("FrmRep" & Lang()) = Sub(r) Ctl(r, "OK_Button").PerformClick()
                          Ctl(f, "CmdPrint").PerformClick()
                          Dim viewer = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Name = "FrmReport").Select(Function(x) CType(Ctl(x, "CrystalReportViewer1"), Control)).FirstOrDefault()
                          Dim tab = viewer?.Controls.OfType(Of TabControl).First().TabPages.Cast(Of TabPage).FirstOrDefault(Function(t) t.Text.StartsWith("Stock_F_G "))
                          If tab IsNot Nothing Then previewed = String.Join(" ", tab.Controls.OfType(Of DataGridView).First().Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("G_Code").Value & "x" & r.Cells("Qty").Value))
                          viewer?.Controls.OfType(Of ToolStrip).First().Items(0).PerformClick()
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
        Dim uuid = head.Rows(0)("UUID").ToString()
        Dim line = Rows(CompanyPath, "SELECT [Code], [Qty], [UPrice] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid)
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & r(1).ToString() & "/" & r(2).ToString()))
        Dim stock = Rows(CompanyPath, "SELECT [NumIn1], [NumOut1], [NumNow1] FROM [Stock_A] WHERE [Code] = @p0", item).Rows(0)
        Assert.Equal(32.0, Val(head.Rows(0)("SolNet").ToString()))
        Assert.Equal(item & "|4|8", String.Join("|", line.Rows(0).ItemArray.Select(Function(v) v.ToString())))
        Assert.Equal(cust & ":32/0 " & sales & ":0/32", entries)
        Assert.Equal("0|4|-4", String.Join("|", stock.ItemArray.Select(Function(v) v.ToString())))
        Assert.Equal(32.0, Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = @p0", cust).Rows(0)(0).ToString()))
        Assert.Equal(item & "x4", previewed)
        Dim printed As String = Nothing
        WaitFor(Function()
                    printed = IO.Directory.GetFiles(folder, "*.pdf").Where(Function(p) IO.File.GetLastWriteTime(p) >= since AndAlso IO.File.ReadAllText(p).Contains("%%EOF")).OrderBy(AddressOf IO.File.GetLastWriteTime).LastOrDefault()
                    Return printed IsNot Nothing
                End Function, 30)
        Assert.True(printed IsNot Nothing, "nothing printed in " & folder)
        ' one page, the report's page picture (not text the printer draws)
        Dim pdf = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(printed))
        Assert.Equal("1 page, 1 image", Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page(?!s)").Count & " page, " & Text.RegularExpressions.Regex.Matches(pdf, "/Subtype\s*/Image").Count & " image")
        Assert.Empty(Errors)
    End Sub

    ' A sale (a type made in MenuZ501, through the sales card) to a customer named O'Brien of an item named Baker's
    ' Tea, its line noted "O'Brien's gift": its Stock_G line keeps the item's name and the note, and its ACC_E entries
    ' the customer's name.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SalesInvoiceKeepsNamesWithAnApostrophe(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, cust = grp & "7", sales = grp & "9", item = "99" & language & "3", sc = "H9Q" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 O'Brien " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewGroup("99" & language, "H9 Group " & language)
        NewItem(item, "H9 Baker's Tea " & item, "H9 Group " & language, 5)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ501, "501", 1, sc, "H9 Sale Q" & language, Main.MenuI11, sales)
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA11" OrElse f.Name = "FrmVELLANO11" Then
                          Ctl(f, "SMoney").SelectedIndex = 0
                          Ctl(f, "SCode").Text = cust
                          Cell(f, 2, 0, item)
                          Cell(f, 8, 0, "2")
                          Cell(f, 11, 0, "5")
                          Cell(f, 16, 0, "O'Brien's gift")
                          Ctl(f, "Send").Checked = True
                          Ctl(f, "CmdSave").PerformClick()
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
        Dim uuid = head.Rows(0)("UUID").ToString()
        Dim line = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Name], [Note] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Name] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & r(1).ToString()))
        Assert.Equal(item & "|H9 Baker's Tea " & item & "|O'Brien's gift", line)
        Assert.Equal(cust & ":H9 O'Brien " & cust & " " & sales & ":H9 Sales " & sales, entries)
        Assert.Empty(Errors)
    End Sub

    ' A sales order type (MenuZ503, kind 1) → MenuI51 → its list (FrmSAA50/FrmSAE50) → New → the order card: 3 of an
    ' item at 10 for a customer, saved; then Change → the options dialog (OptionsA/OptionsE): into a sales invoice of
    ' a sales type, from another warehouse → the order's Stock_F row is now that invoice (CodeInv 1, its shortcut, the
    ' order's number kept in NumOrder), its line in that warehouse, with its entries (the customer debited 30) and the
    ' stock out by 3.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OrderIsConvertedIntoAnInvoice(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, cust = grp & "8", sales = grp & "9", item = "99" & language & "2"
        Dim scInv = "H9OI" & language, scOrder = "H9O" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewGroup("99" & language, "H9 Group " & language)
        NewItem(item, "H9 Item " & item, "H9 Group " & language, 10)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] IN (@p0, @p1)", scInv, scOrder)
        Rows(CompanyPath, "INSERT INTO [Stock_V] ([Code], [Name]) SELECT '99', 'H9 Store' WHERE NOT EXISTS (SELECT 1 FROM [Stock_V] WHERE [Name] = 'H9 Store')")
        NewType(Main.MenuZ501, "501", 1, scInv, "H9 Order sale " & language, Main.MenuI11, sales)
        Dim entry = NewType(Main.MenuZ503, "503", 1, scOrder, "H9 Order " & language, Main.MenuI51)
        Messages.Clear()
        Dim number As String = Nothing
        DialogActions("FrmSA" & Lang() & "50") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("Options" & Lang()) = Sub(f)
                                                Ctl(f, "Option2").Checked = True
                                                Ctl(f, "SStock1").Text = "H9 Store"
                                                ' the English list shows the types' second shortcuts
                                                Ctl(f, "NoInv2").Text = If(language = 0, scInv, scInv & "E")
                                                Ctl(f, "BtnOK").PerformClick()
                                            End Sub
        DialogActions(If(language = 0, "FrmSNA50", "FrmVELLANO50")) =
            Sub(f)
                Ctl(f, "SMoney").SelectedIndex = 0
                Ctl(f, "SCode").Text = cust
                Cell(f, 2, 0, item)
                Cell(f, 8, 0, "3")
                Cell(f, 11, 0, "10")
                Ctl(f, "CmdSave").PerformClick()
                number = Ctl(f, "NumInv").Text
                Ctl(f, "CmdChange").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        ' the invoice made opens in its own card
        DialogActions(If(language = 0, "FrmSNA11", "FrmVELLANO11")) = Sub(f)
                                                                          Ctl(f, "CmdExit").PerformClick()
                                                                          If f.Visible Then f.Close()
                                                                      End Sub
        Click(entry)
        CloseScreens()
        Dim inv = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] IN (@p0, @p1)", scInv, scOrder)
        Assert.True(inv.Rows.Count = 1 AndAlso inv.Rows(0)("NoInv").ToString() = scInv, inv.Rows.Count & " rows; " & Report())
        Dim uuid = inv.Rows(0)("UUID").ToString()
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & r(1).ToString() & "/" & r(2).ToString()))
        Dim stock = Rows(CompanyPath, "SELECT [NumIn1], [NumOut1], [NumNow1] FROM [Stock_A] WHERE [Code] = @p0", item).Rows(0)
        Dim line = Rows(CompanyPath, "SELECT [Code], [Qty], [UPrice], [Stock] FROM [Stock_G] WHERE [G_UUID] = @p0", uuid)
        Assert.Equal("1|" & number & "|30", String.Join("|", {inv.Rows(0)("CodeInv"), inv.Rows(0)("NumOrder"), inv.Rows(0)("SolNet")}.Select(Function(v) Val(v.ToString()).ToString())))
        Assert.Equal(item & "|3|10|H9 Store", String.Join("|", line.Rows(0).ItemArray.Select(Function(v) v.ToString())))
        Assert.Equal(cust & ":30/0 " & sales & ":0/30", entries)
        Assert.Equal("0|3|-3", String.Join("|", stock.ItemArray.Select(Function(v) v.ToString())))
        Assert.Empty(Errors)
    End Sub

    ' A horizontal sales type (MenuZ507, kind 2: goods account, VAT account, VAT 15%, entries made from the totals) →
    ' MenuI71 → its list (FrmSAA70/FrmSAE70) → New → the horizontal card: a customer and a total of 100 before VAT →
    ' saved: one Stock_F invoice with its VAT of 15 and net of 115, and its entries (the customer debited 115, the
    ' goods account credited 100, the VAT account 15).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub HorizontalInvoiceAddsVat(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & language, cust = grp & "8", sales = grp & "9", vat = "99" & (language + 6), sc = "H9H" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewAccount(vat, "H9 VAT " & vat)
        NewAccount(vat & "1", "H9 VAT " & vat & "1", vat)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ507, "507", 2, sc, "H9 Horizontal " & language, Main.MenuI71, "",
                            Sub(f)
                                Ctl(f, "Note105").Text = sales
                                Ctl(f, "Note109").Text = vat & "1"
                                Ctl(f, "Note110").SelectedIndex = 0
                                Ctl(f, "Note113").Text = "15"
                                ' option 7 (Check(6)): the entries made from the totals
                                Ctl(f, "ListChecks").SetItemChecked(5, True)
                            End Sub)
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "70") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA70", "FrmVELLANO70")) =
            Sub(f)
                Ctl(f, "SCode").Text = cust
                ' VAT charged (the card starts with "no VAT" ticked), on a total without VAT
                Ctl(f, "TSaleE2").Checked = False
                ' and carried into the entries
                Ctl(f, "TSaleE1").Checked = True
                Ctl(f, "Audit").Checked = True
                Ctl(f, "Total").Text = "100"
                Ctl(f, "CmdSave").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Dim inv = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(inv.Rows.Count = 1, inv.Rows.Count & " invoices; " & Report())
        Assert.Equal("100|15|115", String.Join("|", {"Total", "MVAT", "SolNet"}.Select(Function(c) Val(inv.Rows(0)(c).ToString()).ToString())))
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", inv.Rows(0)("UUID").ToString()).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & r(1).ToString() & "/" & r(2).ToString()))
        Assert.Equal(cust & ":115/0 " & sales & ":0/100 " & vat & "1:0/15", entries)
        Assert.Empty(Errors)
    End Sub

    ' A sale of 4 of one item (as in SalesInvoicePostsAndMovesStock); MenuZ90 (FrmZAA90/FrmZAE90) moves that item's
    ' movements to a second item → the invoice's Stock_G line now names the second item, with its name.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ItemMovesAreMovedToAnotherItem(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 4), cust = grp & "8", sales = grp & "9", a = grp & "1", b = grp & "2", sc = "H9Z" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewGroup(grp, "H9 Group " & grp)
        NewItem(a, "H9 Item " & a, "H9 Group " & grp, 8)
        NewItem(b, "H9 Item " & b, "H9 Group " & grp, 9)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ501, "501", 1, sc, "H9 Sale Z " & language, Main.MenuI11, sales)
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA11" OrElse f.Name = "FrmVELLANO11" Then
                          Ctl(f, "SMoney").SelectedIndex = 0
                          Ctl(f, "SCode").Text = cust
                          Cell(f, 2, 0, a)
                          Cell(f, 8, 0, "4")
                          Cell(f, 11, 0, "8")
                          Ctl(f, "Send").Checked = True
                          Ctl(f, "CmdSave").PerformClick()
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
        Dim line = Function() String.Join("|", Rows(CompanyPath, "SELECT [Code], [Name], [Qty] FROM [Stock_G] WHERE [G_UUID] = @p0", head.Rows(0)(0)).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & "|" & r(1).ToString() & "|" & Val(r(2).ToString())))
        Assert.Equal(a & "|H9 Item " & a & "|4", line())
        DialogActions("FrmZA" & Lang() & "90") = Sub(f)
                                                     Ctl(f, "F_Code").Text = a
                                                     Ctl(f, "T_Code").Text = b
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuZ90)
        CloseScreens()
        Assert.True(line() = b & "|H9 Item " & b & "|4", "after MenuZ90: '" & line() & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' The sales card's discount command (CmdCDiscount) on a discount of -10 (a charge of 10% in SolOther): 4 of an
    ' item at 8 become 4 at 8.8, and the charge is not kept in SolOther besides → the invoice's net is 35.2.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub DiscountCommandTakesAChargeIntoThePrices(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 2), cust = grp & "8", sales = grp & "9", item = grp & "1", sc = "H9D" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewAccount(sales, "H9 Sales " & sales, grp)
        NewGroup(grp, "H9 Group " & grp)
        NewItem(item, "H9 Item " & item, "H9 Group " & grp, 8)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ501, "501", 1, sc, "H9 Sale D " & language, Main.MenuI11, sales)
        DialogActions("FrmSA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA11" OrElse f.Name = "FrmVELLANO11" Then
                          Ctl(f, "SMoney").SelectedIndex = 0
                          Ctl(f, "SCode").Text = cust
                          Cell(f, 2, 0, item)
                          Cell(f, 8, 0, "4")
                          Cell(f, 11, 0, "8")
                          Ctl(f, "Discount").Text = "-10"
                          Ctl(f, "CmdCDiscount").PerformClick()
                          Ctl(f, "CmdSave").PerformClick()
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT [Total], [SolOther], [SolNet] FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " invoices; " & Report())
        Assert.Equal("35.2|0|35.2", String.Join("|", head.Rows(0).ItemArray.Select(Function(v) Val(v.ToString()).ToString(Globalization.CultureInfo.InvariantCulture))))
        Assert.Empty(Errors)
    End Sub

    ' The same on the sales order card (MenuZ503 type → MenuI51 → FrmSNA50/FrmVELLANO50): a discount of -10 folded in
    ' by CmdCDiscount, 4 of an item at 8 become 4 at 8.8 and the charge is not kept in SolOther besides → net 35.2.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OrderDiscountCommandTakesAChargeIntoThePrices(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 2), cust = grp & "8", item = grp & "2", sc = "H9OD" & language
        NewAccount(grp, "H9 Funds " & grp)
        NewAccount(cust, "H9 Customer " & cust, grp)
        NewGroup(grp, "H9 Group " & grp)
        NewItem(item, "H9 Item " & item, "H9 Group " & grp, 8)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ503, "503", 1, sc, "H9 Order D " & language, Main.MenuI51)
        DialogActions("FrmSA" & Lang() & "50") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA50", "FrmVELLANO50")) =
            Sub(f)
                Ctl(f, "SMoney").SelectedIndex = 0
                Ctl(f, "SCode").Text = cust
                Cell(f, 2, 0, item)
                Cell(f, 8, 0, "4")
                Cell(f, 11, 0, "8")
                Ctl(f, "Discount").Text = "-10"
                Ctl(f, "CmdCDiscount").PerformClick()
                Ctl(f, "CmdSave").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT [Total], [SolOther], [SolNet] FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " orders; " & Report())
        Assert.Equal("35.2|0|35.2", String.Join("|", head.Rows(0).ItemArray.Select(Function(v) Val(v.ToString()).ToString(Globalization.CultureInfo.InvariantCulture))))
        Assert.Empty(Errors)
    End Sub

    ' A stock-count type (MenuZ504, kind 18) → MenuI30 → its list (FrmSAA30/FrmSAE30) → New → the count card
    ' (FrmSNA30/FrmVELLANO30), its one page (DG3): 5 of an item at 8, posted → one Stock_F row of 40 with its line,
    ' and the item's stock in by 5.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub StockCountCardMovesStock(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "99" & (language + 6), item = grp & "1", sc = "H9K" & language
        NewGroup(grp, "H9 Group " & grp)
        NewItem(item, "H9 Item " & item, "H9 Group " & grp, 8)
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Dim entry = NewType(Main.MenuZ504, "504", 2, sc, "H9 Count " & language, Main.MenuI30)
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "30") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA30" OrElse f.Name = "FrmVELLANO30" Then
                          Cell(f, 2, 0, item, "DG3")
                          Cell(f, 8, 0, "5", "DG3")
                          Cell(f, 10, 0, "8", "DG3")
                          Ctl(f, "Send").Checked = True
                          Ctl(f, "CmdSave").PerformClick()
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Dim head = Rows(CompanyPath, "SELECT [UUID], [Total] FROM [Stock_F] WHERE [NoInv] = @p0", sc)
        Assert.True(head.Rows.Count = 1, head.Rows.Count & " counts; " & Report())
        Dim line = Rows(CompanyPath, "SELECT [Code], [Qty], [UPrice] FROM [Stock_G] WHERE [G_UUID] = @p0 ORDER BY [Num]", head.Rows(0)("UUID").ToString())
        Assert.True(line.Rows.Count > 0, "the count saved no line; " & Report())
        Assert.Equal(item & "|5|8", String.Join("|", line.Rows(0).ItemArray.Select(Function(v) v.ToString())))
        Assert.Equal(40.0, Val(head.Rows(0)("Total").ToString()))
        Dim stock = Rows(CompanyPath, "SELECT [NumIn1], [NumOut1], [NumNow1] FROM [Stock_A] WHERE [Code] = @p0", item).Rows(0)
        Assert.Equal("5|0|5", String.Join("|", stock.ItemArray.Select(Function(v) v.ToString())))
        Assert.Empty(Errors)
    End Sub

    ' The count card (FrmSNA30/FrmVELLANO30), its one page (DG3): a line's first date (column 14) typed as text that
    ' is no date → the error is shown and the cell stays empty. (It was passed over with no word.)
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CountCardDateThatIsNoDateIsShown(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim entry = NewType(Main.MenuZ504, "504", 2, "H1K" & language, "H1 Count " & language, Main.MenuI30)
        Dim cell As Object = "unread"
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "30") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA30" OrElse f.Name = "FrmVELLANO30" Then
                          Dim g As DataGridView = Ctl(f, "DG3")
                          g.CurrentCell = g(14, 0)
                          Key(g, Keys.F2)
                          Dim t As Control = If(CType(Ctl(f, "Text3"), Control).Visible, Ctl(f, "Text3"), Ctl(f, "ACombo3"))
                          t.Text = "no date"
                          Key(t, Keys.Enter)
                          cell = g(14, 0).Value
                          Ctl(f, "CmdExit").PerformClick()
                          If f.Visible Then f.Close()
                      End If
                  End Sub
        Click(entry)
        AnyForm = Nothing
        CloseScreens()
        Assert.True(Messages.Any(Function(m) m.Contains("no date")), "no message; " & Report())
        Assert.True(Convert.ToString(cell) = "", "the cell holds '" & Convert.ToString(cell) & "'")
        Assert.Empty(Errors)
    End Sub

    ' A type of kind 16 (MenuZ504) → MenuI30 → New → the card (FrmSNA30), its rates dividing (Check33 off): a voucher
    ' line (DG0) of 100 in another currency with no rate of its own, against 100 credit: the card's rate stands in, so
    ' both sides show 100; a double-click on the line's date (column 9) opens the picker over that grid (TDate0).
    <Fact>
    Public Sub CountCardVoucherLineWithoutRateBalances()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Dim entry = NewType(Main.MenuZ504, "504", 0, "H9KV", "H9 Count voucher", Main.MenuI30)
        Dim totals As String = Nothing, multiply = ACCOUNT.MdlConnection.Users_Check(33), dated = ACCOUNT.MdlConnection.Users_Check(31), picker = False
        DialogActions("FrmSAA30") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        AnyForm = Sub(f)
                      If f.Name = "FrmSNA30" Then
                          Ctl(f, "TabControl1").SelectedTab = Ctl(f, "TabPage3")
                          Dim g As DataGridView = Ctl(f, "DG0")
                          g(2, 0).Value = "H9A" : g(7, 0).Value = "H9X"
                          g(2, 1).Value = "H9B" : g(1, 1).Value = 100
                          Cell(f, 0, 0, "100", "DG0")
                          totals = Ctl(f, "Maden").Text & "|" & Ctl(f, "Daen").Text & "|" & Ctl(f, "Betwen").Text
                          g.CurrentCell = g(9, 0)
                          g.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(9, 0)})
                          picker = Ctl(f, "TDate0").Visible
                          Ctl(f, "CmdSave").Enabled = False
                          f.Close()
                      End If
                  End Sub
        Try
            ACCOUNT.MdlConnection.Users_Check(33) = False
            ACCOUNT.MdlConnection.Users_Check(31) = True
            Click(entry)
        Finally
            ACCOUNT.MdlConnection.Users_Check(33) = multiply
            ACCOUNT.MdlConnection.Users_Check(31) = dated
            AnyForm = Nothing
        End Try
        CloseScreens()
        Assert.Equal("100|100|0", totals)
        Assert.True(picker, "the line's date picker (TDate0) was not opened; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' The template's goods-received type → MenuI13 → FrmSAE13 → New → the English card (FrmVELLANO13), its rates
    ' dividing (Check33 off): an entry line (DG2) of 100 in another currency with no rate of its own, against 100
    ' credit: the card's rate stands in, so both sides show 100.
    <Fact>
    Public Sub GoodsInEntryLineWithoutRateBalances()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 1 Then Click(Main.xLangMenu)
        Dim entry = Main.MenuI13.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = "Goods Received")
        Assert.True(entry IsNot Nothing, "MenuI13 lists no goods-received type")
        Dim totals As String = Nothing, multiply = ACCOUNT.MdlConnection.Users_Check(33)
        DialogActions("FrmSAE13") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmVELLANO13") = Sub(f)
                                            Ctl(f, "TabControl1").SelectedTab = Ctl(f, "TabPage2")
                                            Dim g As DataGridView = Ctl(f, "DG2")
                                            g(2, 0).Value = "H9A" : g(7, 0).Value = "H9X"
                                            g(2, 1).Value = "H9B" : g(1, 1).Value = 100
                                            Cell(f, 0, 0, "100", "DG2")
                                            totals = Ctl(f, "Maden").Text & "|" & Ctl(f, "Daen").Text & "|" & Ctl(f, "Betwen").Text
                                            Ctl(f, "CmdSave").Enabled = False
                                            f.Close()
                                        End Sub
        Try
            ACCOUNT.MdlConnection.Users_Check(33) = False
            Click(entry)
        Finally
            ACCOUNT.MdlConnection.Users_Check(33) = multiply
        End Try
        CloseScreens()
        Assert.Equal("100|100|0", totals)
        Assert.Empty(Errors)
    End Sub
End Class
