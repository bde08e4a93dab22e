' The POS reports of the Stock menu, run from FrmMain's menus as a user would on a POS sale made through the
' screens (the accounts, the items, a POS type in MenuZ502 and the cash customer in MenuC1, then a sale of two
' items through MenuI20 paid in cash), checked on the screens they show.
Public Class PosReportJobsTests
    Inherits JobTest

    Private Const Box = "9121", Sales = "9122", Vat = "9123", Cust = "9124", MainBox = "9125", Item1 = "T1201", Item2 = "T1202"
    Private Const Grp = "T12 Drinks", PosName = "T12 POS", Sc = "T12P"

    ' Once a run on this class's file: the accounts (the till and the main box are cash boxes), the group, two
    ' items at 10 and 14 with VAT 15, the POS type with its sales, cash box and VAT accounts, the cash customer,
    ' then the sale of both items through MenuI20 → the POS list → New → the POS card, paid in cash (27.6 with
    ' 3.6 VAT).
    Private Shared Sold As Boolean
    Private Shared Sub Sale()
        If Sold AndAlso Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [NoInv] = @p0", Sc).Rows.Count = 1 Then Exit Sub
        TypedAccount("912", "T12 Funds", "", 0)
        TypedAccount(Box, "T12 Till " & Box, "912", 3)
        TypedAccount(Sales, "T12 Sales " & Sales, "912", 0)
        TypedAccount(Vat, "T12 VAT " & Vat, "912", 0)
        TypedAccount(Cust, "T12 Cash customer " & Cust, "912", 0)
        TypedAccount(MainBox, "T12 Main box " & MainBox, "912", 3)
        NewGroup("T129", Grp)
        NewItem(Item1, "T12 Cola", 10)
        NewItem(Item2, "T12 Juice", 14)
        DialogActions("FrmZN" & Lang() & "502") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = 0
                                                      Ctl(f, "NumDoc01").Text = Sc : Ctl(f, "Note01").Text = PosName
                                                      Ctl(f, "NumDoc02").Text = Sc & "E" : Ctl(f, "Note02").Text = PosName
                                                      Ctl(f, "Note05").Text = Sales
                                                      Ctl(f, "Note08").Text = Box
                                                      Ctl(f, "Note11").Text = Vat
                                                      Ctl(f, "Note22").Text = "15"
                                                      For k = 0 To 2
                                                          Ctl(f, "Note71_73").SetItemChecked(k, True)
                                                      Next
                                                      Ctl(f, "Note77").SetItemChecked(0, True)
                                                      Ctl(f, "Note78_81").SetItemChecked(0, True)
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
                                                    Ctl(f, "Code10").Text = Cust
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Dim item = Main.MenuI20.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = PosName)
        Assert.True(item IsNot Nothing, "MenuI20 lists no '" & PosName & "'; " & Report())
        Dim card = If(ACCOUNT.MdlConnection.xLang = 0, "FrmSNA20", "FrmVELLANO20")
        DialogActions("FrmSA" & Lang() & "20") = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        ' The sale is typed once the card has done loading (its Load pumps events while it lays out the group keys).
        DialogActions(card) = Sub(f)
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 1500}
                                  AddHandler t.Tick, Sub()
                                                         t.Stop() : t.Dispose()
                                                         Ctl(f, "Option2").Checked = True
                                                         For Each code In {Item1, Item2}
                                                             Ctl(f, "BBarCode").Text = code
                                                             Key(Ctl(f, "BBarCode"), Keys.Enter)
                                                         Next
                                                         DialogActions("FrmSMA03") = Sub(d) Ctl(d, "CmdPrint").PerformClick()
                                                         DialogActions("FrmPrice" & Lang()) = Sub(d) d.Close()
                                                         Ctl(f, "CmdPCash").PerformClick()
                                                         Pump(500)
                                                         f.Close()
                                                     End Sub
                                  t.Start()
                              End Sub
        Click(item)
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = card AndAlso f.Visible), 30)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [NoInv] = @p0", Sc).Rows.Count = 1, "no sale; " & Report())
        ' the cash drawer's box (winspool) is the only message a paid sale shows
        Messages.Clear()
        Sold = True
    End Sub

    ' A report screen opened from its menu item, as a user would: its grid DG as rows of shown texts ("|" between
    ' cells, the hidden columns left out), and its totals bar as label name → the figure after " : ".
    Private Shared Function Shown(menu As ToolStripItem, form As String) As Tuple(Of List(Of String), Dictionary(Of String, Double))
        Dim grid As New List(Of String), totals As New Dictionary(Of String, Double), done = False
        DialogActions(form) = Sub(f)
                                  Try
                                      Dim g As DataGridView = Ctl(f, "DG")
                                      For Each r As DataGridViewRow In g.Rows
                                          grid.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Visible).Select(Function(c) CStr(c.FormattedValue & ""))))
                                      Next
                                      For Each x In GetAll(f).OfType(Of StatusStrip).SelectMany(Function(s) s.Items.Cast(Of ToolStripItem))
                                          If x.Text.Contains(" : ") Then totals(x.Name) = Val(x.Text.Substring(x.Text.LastIndexOf(" : ") + 3).Replace(",", ""))
                                      Next
                                  Finally
                                      done = True
                                      f.Close()
                                  End Try
                              End Sub
        Click(menu)
        WaitFor(Function() done)
        CloseScreens()
        Return Tuple.Create(grid, totals)
    End Function

    ' MenuB71 (FrmBAA71/FrmBAE71) today's shift and MenuB72 (FrmBAA72/FrmBAE72) the shifts of a period (today to
    ' today), by item group: the group sold 2 pieces worth 27.6 with their VAT; the totals bar: cash 27.6, VAT 3.6,
    ' total 27.6. MenuB73 (FrmBAA73/FrmBAE73), by item: each item with its unit, quantity and worth (10 and 14
    ' with 15% VAT).
    <Theory>
    <InlineData("71", 0)>
    <InlineData("71", 1)>
    <InlineData("72", 0)>
    <InlineData("72", 1)>
    <InlineData("73", 0)>
    <InlineData("73", 1)>
    Public Sub ShiftReportsShowTheSale(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Sale()
        Dim got = Shown(CType(Ctl(Main, "MenuB" & menu), ToolStripItem), "FrmBA" & Lang() & menu)
        Dim grid = String.Join(vbLf, got.Item1), totals = String.Join("; ", got.Item2.Select(Function(t) t.Key & "=" & t.Value))
        Dim want = If(menu = "73", "T12 Drinks|T1201|T12 Cola|Piece|1|11.50" & vbLf & "T12 Drinks|T1202|T12 Juice|Piece|1|16.10", "T12 Drinks|2|27.60")
        Assert.True(grid = want, grid & vbLf & totals & "; " & Report())
        Assert.True(totals.Contains("TCash=27.6") AndAlso totals.Contains("TVAT=3.6") AndAlso totals.Contains("TTotal=27.6"), totals)
        Assert.Empty(Errors)
    End Sub

    ' MenuB72 with both send boxes ticked (sent and not sent): every shift row is kept, so the sale's group row
    ' and its totals still show.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ShiftsWithBothSendBoxesTickedShowTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Sale()
        Dim grid As New List(Of String), done = False
        DialogActions("FrmBA" & Lang() & "72") = Sub(f)
                                                     Try
                                                         Ctl(f, "CheckBox1").Checked = True
                                                         Ctl(f, "CheckBox2").Checked = True
                                                         Dim g As DataGridView = Ctl(f, "DG")
                                                         For Each r As DataGridViewRow In g.Rows
                                                             grid.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Visible).Select(Function(c) CStr(c.FormattedValue & ""))))
                                                         Next
                                                     Finally
                                                         done = True
                                                         f.Close()
                                                     End Try
                                                 End Sub
        Click(Main.MenuB72)
        WaitFor(Function() done)
        CloseScreens()
        Assert.True(String.Join(vbLf, grid) = "T12 Drinks|2|27.60", String.Join(vbLf, grid) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuB71's "close the shift" (CmdClose) of the POS type chosen in the report: the shift's cash (27.6, offered
    ' in OptionsA/OptionsE) counted into the main box 9125 → a voucher of 27.6 to the main box's debit from the
    ' till 9121 (the type's cash box), a voucher of its own.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ClosingTheShiftMovesTheCashToTheBox(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Sale()
        Dim side = Function(code As String, col As String) Val(Rows(CompanyPath, "SELECT Sum([" & col & "]) FROM [ACC_E] WHERE [Code] = @p0", code).Rows(0)(0).ToString())
        Dim main0 = side(MainBox, "Maden"), till0 = side(Box, "Daen"), offered = ""
        DialogActions("Options" & Lang()) = Sub(o)
                                                offered = CStr(Ctl(o, "Cash").Text)
                                                Ctl(o, "SCode").Text = MainBox
                                                Ctl(o, "BtnOK").PerformClick()
                                            End Sub
        DialogActions("FrmBA" & Lang() & "71") = Sub(f)
                                                     Dim types As ComboBox = Ctl(f, "NoInv")
                                                     types.SelectedItem = Sc & If(language = 0, "", "E")
                                                     Ctl(f, "CmdClose").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuB71)
        CloseScreens()
        Assert.True(Val(offered) = 27.6, "offered " & offered & "; " & Report())
        Assert.True(side(MainBox, "Maden") - main0 = 27.6, "main box Dr " & side(MainBox, "Maden") & "; " & Report())
        Assert.Equal(27.6, side(Box, "Daen") - till0, 2)
        ' a voucher of its own: its UUID on no other voucher (the sale's, or an earlier close)
        Dim voucher = CStr(Rows(CompanyPath, "SELECT [E_UUID] FROM [ACC_E] WHERE [Code] = @p0 ORDER BY [Id] DESC LIMIT 1", MainBox).Rows(0)(0))
        Assert.Equal(1, Rows(CompanyPath, "SELECT [Number] FROM [ACC_D] WHERE [UUID] = @p0", voucher).Rows.Count)
        Assert.Empty(Errors)
    End Sub

    ' MenuB67 (FrmBAA67/FrmBAE67), the salesmen's visits to customers: a visit the seller app recorded for the sale
    ' (in another company file, a copy of this one, imported through MenuF7's first tab with "synchronise") is
    ' listed with its salesman, times, the sale's type and number, its amount and customer, the totals bar counts
    ' one visit worth 27.6, and a double click on it opens the sale in the POS card (its net 27.6).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub VisitsListTheImportedVisitOfTheSale(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Sale()
        Rows(CompanyPath, "DELETE FROM [ACC_C]")
        Dim numInv = CStr(Rows(CompanyPath, "SELECT [NumInv] FROM [Stock_F] WHERE [NoInv] = @p0", Sc).Rows(0)(0))
        Dim other = Path.Combine(Path.GetTempPath(), "T12" & CompanyFile & ".MDB")
        IO.File.Copy(CompanyPath, other, True)
        Rows(other, "INSERT INTO [ACC_C] ([Number], [Date], [TimeIn], [TimeOut], [Times], [Lat], [Lon], [NumRec], [CodeInv], [NoInv], [NoInvE], [SolNet], [Code], [Name], [SalesMan], [Note], [SSendE], [UUID]) " &
             "VALUES (1, @p0, '09:10', '09:25', 15, '24.71', '46.67', @p1, 7, @p2, @p3, 27.6, @p4, 'T12 Cash customer', 'T12 Salesman', 'T12 visit', '', 'T12V')",
             Today.ToString("yyyy-MM-dd HH:mm:ss"), numInv, Sc, Sc & "E", Cust)
        AnswerFileDialog(other)
        DialogActions("FrmImp" & Lang() & "2") = Sub(f)
                                                     Ctl(f, "CmdEdit1").PerformClick()
                                                     Ctl(f, "Check11").Checked = True
                                                     Ctl(f, "Check15").Checked = False
                                                     Ctl(f, "CmdImport11").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuF7)
        CloseScreens()
        IO.File.Delete(other)
        Dim card = If(language = 0, "FrmSNA20", "FrmVELLANO20"), net = ""
        ' The card is read once it has filled its figures: its Load pumps events while it lays out the group keys, before
        ' it reads the sale, so this waits on a timer, not within that Load.
        DialogActions(card) = Sub(f)
                                  Dim t As New System.Windows.Forms.Timer With {.Interval = 200}, t0 = Environment.TickCount
                                  AddHandler t.Tick, Sub()
                                                         If Val(CStr(Ctl(f, "SolNet").Text)) = 0 AndAlso Environment.TickCount - t0 < 30000 Then Exit Sub
                                                         t.Stop() : t.Dispose()
                                                         net = CStr(Ctl(f, "SolNet").Text)
                                                         f.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                                         f.Close()
                                                     End Sub
                                  t.Start()
                              End Sub
        Dim grid As New List(Of String), totals = ""
        DialogActions("FrmBA" & Lang() & "67") = Sub(f)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     For Each r As DataGridViewRow In g.Rows
                                                         grid.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Visible).Select(Function(c) CStr(c.FormattedValue & ""))))
                                                     Next
                                                     ' the figures after " : " in the labels of the visits' count and sum
                                                     totals = String.Join("|", {"SLines", "SSum"}.Select(Function(n) CStr(Ctl(f, n).Text).Split({" : "}, StringSplitOptions.None).Last()))
                                                     If g.RowCount > 0 Then
                                                         g.CurrentCell = g(1, 0)
                                                         g.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(1, 0)})
                                                         WaitFor(Function() net <> "", 40)
                                                     End If
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuB67)
        WaitFor(Function() grid.Count > 0 OrElse totals <> "")
        CloseScreens()
        Dim shown = String.Join(vbLf, grid)
        Assert.True(shown = "T12 Salesman|" & Today.ToString("dd/MM/yyyy") & "|09:10|09:25|" & Sc & If(language = 0, "", "E") & "|" & numInv & "|27.60|" & Cust & "|T12 Cash customer|T12 visit", shown & vbLf & totals & "; " & Report())
        Assert.Equal("1|27.60", totals)
        Assert.Equal(1, Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [NoInv] = @p0", Sc).Rows.Count)
        Assert.Equal(27.6, Val(net.Replace(",", "")))
        Assert.Empty(Errors)
    End Sub

    ' The file dialog that opens next is answered with this file, as a user picks it: its folder first (the folder
    ' the dialog starts in, the desktop, may not exist here), then the file.
    Private Shared Sub AnswerFileDialog(file As String)
        Const fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim t As New System.Windows.Forms.Timer With {.Interval = 300}, steps = {Path.GetDirectoryName(file), file}, k = 0
        AddHandler t.Tick, Sub()
                               Dim d As FileDialog = Main.OpenFileDialog1
                               Dim f As Form = GetType(CommonDialog).GetField("form", fl).GetValue(d)
                               If f Is Nothing OrElse Not f.Visible Then
                                   If k = 2 Then t.Stop() : t.Dispose()
                                   Exit Sub
                               End If
                               If k = 0 Then CType(GetType(FileDialog).GetField("fileTypeComboBox", fl).GetValue(d), ComboBox).SelectedIndex = 0
                               CType(GetType(FileDialog).GetField("fileNameComboBox", fl).GetValue(d), ComboBox).Text = steps(Math.Min(k, 1))
                               FolderListed(d) : CType(GetType(FileDialog).GetField("openSaveButton", fl).GetValue(d), Button).PerformClick()
                               k = Math.Min(k + 1, 2)
                           End Sub
        t.Start()
    End Sub

    Private Shared Function GetAll(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(GetAll(x)))
    End Function

    ' The account card (MenuA01 → the account list → new account → FrmANA01/FrmANE01) with the account's kind
    ' (3: a cash box).
    Private Shared Sub TypedAccount(code As String, name As String, parent As String, kind As Integer)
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

    ' MenuC3 → the item groups → New → the group card: code and name saved.
    Private Shared Sub NewGroup(code As String, name As String)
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

    ' MenuB1 → the item list → New → the item card: code, name, the group, unit, VAT 15 and the retail price.
    Private Shared Sub NewItem(code As String, name As String, price As Double)
        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] = @p0", code)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmBN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "NameA").Text = name
                                                    Ctl(f, "NameE").Text = name
                                                    Ctl(f, "SGroup").Text = Grp
                                                    Ctl(f, "Mensure").Text = "Piece"
                                                    Ctl(f, "Type1").Text = "Piece"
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
