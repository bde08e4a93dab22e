' Contract and goods-in jobs, run from FrmMain's menus on the document types a new company file has from the template
' (POS.dat's 0ACC_T1: the contract "عقد"/"Contract", the goods-received note "سند إدخال"/"Goods Received"), checked in
' the company file.
Public Class ContractGoodsInJobsTests
    Inherits JobTest

    ' MenuI80 → the template's contract type → its list (FrmSAA80/FrmSAE80) → New → the contract card
    ' (FrmSNA80/FrmVELLANO80): the customers account, two lines of the plain grid (name, quantity, price: the
    ' total is theirs multiplied), saved → one open Stock_L contract of 3×40 + 2×15 = 150 with its Stock_M lines;
    ' then the card's Close button → the closing dialog (FrmSMA11/FrmSME11) confirmed → the same contract is closed
    ' (SSend 1) on the dialog's date, its total kept, and the card no longer saves or closes it. A day of a closed
    ' period (a closing date of today) keeps the dialog's OK off, also once the account is typed.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ContractIsSavedAndClosed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim note = "T11 contract " & language
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "عقد", "Contract"))
        Assert.True(entry IsNot Nothing, "MenuI80 lists no contract type")
        Dim saved As DataTable = Nothing, after As String = Nothing, closedOk As Boolean
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        ' the closing dialog: yesterday under a closing date of today, the account typed; then no penalty, today's
        ' date, OK (and Yes to its question)
        DialogActions("FrmSM" & Lang() & "11") = Sub(f)
                                                     ACCOUNT.MdlConnection.Quarter1 = Now.Day : ACCOUNT.MdlConnection.Quarter2 = Now.Month : ACCOUNT.MdlConnection.Quarter3 = Now.Year
                                                     Ctl(f, "RMoney").Value = Now.Date.AddDays(-1)
                                                     Ctl(f, "SCode").Text = "" : Ctl(f, "SCode").Text = "11"
                                                     closedOk = Ctl(f, "BtnOK").Enabled
                                                     ACCOUNT.MdlConnection.Quarter1 = 0 : ACCOUNT.MdlConnection.Quarter2 = 0 : ACCOUNT.MdlConnection.Quarter3 = 0
                                                     Ctl(f, "RMoney").Value = Now.Date
                                                     Ctl(f, "BtnOK").PerformClick()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA80", "FrmVELLANO80")) =
            Sub(f)
                ' as tall as on a full screen, so that the grid shows its rows (the card takes FrmMain's height)
                f.Height = 900
                Ctl(f, "SCode").Text = "13"
                Ctl(f, "Note").Text = note
                Cell(f, 0, 0, "T11 rent") : Cell(f, 1, 0, "3") : Cell(f, 2, 0, "40")
                Cell(f, 0, 1, "T11 service") : Cell(f, 1, 1, "2") : Cell(f, 2, 1, "15")
                Ctl(f, "CmdSave").PerformClick()
                saved = Rows(CompanyPath, "SELECT * FROM [Stock_L] WHERE [Note] = @p0", note)
                Ctl(f, "CmdClose").PerformClick()
                after = Ctl(f, "CmdSave").Enabled & "|" & Ctl(f, "CmdClose").Enabled
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Assert.True(saved IsNot Nothing AndAlso saved.Rows.Count = 1, If(saved Is Nothing, "no card", saved.Rows.Count & " contracts") & "; " & Report())
        Dim c = saved.Rows(0)
        Assert.Equal("عق|CT|13|150|0", String.Join("|", c("NoInv"), c("NoInvE"), c("Code"), Val(c("Total").ToString()), Val(c("SSend").ToString())))
        Dim lines = Rows(CompanyPath, "SELECT [Name], [Qty], [UPrice], [Total] FROM [Stock_M] WHERE [M_UUID] = @p0 ORDER BY [Num]", c("UUID").ToString())
        Assert.Equal("T11 rent|3|40|120 T11 service|2|15|30", String.Join(" ", lines.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r(0), Val(r(1).ToString()), Val(r(2).ToString()), Val(r(3).ToString())))))
        Dim closed = Rows(CompanyPath, "SELECT [SSend], [RMoney], [Total] FROM [Stock_L] WHERE [UUID] = @p0", c("UUID").ToString()).Rows(0)
        Assert.Equal("1|" & Now.ToString("dd/MM/yyyy") & "|150", String.Join("|", Val(closed("SSend").ToString()), closed("RMoney"), Val(closed("Total").ToString())))
        Assert.Equal("False|False", after)
        Assert.False(closedOk, "OK on a closed day")
        Assert.Empty(Errors)
    End Sub

    ' The contract card (FrmSNA80/FrmVELLANO80): the second line's quantity copied from the line above with F3, its
    ' last edit → that line is totalled, so the contract is saved as 3×40 + 3×15 = 165. (F3 copied the cell and
    ' totalled nothing: the line was saved at 0.)
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ContractLineCopiedWithF3IsTotalled(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim note = "T11 F3 " & language
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "عقد", "Contract"))
        Assert.True(entry IsNot Nothing, "MenuI80 lists no contract type")
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA80", "FrmVELLANO80")) =
            Sub(f)
                f.Height = 900
                Ctl(f, "SCode").Text = "13"
                Ctl(f, "Note").Text = note
                Cell(f, 0, 0, "T11 rent") : Cell(f, 1, 0, "3") : Cell(f, 2, 0, "40")
                Cell(f, 0, 1, "T11 service") : Cell(f, 2, 1, "15")
                Dim g As DataGridView = Ctl(f, "DG1")
                g.CurrentCell = g(1, 1)
                Key(g, Keys.F3)
                Ctl(f, "CmdSave").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [UUID], [Total] FROM [Stock_L] WHERE [Note] = @p0", note)
        Assert.True(saved.Rows.Count = 1, saved.Rows.Count & " contracts; " & Report())
        Dim lines = Rows(CompanyPath, "SELECT [Qty], [Total] FROM [Stock_M] WHERE [M_UUID] = @p0 ORDER BY [Num]", saved.Rows(0)("UUID").ToString())
        Assert.Equal("3|120 3|45 165", String.Join(" ", lines.Rows.Cast(Of DataRow).Select(Function(r) Val(r(0).ToString()) & "|" & Val(r(1).ToString()))) & " " & Val(saved.Rows(0)("Total").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuZ510 (FrmZNA510/FrmZNE510): a contract type of the second kind (Amount 52) with its first account 31 and
    ' options 5 (entries made from the contract) and 6 (the main pair posted) → MenuI80 → a contract of 1×100 for the
    ' customers account 13 → saved with its entries (13 debited 100, 31 credited); then closed with a penalty of 20
    ' (the closing dialog's account is the type's fourth one, 11): the penalty pair is added to the entries. (The card
    ' passed its text UUID to Ins_To_Con_Flex's Integer parameter, so no entry was ever made.)
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ContractEntriesAndClosingPenalty(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim sc = "T11C" & language, name = "T11 Contract " & language, note = "T11 penalty " & language
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", sc)
        DialogActions("FrmZN" & Lang() & "510") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 1
                                                      Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "Note105").Text = "31" : Ctl(f, "Note108").Text = "11"
                                                      Ctl(f, "Note110").SelectedIndex = 0
                                                      Ctl(f, "ListChecks").SetItemChecked(3, True)
                                                      Ctl(f, "ListChecks").SetItemChecked(4, True)
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Click(Main.MenuZ510)
        CloseScreens()
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(entry IsNot Nothing, "MenuI80 lists no '" & name & "'; " & Report())
        Dim uuid As String = Nothing, before As String = Nothing
        Dim entries = Function() String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code], [Maden]", uuid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & Val(r(1).ToString()) & "/" & Val(r(2).ToString())))
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmSM" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "Soler").Text = "20"
                                                     Ctl(f, "BtnOK").PerformClick()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA80", "FrmVELLANO80")) =
            Sub(f)
                f.Height = 900
                Ctl(f, "SCode").Text = "13"
                Ctl(f, "Note").Text = note
                Cell(f, 0, 0, "T11 rent") : Cell(f, 1, 0, "1") : Cell(f, 2, 0, "100")
                Ctl(f, "CmdSave").PerformClick()
                uuid = Rows(CompanyPath, "SELECT [UUID] FROM [Stock_L] WHERE [Note] = @p0", note).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).FirstOrDefault()
                before = entries()
                Ctl(f, "CmdClose").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Assert.True(uuid IsNot Nothing, "no contract; " & Report())
        Assert.Equal("13:100/0 31:0/100", before)
        ' the penalty pair of a second-kind contract: the dialog's account debited, the customer credited
        Assert.Equal("11:20/0 13:0/20 13:100/0 31:0/100", entries())
        Assert.Equal(1.0, Val(Rows(CompanyPath, "SELECT [SSend] FROM [Stock_L] WHERE [UUID] = @p0", uuid).Rows(0)(0).ToString()))
        Assert.Empty(Errors)
    End Sub

    ' A contract type of the second kind with options 5 and 6 (entries made from the contract, the main pair posted)
    ' and 9 (the customer as cost centre on the account's lines) → a contract for the customers account 13 of 1×100,
    ' then a customer typed → the card's entries put the customer on the account's line. (The customer's handler
    ' remade the entries only before the first edit, so the customer typed later never reached them.)
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ContractCustomerTypedReachesItsEntries(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim sc = "H1C" & language, name = "H1 Contract " & language, centre = "H1C" & language
        Rows(CompanyPath, "DELETE FROM [ACC_T] WHERE [T_UUID] = '0' AND [NumK] IN (SELECT [NumK] FROM [ACC_T] WHERE [Num] = 101 AND [NumDoc] = @p0)", sc)
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", centre)
        Rows(CompanyPath, "INSERT INTO [ACC_B] ([Code], [Name], [CodeR], [NoName], [Money], [FRased], [Allow], [SP], [Addr6], [Mos], [UserName], [LastDate], [UUID]) VALUES (@p0, 'H1 Customer', '', 0, '', 0, 0, 0, '', 0, '', '2026-03-01 00:00:00', @p0)", centre)
        DialogActions("FrmZN" & Lang() & "510") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 1
                                                      Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "Note105").Text = "31"
                                                      Ctl(f, "Note110").SelectedIndex = 0
                                                      For Each i In {3, 4, 7} : Ctl(f, "ListChecks").SetItemChecked(i, True) : Next
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                      If f.Visible Then f.Close()
                                                  End Sub
        Click(Main.MenuZ510)
        CloseScreens()
        Dim entry = Main.MenuI80.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(entry IsNot Nothing, "MenuI80 lists no '" & name & "'; " & Report())
        Dim line As String = Nothing
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "80") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA80", "FrmVELLANO80")) =
            Sub(f)
                f.Height = 900
                Ctl(f, "SCode").Text = "13"
                Cell(f, 0, 0, "H1 rent") : Cell(f, 1, 0, "1") : Cell(f, 2, 0, "100")
                Ctl(f, "CCode").Text = centre
                line = String.Join(" ", CType(Ctl(f, "DG2"), DataGridView).Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells(2).Value & "") = "13").Select(Function(r) r.Cells(2).Value & ":" & r.Cells(4).Value))
                Ctl(f, "CmdSave").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Assert.Equal("13:" & centre, line)
        Assert.Empty(Errors)
    End Sub

    ' MenuI13 → the template's goods-received type (سند إدخال / Goods Received, the goods account 14, stores moved by
    ' themselves) → its list (FrmSAA13/FrmSAE13) → New → the card (FrmSNA13/FrmVELLANO13): the cash box 11, 5 of an
    ' item at 6 into the type's store → one Stock_F note of 30 (34.5 with the type's VAT of 15%) with its Stock_G line
    ' and its entries, and the item's stock in by 5.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GoodsInMovesStock(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim item = "T11" & language
        NewGroup("T11", "T11 Group")
        NewItem(item, "T11 Item " & language, "T11 Group", 9)
        Dim entry = Main.MenuI13.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = If(language = 0, "سند إدخال", "Goods Received"))
        Assert.True(entry IsNot Nothing, "MenuI13 lists no goods-received type")
        Messages.Clear()
        DialogActions("FrmSA" & Lang() & "13") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions(If(language = 0, "FrmSNA13", "FrmVELLANO13")) =
            Sub(f)
                ' as tall as on a full screen (see above)
                f.Height = 900
                Ctl(f, "SCode").Text = "11"
                Cell(f, 2, 0, item) : Cell(f, 8, 0, "5") : Cell(f, 11, 0, "6")
                Ctl(f, "CmdSave").PerformClick()
                Ctl(f, "CmdExit").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        Click(entry)
        CloseScreens()
        Dim line = Rows(CompanyPath, "SELECT * FROM [Stock_G] WHERE [Code] = @p0", item)
        Assert.True(line.Rows.Count = 1, line.Rows.Count & " lines; " & Report())
        Dim head = Rows(CompanyPath, "SELECT * FROM [Stock_F] WHERE [UUID] = @p0", line.Rows(0)("G_UUID").ToString()).Rows(0)
        Dim stock = Rows(CompanyPath, "SELECT * FROM [Stock_A] WHERE [Code] = @p0", item).Rows(0)
        Assert.Equal("سد|GR|4|11|30|4.5|34.5", String.Join("|", head("NoInv"), head("NoInvE"), Val(head("CodeInv").ToString()), head("Code"), Val(head("Total").ToString()), Val(head("MVAT").ToString()), Val(head("SolNet").ToString())))
        Assert.Equal("Main store|5|6", String.Join("|", line.Rows(0)("Stock"), Val(line.Rows(0)("Qty").ToString()), Val(line.Rows(0)("UPrice").ToString())))
        ' the goods account debited with the cost, the VAT account with the type's 15%, the cash box credited
        Dim entries = String.Join(" ", Rows(CompanyPath, "SELECT [Code], [Maden], [Daen] FROM [ACC_E] WHERE [E_UUID] = @p0 ORDER BY [Code]", head("UUID").ToString()).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & Val(r(1).ToString()) & "/" & Val(r(2).ToString())))
        Assert.Equal("11:0/34.5 14:30/0 22:4.5/0", entries)
        ' the item's stock in by 5, worth 30
        Assert.Equal("5|0|5|30", String.Join("|", {"NumIn1", "NumOut1", "NumNow1", "Rased1"}.Select(Function(k) Val(stock(k).ToString()))))
        Assert.Empty(Errors)
    End Sub

    ' A cell of a card's grid typed into as a user does: F2 opens the editor (Text1), Enter writes it back.
    Private Sub Cell(card As Form, col As Integer, row As Integer, value As String)
        Dim g As DataGridView = Ctl(card, "DG1")
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text1")
        t.Text = value
        Key(t, Keys.Enter)
    End Sub
End Class
