' Jobs that small slips in the program's own code stopped, run from FrmMain's menus as a user would and checked in
' the company file or on screen: a refused save that left the company file locked, an Arabic card whose lists were
' never made, a form whose Load never ran, paths split on "\" alone, the calculator, horizontal invoices that never
' marked their form changed, and the Arabic manufacturing card's prices.
Imports System.IO.Compression
Imports System.Reflection

Public Class SlipsTests
    Inherits JobTest

    ' The Users.Net flag that Open_Net sets and Close_Net clears: left set, every later save waits for it for ever.
    Private Function NetFlag() As Boolean
        Dim v = Rows(CompanyPath, "SELECT [Net] FROM [Users]").Rows(0)(0).ToString()
        Return v = "1" OrElse v.Equals("True", StringComparison.OrdinalIgnoreCase)
    End Function

    ' MenuC3 → the group list (FrmCAA3/FrmCAE3) → New → the group card (FrmCNA3/FrmCNE3): a save with no code is
    ' refused, then the code typed and saved → one Stock_W row, and the company file is not left locked.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GroupIsSavedAfterARefusedOne(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "95" & language, name = "H5 Group " & language
        Rows(CompanyPath, "DELETE FROM [Stock_W] WHERE [Code] = @p0", code)
        Dim lockedAfterRefusal As Boolean
        DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                    ' the card offers the next code: cleared, the save is refused
                                                    Ctl(f, "SCode").Text = ""
                                                    Ctl(f, "SName").Text = name
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    lockedAfterRefusal = NetFlag()
                                                    If Not lockedAfterRefusal Then
                                                        Ctl(f, "SCode").Text = code
                                                        Ctl(f, "CmdSave").PerformClick()
                                                    End If
                                                    f.Close()
                                                End Sub
        Click(Main.MenuC3)
        CloseScreens()
        Assert.False(lockedAfterRefusal, "the refused save left Users.Net set; " & Report())
        Assert.True(Messages.Contains("T2.80"), "the save with no code was not refused; " & Report())
        Dim saved = Rows(CompanyPath, "SELECT [Name] FROM [Stock_W] WHERE [Code] = @p0", code)
        Assert.True(saved.Rows.Count = 1, "no Stock_W row; " & Report())
        Assert.Equal(name, saved.Rows(0)(0).ToString())
        Assert.False(NetFlag())
        Assert.Empty(Errors)
    End Sub

    ' MenuE4 → the wages list (FrmEAA4) → New → the Arabic wages card (FrmENA4): a save with no accounts is refused,
    ' then both accounts typed and saved → one Emp_B row with its ACC_D voucher header, the file not left locked.
    <Fact>
    Public Sub WagesAreSavedAfterARefusedOne()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("952", "H5 Wages")
        NewAccount("9521", "H5 Wages due", "952")
        NewAccount("9522", "H5 Wages cash", "952")
        Rows(CompanyPath, "DELETE FROM [Emp_B] WHERE [Code1] = '9521'")
        Messages.Clear()
        Dim lockedAfterRefusal As Boolean
        DialogActions("FrmEAA4") = Sub(f)
                                       Ctl(f, "P05").PerformClick()
                                       f.Close()
                                   End Sub
        DialogActions("FrmENA4") = Sub(f)
                                       Ctl(f, "Note").Text = "H5 wages"
                                       Ctl(f, "CmdSave").PerformClick()
                                       lockedAfterRefusal = NetFlag()
                                       If Not lockedAfterRefusal Then
                                           Ctl(f, "Code1").Text = "9521"
                                           Ctl(f, "Code2").Text = "9522"
                                           Ctl(f, "CmdSave").PerformClick()
                                       End If
                                       f.Close()
                                   End Sub
        Click(Main.MenuE4)
        CloseScreens()
        Assert.False(lockedAfterRefusal, "the refused save left Users.Net set; " & Report())
        Assert.True(Messages.Contains("T2.119"), "the save with no accounts was not refused; " & Report())
        Dim saved = Rows(CompanyPath, "SELECT [UUID], [Code2] FROM [Emp_B] WHERE [Code1] = '9521'")
        Assert.True(saved.Rows.Count = 1, "no Emp_B row; " & Report())
        Assert.Equal("9522", saved.Rows(0)("Code2").ToString())
        Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [ACC_D] WHERE [UUID] = @p0", saved.Rows(0)("UUID").ToString()).Rows.Count)
        Assert.False(NetFlag())
        Assert.Empty(Errors)
    End Sub

    ' An invoice card's expenses voucher (FrmSMA07, as CmdExp1 opens it): a debit line with no credit, its save
    ' refused as unbalanced, and the company file not left locked.
    <Fact>
    Public Sub ExpensesVoucherRefusedLeavesNoLock()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        Messages.Clear()
        Dim locked As Boolean, ask = ACCOUNT.MdlConnection.Users_Check(3)
        ACCOUNT.MdlConnection.T_UUID = "H5-expenses" : ACCOUNT.MdlConnection.tMoney = "" : ACCOUNT.MdlConnection.tSolM = 1
        DialogActions("FrmSMA07") = Sub(f)
                                        Dim g As DataGridView = Ctl(f, "DG")
                                        g(2, 0).Value = "H5X"
                                        TypeCell(f, 0, 0, "10")
                                        Ctl(f, "CmdSave").PerformClick()
                                        locked = NetFlag()
                                        f.Close()
                                    End Sub
        Dim frm As New ACCOUNT.FrmSMA07 With {.TNew_Edit = True, .Tag = False}
        Try
            ACCOUNT.MdlConnection.Users_Check(3) = False
            frm.ShowDialog(Main)
        Finally
            ACCOUNT.MdlConnection.Users_Check(3) = ask
            Rows(CompanyPath, "UPDATE [Users] SET [Net] = 0")
            frm.Dispose()
        End Try
        Assert.True(Messages.Contains("T2.128"), "the unbalanced save was not refused; " & Report())
        Assert.False(locked, "the refused save left Users.Net set; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuZ30 → the POS print setup (FrmReceiptA/FrmReceiptE): a header and footer typed, Exit saves them; the form
    ' made anew (as in a new run) shows them again.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub PosPrintSettingsReadBack(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim header = "H5 header " & language, footer = "H5 footer " & language, shown As String = Nothing
        DialogActions("FrmReceipt" & Lang()) = Sub(f)
                                                   Ctl(f, "Header1").Text = header
                                                   Ctl(f, "Footer1").Text = footer
                                                   Ctl(f, "CmdExit").PerformClick()
                                               End Sub
        Click(Main.MenuZ30)
        ' A new run makes a new form: the default instance is dropped.
        If language = 0 Then ACCOUNT.My.MyProject.Forms.FrmReceiptA = Nothing Else ACCOUNT.My.MyProject.Forms.FrmReceiptE = Nothing
        DialogActions("FrmReceipt" & Lang()) = Sub(f)
                                                   shown = Ctl(f, "Header1").Text & "|" & Ctl(f, "Footer1").Text
                                                   Ctl(f, "CmdExit").PerformClick()
                                               End Sub
        Click(Main.MenuZ30)
        CloseScreens()
        Assert.Equal(header & "|" & footer, shown)
        Assert.Empty(Errors)
    End Sub

    ' A file dialog (Mono's own) answered as a user would: the file type chosen, the name typed, Save/Open.
    Private Sub AnswerFileDialog(d As FileDialog, file As String, filterIndex As Integer)
        AnyForm = Sub(f)
                      Const fl = BindingFlags.NonPublic Or BindingFlags.Instance
                      Dim field = Function(n As String) GetType(FileDialog).GetField(n, fl).GetValue(d)
                      If f IsNot field("form") Then Exit Sub
                      AnyForm = Nothing
                      CType(field("fileTypeComboBox"), ComboBox).SelectedIndex = filterIndex - 1
                      CType(field("fileNameComboBox"), ComboBox).Text = file
                      FolderListed(d) : CType(field("openSaveButton"), Button).PerformClick()
                      ' the dialog's own form serves the whole run: kept from the disposal of closed screens
                      Seen.Remove(f)
                  End Sub
    End Sub

    ' MenuF5 (FrmImp1): a backup to a .ZIP holds the company file; a row added after it is gone once the zip is
    ' restored.
    <Fact>
    Public Sub ZipBackupHoldsTheFileAndRestoresIt()
        SignedIn()
        Dim zip = Path.Combine(Path.GetTempPath(), "H5 backup " & CompanyFile & ".ZIP")
        If File.Exists(zip) Then File.Delete(zip)
        Rows(CompanyPath, "DELETE FROM [Stock_W] WHERE [Code] = '95Z'")
        DialogActions("FrmImp1") = Sub(f)
                                       AnswerFileDialog(Main.SaveFileDialog1, zip, 2)
                                       Ctl(f, "CmdBackup").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuF5)
        Assert.True(File.Exists(zip), "no zip; " & Report())
        Dim unzipped = Path.Combine(Path.GetTempPath(), "H5 unzipped " & CompanyFile)
        If Directory.Exists(unzipped) Then Directory.Delete(unzipped, True)
        ZipFile.ExtractToDirectory(zip, unzipped)
        Dim held = Directory.GetFiles(unzipped)
        Assert.Equal({Path.GetFileNameWithoutExtension(zip) & ".BAK"}, held.Select(Function(x) Path.GetFileName(x)).ToArray())
        ' the company file itself: its users and tables
        Assert.Equal(Rows(CompanyPath, "SELECT COUNT(*) FROM [Users]").Rows(0)(0), Rows(held(0), "SELECT COUNT(*) FROM [Users]").Rows(0)(0))
        Directory.Delete(unzipped, True)
        Rows(CompanyPath, "INSERT INTO [Stock_W] ([Code], [Name]) VALUES ('95Z', 'H5 after the backup')")
        Messages.Clear()
        DialogActions("FrmImp1") = Sub(f)
                                       AnswerFileDialog(Main.OpenFileDialog1, zip, 2)
                                       Ctl(f, "CmdRestore").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuF5)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Stock_W] WHERE [Code] = '95Z'").Rows.Count = 0, "the row added after the backup is still there; " & Report())
        Assert.True(Rows(CompanyPath, "SELECT * FROM [Users]").Rows.Count > 0)
        File.Delete(zip)
        Assert.Empty(Errors)
    End Sub

    ' The processes running a Calc.exe (under Mono, "mono Calc.exe").
    Private Function Calcs() As List(Of Integer)
        Dim found As New List(Of Integer)
        For Each d In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(d), id) Then Continue For
            Try
                If File.ReadAllText(d & "/cmdline").Split(ControlChars.NullChar).Any(Function(a) a.EndsWith("Calc.exe")) Then found.Add(id)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        Next
        Return found
    End Function

    ' MenuZ10: Shell("Calc.exe") starts the calculator beside the program, and it stays open.
    <Fact>
    Public Sub CalculatorOpens()
        Dim before = Calcs()
        Click(Main.MenuZ10)
        Dim started As List(Of Integer) = Nothing
        Assert.True(WaitFor(Function()
                                started = Calcs().Except(before).ToList()
                                Return started.Count = 1
                            End Function), "no calculator process; " & Report())
        Pump(1500)
        Dim p = Diagnostics.Process.GetProcessById(started(0))
        Dim running = Not p.HasExited
        p.Kill()
        Assert.True(running, "the calculator ended at once")
        Assert.Empty(Errors)
    End Sub
    ' A document type made in the style manager (a new company file has none): its kind, shortcuts and names saved;
    ' returns the item the given menu then lists for it.
    Private Function NewType(styleMenu As ToolStripMenuItem, styleForm As String, kind As Integer, shortcut As String, name As String, list As ToolStripMenuItem, Optional more As Action(Of Form) = Nothing) As ToolStripMenuItem
        DialogActions("FrmZN" & Lang() & styleForm) = Sub(f)
                                                          Ctl(f, "CmdNew").PerformClick()
                                                          Ctl(f, "NoInv").SelectedIndex = kind
                                                          Ctl(f, "NumDoc01").Text = shortcut : Ctl(f, "Note01").Text = name
                                                          Ctl(f, "NumDoc02").Text = shortcut & "E" : Ctl(f, "Note02").Text = name
                                                          If more IsNot Nothing Then more(f)
                                                          Ctl(f, "CmdSave").PerformClick()
                                                          Ctl(f, "CmdExit").PerformClick()
                                                      End Sub
        Click(styleMenu)
        Dim item = list.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = name)
        Assert.True(item IsNot Nothing, list.Name & " lists no '" & name & "'; " & Report())
        Return item
    End Function

    ' MenuZ506 makes a summary order type (kind 27) → MenuI63 → its list (FrmSAA63) → New → the Arabic summary card
    ' (FrmSNA63): it opens numbered, takes the customer account and saves one Stock_F row of that type.
    <Fact>
    Public Sub ArabicSummaryOrderIsSaved()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("953", "H5 Customers")
        NewAccount("9531", "H5 Customer A", "953")
        Messages.Clear()
        Dim item = NewType(Main.MenuZ506, "506", 27 - 23, "H5SO", "H5 Summary order", Main.MenuI63)
        Dim number As String = Nothing
        DialogActions("FrmSAA63") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmSNA63") = Sub(f)
                                        number = Ctl(f, "NumInv").Text
                                        Ctl(f, "SCode").Text = "9531"
                                        Ctl(f, "Note").Text = "H5 order"
                                        Ctl(f, "CmdSave").PerformClick()
                                        Ctl(f, "CmdExit").PerformClick()
                                        If f.Visible Then f.Close()
                                    End Sub
        Click(item)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [NumInv], [Code], [Name] FROM [Stock_F] WHERE [NoInv] = 'H5SO'")
        Assert.True(saved.Rows.Count = 1, saved.Rows.Count & " Stock_F rows; " & Report())
        Assert.NotEqual("", number)
        Assert.Equal(number, saved.Rows(0)("NumInv").ToString())
        Assert.Equal("9531", saved.Rows(0)("Code").ToString())
        Assert.Equal("H5 Customer A", saved.Rows(0)("Name").ToString())
        Assert.Empty(Errors)
    End Sub

    ' MenuZ507 makes a horizontal sales invoice type (kind 35) → MenuI71 → its list (FrmSAA70) → P12, several
    ' invoices at once (FrmSMA08): two rows typed (account, value) and saved → two Stock_F invoices with their
    ' ACC_D headers and posted lines (the type's first account the sales account, its option 7 "post"), and the list
    ' shows them.
    <Fact>
    Public Sub HorizontalInvoicesAreSavedAndListed()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("954", "H5 Buyers")
        NewAccount("9541", "H5 Buyer A", "954")
        NewAccount("9542", "H5 Buyer B", "954")
        NewAccount("9543", "H5 Sales", "954")
        Messages.Clear()
        Dim item = NewType(Main.MenuZ507, "507", 35 - 33, "H5HI", "H5 Horizontal invoice", Main.MenuI71,
                           Sub(f)
                               Ctl(f, "Note105").Text = "9543"
                               CType(Ctl(f, "ListChecks"), CheckedListBox).SetItemChecked(5, True)
                           End Sub)
        Dim listed As Integer = -1, saveEnabled As Boolean
        DialogActions("FrmSAA70") = Sub(f)
                                        Ctl(f, "P12").PerformClick()
                                        listed = CType(Ctl(f, "DG"), DataGridView).RowCount
                                        f.Close()
                                    End Sub
        DialogActions("FrmSMA08") = Sub(f)
                                        ' posted, so that they move the balances
                                        Ctl(f, "RMoney10").Checked = True
                                        TypeCell(f, 2, 0, "9541") : TypeCell(f, 6, 0, "100")
                                        TypeCell(f, 2, 1, "9542") : TypeCell(f, 6, 1, "250")
                                        saveEnabled = Ctl(f, "CmdSave").Enabled
                                        Ctl(f, "CmdSave").PerformClick()
                                        Ctl(f, "CmdExit").PerformClick()
                                        If f.Visible Then f.Close()
                                    End Sub
        Click(item)
        CloseScreens()
        Assert.True(saveEnabled, "typing rows left Save disabled; " & Report())
        Dim saved = Rows(CompanyPath, "SELECT [UUID], [Code], [SolNet] FROM [Stock_F] WHERE [NoInv] = 'H5HI' ORDER BY [Code]")
        Assert.True(saved.Rows.Count = 2, saved.Rows.Count & " Stock_F rows; " & Report())
        Assert.Equal({"9541", "9542"}, saved.AsEnumerable().Select(Function(r) r("Code").ToString()).ToArray())
        Assert.Equal({100.0, 250.0}, saved.AsEnumerable().Select(Function(r) Val(r("SolNet").ToString())).ToArray())
        For Each r As DataRow In saved.Rows
            Assert.Equal(1, Rows(CompanyPath, "SELECT * FROM [ACC_D] WHERE [UUID] = @p0", r("UUID").ToString()).Rows.Count)
            Assert.True(Rows(CompanyPath, "SELECT * FROM [ACC_E] WHERE [E_UUID] = @p0 AND [Code] = @p1", r("UUID").ToString(), r("Code").ToString()).Rows.Count > 0, "invoice of " & r("Code").ToString() & " not posted")
        Next
        Dim bal = Function(code As String, side As String) Val(Rows(CompanyPath, "SELECT [" & side & "] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)(0).ToString())
        Assert.Equal(100.0, bal("9541", "Maden"))
        Assert.Equal(250.0, bal("9542", "Maden"))
        Assert.Equal(350.0, bal("9543", "Daen"))
        Assert.Equal(2, listed)
        Assert.Empty(Errors)
    End Sub

    ' The same screen on a type whose fourth (paying) account is the box: an invoice of the box itself keeps no first
    ' payment, so it is saved with nothing paid (SolPay as SolD).
    <Fact>
    Public Sub HorizontalInvoiceOfThePayingAccountIsSavedUnpaid()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("955", "H5 Boxes")
        NewAccount("9551", "H5 Box", "955")
        Dim item = NewType(Main.MenuZ507, "507", 35 - 33, "H5HB", "H5 Box invoice", Main.MenuI71, Sub(f) Ctl(f, "Note108").Text = "9551")
        DialogActions("FrmSAA70") = Sub(f)
                                        Ctl(f, "P12").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmSMA08") = Sub(f)
                                        TypeCell(f, 2, 0, "9551") : TypeCell(f, 6, 0, "80") : TypeCell(f, 13, 0, "30")
                                        Ctl(f, "CmdSave").PerformClick()
                                        Ctl(f, "CmdExit").PerformClick()
                                        If f.Visible Then f.Close()
                                    End Sub
        Click(item)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [SolD], [SolPay] FROM [Stock_F] WHERE [NoInv] = 'H5HB'")
        Assert.True(saved.Rows.Count = 1, saved.Rows.Count & " Stock_F rows; " & Report())
        Assert.Equal(0.0, Val(saved.Rows(0)("SolD").ToString()))
        Assert.Equal(0.0, Val(saved.Rows(0)("SolPay").ToString()))
        Assert.Empty(Errors)
    End Sub

    ' MenuB1 → the item list (FrmBAA1) → New → the item card (FrmBNA1): code, name, group, currency, unit and the
    ' first sale price typed in its price grid, saved.
    Private Sub NewItem(code As String, name As String, price As Double)
        ' its group first (MenuC3 → the group list → New → the group card)
        If Rows(CompanyPath, "SELECT * FROM [Stock_W] WHERE [Name] = 'H5 Items'").Rows.Count = 0 Then
            DialogActions("FrmCA" & Lang() & "3") = Sub(f)
                                                        Ctl(f, "P05").PerformClick()
                                                        f.Close()
                                                    End Sub
            DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                        Ctl(f, "SCode").Text = "957" : Ctl(f, "SName").Text = "H5 Items"
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        f.Close()
                                                    End Sub
            Click(Main.MenuC3)
        End If
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBAA1") = Sub(f)
                                       Ctl(f, "P05").PerformClick()
                                       f.Close()
                                   End Sub
        DialogActions("FrmBNA1") = Sub(f)
                                       Ctl(f, "SCode").Text = code
                                       Ctl(f, "NameA").Text = name : Ctl(f, "NameE").Text = name
                                       Ctl(f, "SGroup").Text = "H5 Items"
                                       Ctl(f, "SMoney").SelectedIndex = 0
                                       Ctl(f, "Type1").Text = "H5 piece"
                                       CType(Ctl(f, "DG5"), DataGridView).Item(1, 14).Value = price
                                       Ctl(f, "CmdSave").PerformClick()
                                       Ctl(f, "CmdExit").PerformClick()
                                       If f.Visible Then f.Close()
                                   End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [LSale1] FROM [StockAB] WHERE [Code] = @p0", code)
        Assert.True(saved.Rows.Count = 1 AndAlso Val(saved.Rows(0)(0).ToString()) = price, "item " & code & " not saved with its price; " & Report())
    End Sub

    ' MenuZ504 makes a manufacturing type (kind 16) → MenuI30 → its list (FrmSAA30) → New → the Arabic manufacturing
    ' card (FrmSNA30): an item typed on a line takes its list price, as on the English card; CmdPrice prices it again.
    <Fact>
    Public Sub ArabicManufacturingCardPricesItsLines()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewItem("9561", "H5 Item", 12)
        Messages.Clear()
        Dim item = NewType(Main.MenuZ504, "504", 0, "H5MF", "H5 Manufacturing", Main.MenuI30)
        Dim typed As String = Nothing, repriced As String = Nothing
        DialogActions("FrmSAA30") = Sub(f)
                                        Ctl(f, "P05").PerformClick()
                                        f.Close()
                                    End Sub
        DialogActions("FrmSNA30") = Sub(f)
                                        ' the products' page
                                        CType(Ctl(f, "TabControl1"), TabControl).SelectedTab = Ctl(f, "TabPage2")
                                        Dim g As DataGridView = Ctl(f, "DG2")
                                        g.CurrentCell = g(2, 0)
                                        Key(g, Keys.F2)
                                        Ctl(f, "Text2").Text = "9561"
                                        Key(Ctl(f, "Text2"), Keys.Enter)
                                        typed = String.Join("|", g.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                                        g(10, 0).Value = ""
                                        Ctl(f, "CmdPrice").PerformClick()
                                        repriced = CStr(g(10, 0).Value)
                                        f.Close()
                                    End Sub
        Click(item)
        CloseScreens()
        Assert.True(typed IsNot Nothing AndAlso typed.Split("|"c)(2) = "9561", "the item was not taken: " & typed & "; " & Report())
        Assert.True(Val(typed.Split("|"c)(10)) = 12, "the line's price: " & typed & "; " & Report())
        Assert.Equal(12.0, Val(repriced))
        Assert.Empty(Errors)
    End Sub
End Class
