' The Accounts menu jobs, run from FrmMain's menus as a user would on accounts and vouchers entered through the
' screens, checked on the screens they show and in the company file.
Public Class AccountJobsTests
    Inherits JobTest

    ' The accounts of these tests: a main account 98 with its parts 981 (cash), 982 (sales), 983 (rent) and the
    ' customer 985 (the second payment type).
    Private Shared Moved As Boolean

    ' Once a run: the accounts made through the account card and the customer card (MenuA02), a cash-voucher type
    ' through its style manager (MenuZ509), and three posted vouchers through MenuQ2: 100 from 982, 30 from 983
    ' and 50 from 985 into the cash 981.
    Private Shared Sub Movements()
        If Moved AndAlso Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = '985'").Rows.Count > 0 Then Exit Sub
        NewAccount("98", "H8 funds")
        NewAccount("981", "H8 cash", "98")
        NewAccount("982", "H8 sales", "98")
        NewAccount("983", "H8 rent", "98")
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = '985'")
        DialogActions("FrmAA" & Lang() & "02") = Sub(f)
                                                     DialogActions("FrmAN" & Lang() & "02") = Sub(c)
                                                                                                  Ctl(c, "CodeR").Text = "98" : Ctl(c, "SCode").Text = "985" : Ctl(c, "SName").Text = "H8 customer"
                                                                                                  Ctl(c, "RMoney").SelectedIndex = 0 : Ctl(c, "SMoney").SelectedIndex = 0 : Ctl(c, "TPay").SelectedIndex = 1
                                                                                                  Ctl(c, "CmdSave").PerformClick()
                                                                                                  Ctl(c, "CmdExit").PerformClick()
                                                                                                  If c.Visible Then c.Close()
                                                                                              End Sub
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA02)
        CloseScreens()
        Dim name = "H8 voucher"
        If Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).All(Function(i) i.Text <> name) Then
            DialogActions("FrmZN" & Lang() & "509") = Sub(f)
                                                          Ctl(f, "CmdNew").PerformClick()
                                                          Ctl(f, "NoInv").SelectedIndex = 0
                                                          Ctl(f, "NumDoc01").Text = "H8V" : Ctl(f, "Note01").Text = name
                                                          Ctl(f, "NumDoc02").Text = "H8VE" : Ctl(f, "Note02").Text = name
                                                          Ctl(f, "CmdSave").PerformClick()
                                                          Ctl(f, "CmdExit").PerformClick()
                                                      End Sub
            Click(Main.MenuZ509)
        End If
        Dim item = Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = name)
        For Each m In {New With {.Code = "982", .Amount = "100"}, New With {.Code = "983", .Amount = "30"}, New With {.Code = "985", .Amount = "50"}}
            DialogActions("FrmQA" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "P05").PerformClick()
                                                        f.Close()
                                                    End Sub
            DialogActions("FrmQN" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "CodeD").Text = "981"
                                                        TypeCell(f, 2, 0, m.Code)
                                                        TypeCell(f, 0, 0, m.Amount)
                                                        Ctl(f, "Send").Checked = True
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                        If f.Visible Then f.Close()
                                                    End Sub
            Click(item)
            CloseScreens()
        Next
        Assert.Equal(180.0, Val(Rows(CompanyPath, "SELECT [Maden] FROM [ACC_A] WHERE [Code] = '981'").Rows(0)(0).ToString()))
        Moved = True
    End Sub

    ' The cells of a grid as text, a row a line (for the messages of failed asserts).
    Private Shared Function Dump(g As DataGridView) As String
        Return String.Join(vbLf, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value & "")))))
    End Function

    ' A report job: its menu item → the options screen (FrmAA?nn), filled by setup, OK → the result screen; the
    ' rows of its grid DG, as column name → shown text.
    Private Shared Function Shown(menu As String, setup As Action(Of Form), Optional result As String = "FrmAN?") As List(Of Dictionary(Of String, String))
        Dim grid As New List(Of Dictionary(Of String, String))
        Dim options = "FrmAA" & Lang() & menu
        DialogActions(options) = Sub(f)
                                     setup(f)
                                     DialogActions(result.Replace("?", Lang()) & If(result.EndsWith("?"), menu, "")) =
                                         Sub(r)
                                             Dim g As DataGridView = Ctl(r, "DG")
                                             For Each row As DataGridViewRow In g.Rows
                                                 grid.Add(g.Columns.Cast(Of DataGridViewColumn).ToDictionary(Function(c) c.Name, Function(c) CStr(row.Cells(c.Index).Value & "")))
                                             Next
                                             r.Close()
                                         End Sub
                                     Ctl(f, "CmdOk").PerformClick()
                                     f.Close()
                                 End Sub
        Click(CType(Ctl(Main, "MenuA" & menu), ToolStripItem))
        CloseScreens()
        Return grid
    End Function

    Private Shared Function Text(grid As List(Of Dictionary(Of String, String))) As String
        Return String.Join(vbLf, grid.Select(Function(r) String.Join("|", r.Select(Function(c) c.Key & "=" & c.Value))))
    End Function

    ' The row of an account in a report's grid, as the named columns' figures joined by "|".
    Private Shared Function Figures(grid As List(Of Dictionary(Of String, String)), code As String, ParamArray cols() As String) As String
        Dim r = grid.FirstOrDefault(Function(x) x.ContainsKey("Code") AndAlso x("Code") = code)
        If r Is Nothing Then Return "no row " & code & " in" & vbLf & Text(grid)
        Return String.Join("|", cols.Select(Function(c) Val(r(c)).ToString()))
    End Function

    ' MenuA11 (FrmAAA11/FrmAAE11 → FrmANA11/FrmANE11): the statement of the cash account lists its two vouchers
    ' with their amounts and the running balance 100, 130, 180.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub StatementShowsTheRunningBalance(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim grid = Shown("11", Sub(f) Ctl(f, "SCode").Text = "981")
        Dim lines = String.Join(";", grid.Select(Function(r) Val(r("Maden")) & "|" & Val(r("Daen")) & "|" & Val(r("Rased"))))
        Assert.True(lines = "100|0|100;30|0|130;50|0|180", lines & vbLf & Text(grid) & vbLf & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuA11 with its first detail option off and the second on (FrmAA?11 Check02/Check03 → FrmAN?11, a grid
    ' without the invoice-flag column): Enter on the row of the 100 from 982 → the voucher card FrmQN?2 opens on
    ' that voucher (cash 981, line 982).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub StatementRowOpensItsVoucher(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim opened = ""
        DialogActions("FrmAA" & Lang() & "11") = Sub(f)
                                                     Ctl(f, "SCode").Text = "981"
                                                     Ctl(f, "Check02").Checked = False
                                                     Ctl(f, "Check03").Checked = True
                                                     DialogActions("FrmAN" & Lang() & "11") =
                                                         Sub(r)
                                                             Try
                                                                 DialogActions("FrmQN" & Lang() & "2") = Sub(q)
                                                                                                             opened = Ctl(q, "CodeD").Text & "|" & CStr(CType(Ctl(q, "DG"), DataGridView).Rows(0).Cells(2).Value & "")
                                                                                                             q.Close()
                                                                                                         End Sub
                                                                 Dim g As DataGridView = Ctl(r, "DG")
                                                                 Dim row = g.Rows.Cast(Of DataGridViewRow).First(Function(x) Val(x.Cells("Maden").Value & "") = 100)
                                                                 g.CurrentCell = row.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                                                 Key(g, Keys.Enter)
                                                                 WaitFor(Function() opened <> "", 5)
                                                             Finally
                                                                 r.Close()
                                                             End Try
                                                         End Sub
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA11)
        CloseScreens()
        Assert.True(opened = "981|982", "opened '" & opened & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuA21 trial balance, MenuA22 by months, MenuA23 by periods (FrmAA?2n → FrmAN?2n), over the accounts 98…989:
    ' the cash 981 debited 180, the sales 982 credited 100, the rent 983 30, the customer 985 50, their group 98 both.
    <Theory>
    <InlineData("21", 0)>
    <InlineData("21", 1)>
    <InlineData("22", 0)>
    <InlineData("22", 1)>
    <InlineData("23", 0)>
    <InlineData("23", 1)>
    Public Sub TrialBalanceShowsTheMovements(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim grid = Shown(menu, Sub(f)
                                   Ctl(f, "Code1").Text = "98"
                                   Ctl(f, "Code2").Text = "989"
                                   If menu = "23" Then Ctl(f, "FDate").Value = Now.Date : Ctl(f, "TDate").Value = Now.Date
                               End Sub)
        Dim cols = If(menu = "22", {"Maden" & Now.Month, "Daen" & Now.Month}, {"Maden", "Daen"})
        Assert.Equal("180|0", Figures(grid, "981", cols))
        Assert.Equal("0|100", Figures(grid, "982", cols))
        Assert.Equal("0|30", Figures(grid, "983", cols))
        Assert.Equal("0|50", Figures(grid, "985", cols))
        Assert.Equal("180|180", Figures(grid, "98", cols))
        Assert.Empty(Errors)
    End Sub

    ' MenuA21, MenuA22, MenuA23 for a user without the all-parts right (Users_Check(17)): its box Check02 stays off
    ' (so the report keeps to the user's part) though the options saved by a right click on OK have it ticked.
    <Theory>
    <InlineData("21", 0)>
    <InlineData("21", 1)>
    <InlineData("22", 0)>
    <InlineData("22", 1)>
    <InlineData("23", 0)>
    <InlineData("23", 1)>
    Public Sub AllPartsBoxStaysOffWithoutTheRight(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim pos = DataFile("POS.dat"), number = CInt(menu) - 109, right = ACCOUNT.MdlConnection.Users_Check(17)
        Dim ticked As Boolean = True
        Rows(pos, "DELETE FROM [ACC_T] WHERE [Number] = @p0", number)
        For n = 1 To 7
            Rows(pos, "INSERT INTO [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) VALUES (@p0, @p1, 0, '', 0, 'True')", number, n)
        Next
        Try
            ACCOUNT.MdlConnection.Users_Check(17) = False
            DialogActions("FrmAA" & Lang() & menu) = Sub(f)
                                                         ticked = Ctl(f, "Check02").Checked
                                                         f.Close()
                                                     End Sub
            Click(CType(Ctl(Main, "MenuA" & menu), ToolStripItem))
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_Check(17) = right
            Rows(pos, "DELETE FROM [ACC_T] WHERE [Number] = @p0", number)
        End Try
        Assert.False(ticked, "Check02 ticked; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuA43 accounts of few movements and MenuA44 accounts of many (FrmAA?4n → FrmAN?4n), over 98…985 with the
    ' bound 1: the sales 982, the rent 983 and the customer 985 (one voucher each) only in the first; the cash 981 (three) only in the
    ' second; with their figures and numbers of movements, and their group 98 summing the accounts listed.
    <Theory>
    <InlineData("43", 0)>
    <InlineData("43", 1)>
    <InlineData("44", 0)>
    <InlineData("44", 1)>
    Public Sub AccountsWithAndWithoutMovement(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim grid = Shown(menu, Sub(f)
                                   Ctl(f, "Code1").Text = "98"
                                   Ctl(f, "Code2").Text = "985"
                                   Ctl(f, "Text1").Text = "1"
                               End Sub)
        Dim codes = String.Join(",", grid.Select(Function(r) r("Code")).Where(Function(c) c.StartsWith("98")).OrderBy(Function(c) c))
        If menu = "43" Then
            Assert.True(codes = "98,982,983,985", codes & vbLf & Text(grid))
            Assert.Equal("0|100|1", Figures(grid, "982", "Maden", "Daen", "Moving"))
            Assert.Equal("0|180|3", Figures(grid, "98", "Maden", "Daen", "Moving"))
        Else
            Assert.True(codes = "98,981", codes & vbLf & Text(grid))
            Assert.Equal("180|0|3", Figures(grid, "981", "Maden", "Daen", "Moving"))
            Assert.Equal("180|0|3", Figures(grid, "98", "Maden", "Daen", "Moving"))
        End If
        Assert.Empty(Errors)
    End Sub

    ' MenuA43 and MenuA44, the same reports: each account's row carries the account's own UUID (hidden column 0,
    ' which the result screen's open button and double-click read to open that account's card).
    <Theory>
    <InlineData("43", 0)>
    <InlineData("43", 1)>
    <InlineData("44", 0)>
    <InlineData("44", 1)>
    Public Sub AccountsWithAndWithoutMovementKeepTheirIds(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim grid = Shown(menu, Sub(f)
                                   Ctl(f, "Code1").Text = "98"
                                   Ctl(f, "Code2").Text = "985"
                                   Ctl(f, "Text1").Text = "1"
                               End Sub)
        Dim code = If(menu = "43", "982", "981")
        Dim r = grid.FirstOrDefault(Function(x) x("Code") = code)
        Assert.True(r IsNot Nothing, "no row " & code & vbLf & Text(grid))
        Assert.Equal(Rows(CompanyPath, "SELECT [UUID] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)(0).ToString(), r("UUID"))
        Assert.Empty(Errors)
    End Sub

    ' MenuA02 customers (FrmAA?02 → New → FrmAN?02) and MenuA03 suppliers (FrmAA?03 → New → FrmAN?03): a card under
    ' the group 98 with a name, a phone and its currency, saved → its ACC_A row marked a customer (SNoNameE 1)
    ' or a supplier (2), and the list reloaded shows it.
    <Theory>
    <InlineData("02", 0)>
    <InlineData("02", 1)>
    <InlineData("03", 0)>
    <InlineData("03", 1)>
    Public Sub CustomerAndSupplierCardsAreSaved(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount("98", "H8 funds")
        Dim code = "98" & menu.Substring(1) & language, name = "H8 party " & menu & language
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
        Dim listed = False
        DialogActions("FrmAA" & Lang() & menu) = Sub(f)
                                                     DialogActions("FrmAN" & Lang() & menu) = Sub(c)
                                                                                                  Ctl(c, "CodeR").Text = "98"
                                                                                                  Ctl(c, "SCode").Text = code
                                                                                                  Ctl(c, "SName").Text = name
                                                                                                  Ctl(c, "Phone1").Text = "0" & code
                                                                                                  ' (a supplier card has no pricing currency)
                                                                                                  If menu = "02" Then Ctl(c, "RMoney").SelectedIndex = 0
                                                                                                  Ctl(c, "SMoney").SelectedIndex = 0
                                                                                                  Ctl(c, "CmdSave").PerformClick()
                                                                                                  Ctl(c, "CmdExit").PerformClick()
                                                                                                  If c.Visible Then c.Close()
                                                                                              End Sub
                                                     Ctl(f, "P05").PerformClick()
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     listed = g.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(x) CStr(x.Value & "") = name))
                                                     f.Close()
                                                 End Sub
        Click(CType(Ctl(Main, "MenuA" & menu), ToolStripItem))
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [Name], [CodeR], [Phone1], [SNoNameE] FROM [ACC_A] WHERE [Code] = @p0", code)
        Assert.True(saved.Rows.Count = 1, "no ACC_A row; " & Report())
        Assert.Equal(name & "|98|0" & code & "|" & If(menu = "02", "1", "2"), String.Join("|", saved.Rows(0).ItemArray))
        Assert.True(listed, "the list does not show the new card")
        Assert.Empty(Errors)
    End Sub

    ' The next file dialog answered as a user would: the file name typed, then Save (Mono's dialog form; FrmMain's
    ' own dialogs reuse theirs, which then is not listed in OpenForms again).
    Private Shared Sub AnswerFileDialog(file As String)
        Const fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim forms = Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "DialogForm").
                                   Concat({Main.SaveFileDialog1, Main.OpenFileDialog1}.Select(Function(x) CType(GetType(CommonDialog).GetField("form", fl).GetValue(x), Form)))
                               Dim shown = forms.FirstOrDefault(Function(f) f IsNot Nothing AndAlso f.Visible)
                               If shown Is Nothing Then Exit Sub
                               t.Stop() : t.Dispose()
                               Dim d = shown.GetType().GetField("owner", fl).GetValue(shown)
                               CType(GetType(FileDialog).GetField("fileNameComboBox", fl).GetValue(d), ComboBox).Text = file
                               FolderListed(d) : CType(GetType(FileDialog).GetField("openSaveButton", fl).GetValue(d), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ' The customer list (MenuA02, FrmAA?02) with two customers: its column layout (FrmFixedA/E) renames the phone
    ' column and hides the address → the grid shows so; its filter (FrmFilterA/E) on one code → only that row; its
    ' Excel export (ExpExcelA/E, saved when Excel is left) → a file with the renamed column and the rows shown.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CustomerListLayoutFilterAndExport(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount("98", "H8 funds")
        Dim codes = {"9861" & language, "9862" & language}
        For Each c In codes
            Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", c)
        Next
        Dim pos = DataFile("POS.dat"), layout = Rows(pos, "SELECT [Table_Number], [Def_Serial_Number], [Serial_Number], [Field_Caption2], [Field_Width] FROM [List] WHERE [Table_Number] IN (2, 102)")
        Dim csv = Path.Combine(Path.GetTempPath(), "H8" & CompanyFile & language & ".csv")
        If IO.File.Exists(csv) Then IO.File.Delete(csv)
        Dim heads As New List(Of String), shown As New List(Of String)
        DialogActions("FrmAA" & Lang() & "02") =
            Sub(f)
                For Each c In codes
                    DialogActions("FrmAN" & Lang() & "02") = Sub(x)
                                                                 Ctl(x, "CodeR").Text = "98" : Ctl(x, "SCode").Text = c : Ctl(x, "SName").Text = "H8 customer " & c
                                                                 Ctl(x, "RMoney").SelectedIndex = 0 : Ctl(x, "SMoney").SelectedIndex = 0
                                                                 Ctl(x, "CmdSave").PerformClick()
                                                                 Ctl(x, "CmdExit").PerformClick()
                                                                 If x.Visible Then x.Close()
                                                             End Sub
                    Ctl(f, "P05").PerformClick()
                Next
                DialogActions("FrmFixed" & Lang()) = Sub(x)
                                                         Dim serials = CType(Ctl(x, "List4"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                         Dim l As CheckedListBox = Ctl(x, "List1")
                                                         l.SelectedIndex = serials.IndexOf("19")
                                                         Ctl(x, "Field_Caption2").Text = "H8 phone"
                                                         l.SetItemChecked(serials.IndexOf("25"), False)
                                                         Ctl(x, "CmdOk").PerformClick()
                                                     End Sub
                Ctl(f, "P08").PerformClick()
                Dim g As DataGridView = Ctl(f, "DG")
                heads.AddRange(g.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name & "=" & c.HeaderText))
                DialogActions("FrmFilter" & Lang()) = Sub(x)
                                                          Dim fields = CType(Ctl(x, "Field_List"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                          Dim l As CheckedListBox = Ctl(x, "List1")
                                                          l.SetItemChecked(fields.IndexOf("Code"), True)
                                                          l.SelectedIndex = fields.IndexOf("Code")
                                                          Ctl(x, "ComboBox1").SelectedIndex = 0
                                                          Ctl(x, "Text1").Text = codes(1)
                                                          Ctl(x, "OK_Button").PerformClick()
                                                      End Sub
                Ctl(f, "P02").PerformClick()
                shown.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Code").Value)))
                AnswerFileDialog(csv)
                DialogActions("ExpExcel" & Lang()) = Sub(x) Ctl(x, "BtnOK").PerformClick()
                Ctl(f, "P09").PerformClick()
                f.Close()
            End Sub
        Click(Main.MenuA02)
        CloseScreens()
        For Each r As DataRow In layout.Rows
            Rows(pos, "UPDATE [List] SET [Serial_Number] = @p0, [Field_Caption2] = @p1, [Field_Width] = @p2 WHERE [Table_Number] = @p3 AND [Def_Serial_Number] = @p4", r(2), r(3), r(4), r(0), r(1))
        Next
        Assert.True(heads.Contains("Phone1=H8 phone"), String.Join(", ", heads) & "; " & Report())
        Assert.DoesNotContain(heads, Function(h) h.StartsWith("Addr1="))
        Assert.True(String.Join(",", shown) = codes(1), String.Join(",", shown) & "; " & Report())
        Assert.True(IO.File.Exists(csv), "no export; " & Report())
        Dim lines = IO.File.ReadAllLines(csv)
        IO.File.Delete(csv)
        Assert.Contains("H8 phone", lines(0))
        Assert.Equal(2, lines.Length)
        Assert.Contains(codes(1), lines(1))
        Assert.Empty(Errors)
    End Sub

    ' The customer list (MenuA02, FrmAAA02) for a user without the all-parts right (Users_EmpChk(60)) whose parts
    ' (Others.Text19, read by Read_Constants) include a branch named with an apostrophe: a customer saved there is listed.
    <Fact>
    Public Sub CustomerListWithABranchNamedWithAnApostrophe()
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> 0 Then Click(Main.xLangMenu)
        NewAccount("98", "H8 funds")
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = '98630'")
        Dim num = ACCOUNT.MdlConnection.Users_Number, right = ACCOUNT.MdlConnection.Users_EmpChk(60)
        Dim parts = CStr(Rows(CompanyPath, "SELECT [Text19] FROM [Others] WHERE [Number] = @p0", num).Rows(0)(0) & "")
        Dim shown As New List(Of String)
        Rows(CompanyPath, "UPDATE [Others] SET [Text19] = @p1 WHERE [Number] = @p0", num, ACCOUNT.MdlConnection.Users_PartName & "|St John's")
        Try
            ACCOUNT.MdlConnection.Read_Constants()
            ACCOUNT.MdlConnection.Users_EmpChk(60) = False
            DialogActions("FrmAAA02") = Sub(f)
                                            DialogActions("FrmANA02") = Sub(x)
                                                                            Ctl(x, "CodeR").Text = "98" : Ctl(x, "SCode").Text = "98630" : Ctl(x, "SName").Text = "H8 customer 98630"
                                                                            Ctl(x, "RMoney").SelectedIndex = 0 : Ctl(x, "SMoney").SelectedIndex = 0
                                                                            Ctl(x, "CmdSave").PerformClick()
                                                                            Ctl(x, "CmdExit").PerformClick()
                                                                            If x.Visible Then x.Close()
                                                                        End Sub
                                            Ctl(f, "P05").PerformClick()
                                            Ctl(f, "P07").PerformClick()
                                            shown.AddRange(CType(Ctl(f, "DG"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Code").Value)))
                                            f.Close()
                                        End Sub
            Click(Main.MenuA02)
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_EmpChk(60) = right
            Rows(CompanyPath, "UPDATE [Others] SET [Text19] = @p1 WHERE [Number] = @p0", num, parts)
            ACCOUNT.MdlConnection.Read_Constants()
        End Try
        Assert.True(shown.Contains("98630"), String.Join(",", shown) & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' An account card's documents (CmdImage → FrmDocA/E): a lowercase q typed on a described row starts a new text, as
    ' any other letter does (the editor opens empty), and does not act as F2 (the editor on the row's old text).
    <Theory>
    <InlineData(0, "9871")>
    <InlineData(1, "9872")>
    Public Sub DocumentGridTakesATypedQ(language As Integer, code As String)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount(code, "H43 documents " & code)
        Dim typed As String = Nothing
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "SCode").Text = code
                                                     Key(Ctl(f, "SCode"), Keys.Enter)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value & "") = code)).Cells(1)
                                                     Ctl(f, "P04").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "01") = Sub(f)
                                                     DialogActions("FrmDoc" & Lang()) = Sub(d)
                                                                                            Dim g As DataGridView = Ctl(d, "DG")
                                                                                            g.Item(0, 0).Value = "H43 old"
                                                                                            g.CurrentCell = g.Item(0, 0)
                                                                                            g.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyPressEventArgs("q"c)})
                                                                                            typed = CType(Ctl(d, "Text1"), TextBox).Text
                                                                                            g.Item(0, 0).Value = ""
                                                                                            d.Close()
                                                                                        End Sub
                                                     Ctl(f, "CmdImage").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuA01)
        CloseScreens()
        Assert.True(typed IsNot Nothing AndAlso typed = "", "editor held """ & typed & """; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuA13 (FrmAAA13/FrmAAE13, the statements of the customers and suppliers listed): the list narrowed to the
    ' customer 985, its statement printed (P03) → the report's rows (Report.mdb FrmAN11, which the report viewer
    ' shows) hold its voucher (its shortcut in the language shown): 50 to its credit.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CustomerStatementsArePrinted(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim viewer = False
        DialogActions("FrmAA" & Lang() & "13") = Sub(f)
                                                     Ctl(f, "SCode").Text = "985"
                                                     Key(Ctl(f, "SCode"), Keys.Enter)
                                                     DialogActions("FrmRep" & Lang()) = Sub(x)
                                                                                            viewer = True
                                                                                            x.Close()
                                                                                        End Sub
                                                     Ctl(f, "P03").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA13)
        CloseScreens()
        Dim lines = Rows(DataFile("Report\Report.mdb"), "SELECT [CodeA], [NoInv], [Maden], [Daen] FROM [FrmAN11]")
        Dim got = String.Join(";", lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1) & "|" & Val(r(2).ToString()) & "|" & Val(r(3).ToString())))
        Assert.True(got = "985|H8V" & If(language = 1, "E", "") & "|0|50", got & "; " & Report())
        Assert.True(viewer, "no report shown")
        Assert.Empty(Errors)
    End Sub

    ' An account made through MenuA01's account card as NewAccount does, with its kind for the final accounts
    ' (SNoName: 0 the trading account).
    Private Shared Sub NewKindAccount(code As String, name As String, parent As String, kind As Integer)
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
                                                     Ctl(f, "SNoName").SelectedIndex = kind
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = @p0", code).Rows.Count = 1, "account " & code & " not saved")
    End Sub

    ' Once a run: a trading pair under its own main account 988 (kind "trading" chosen on the account card), sold
    ' 100 and bought 40 through two posted vouchers of the till 9881.
    Private Shared Traded As Boolean
    Private Shared Sub Trading()
        Movements()
        If Traded AndAlso Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = '9883'").Rows.Count > 0 Then Exit Sub
        NewKindAccount("988", "H8 trade", "", 0)
        NewKindAccount("9881", "H8 till", "988", 3)
        NewKindAccount("9882", "H8 goods sold", "988", 0)
        NewKindAccount("9883", "H8 goods bought", "988", 0)
        Dim item = Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "H8 voucher")
        ' the amount typed in the first column credits the line's account, in the second debits it
        For Each m In {New With {.Code = "9882", .Col = 0, .Amount = "100"}, New With {.Code = "9883", .Col = 1, .Amount = "40"}}
            DialogActions("FrmQA" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "P05").PerformClick()
                                                        f.Close()
                                                    End Sub
            DialogActions("FrmQN" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "CodeD").Text = "9881"
                                                        TypeCell(f, 2, 0, m.Code)
                                                        TypeCell(f, m.Col, 0, m.Amount)
                                                        Ctl(f, "Send").Checked = True
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                        If f.Visible Then f.Close()
                                                    End Sub
            Click(item)
            CloseScreens()
        Next
        Assert.Equal("100|40", String.Join("|", Rows(CompanyPath, "SELECT [Maden], [Daen] FROM [ACC_A] WHERE [Code] = '9881'").Rows(0).ItemArray.Select(Function(x) Val(x.ToString()))))
        Traded = True
    End Sub

    ' MenuA30 final accounts (FrmAA?30 → FrmAN?30): the trading account lists the goods sold 9882 (100 to its
    ' credit) and bought 9883 (40 to its debit), not the rent 983; the profit and loss account opens with the
    ' gross profit, the credit less the debit of the trading accounts listed (60 when this pair is alone).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub FinalAccountsCarryTheGrossProfit(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Trading()
        Dim tradingRows = Shown("30", Sub(f) Ctl(f, "Option1").Checked = True)
        Assert.Equal("0|100", Figures(tradingRows, "9882", "RMaden", "RDaen"))
        Assert.Equal("40|0", Figures(tradingRows, "9883", "RMaden", "RDaen"))
        Assert.DoesNotContain(tradingRows, Function(r) r("Code") = "983")
        Dim accounts = tradingRows.Where(Function(r) r("Code") <> "").ToList()
        Dim gross = accounts.Sum(Function(r) Val(r("RDaen"))) - accounts.Sum(Function(r) Val(r("RMaden")))
        Dim profitLoss = Shown("30", Sub(f) Ctl(f, "Option2").Checked = True)
        Dim line = profitLoss.FirstOrDefault(Function(r) r("Code") = "" AndAlso r("Name") = ACCOUNT.MdlConnection.TAccounts09(28))
        Assert.True(line IsNot Nothing, "no gross profit line" & vbLf & Text(profitLoss))
        Assert.Equal(gross, Val(line("RDaen")) - Val(line("RMaden")))
        Assert.Empty(Errors)
    End Sub

    ' MenuA41 (FrmAAA41/FrmAAE41), the customers of the second payment type with a balance: it lists the customer
    ' 985 with its balance 50, and none of the other accounts 98….
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CustomersOfAPaymentTypeAreListed(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim listed As New List(Of String)
        DialogActions("FrmAA" & Lang() & "41") = Sub(f)
                                                     Try
                                                         Ctl(f, "SCode").Text = "98"
                                                         Key(Ctl(f, "SCode"), Keys.Enter)
                                                         Dim g As DataGridView = Ctl(f, "DG")
                                                         listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Code").Value & "|" & Val(r.Cells("Rased").Value & ""))))
                                                     Finally
                                                         f.Close()
                                                     End Try
                                                 End Sub
        Click(Main.MenuA41)
        CloseScreens()
        Dim got = String.Join(",", listed.Where(Function(x) x.StartsWith("98")))
        Assert.True(got = "985|50", got & "; " & Report())
        Assert.Empty(Errors)
    End Sub
    ' MenuA21/22/23 trial balances and MenuA43/44 (FrmAA?nn → FrmAN?nn): a double-click on the list opens the card of
    ' its account; on a list that shows no account (the range 97990…97990, where none is) it opens no card, though
    ' a card was opened from a list before.
    <Theory>
    <InlineData("21", 0)>
    <InlineData("21", 1)>
    <InlineData("22", 0)>
    <InlineData("22", 1)>
    <InlineData("23", 0)>
    <InlineData("23", 1)>
    <InlineData("43", 0)>
    <InlineData("43", 1)>
    <InlineData("44", 0)>
    <InlineData("44", 1)>
    Public Sub EmptyListOpensNoCard(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Movements()
        Dim opened As New List(Of String)
        For Each range In {"98", "97990"}
            DialogActions("FrmAA" & Lang() & menu) = Sub(f)
                                                         Ctl(f, "Code1").Text = range
                                                         Ctl(f, "Code2").Text = If(range = "98", "989", range)
                                                         If menu = "23" Then Ctl(f, "FDate").Value = Now.Date : Ctl(f, "TDate").Value = Now.Date
                                                         If menu = "43" Or menu = "44" Then Ctl(f, "Text1").Text = "1"
                                                         DialogActions("FrmAN" & Lang() & menu) = Sub(r)
                                                                                                      Dim g As DataGridView = Ctl(r, "DG")
                                                                                                      g.GetType().GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
                                                                                                      r.Close()
                                                                                                  End Sub
                                                         Ctl(f, "CmdOk").PerformClick()
                                                         f.Close()
                                                     End Sub
            DialogActions("FrmAN" & Lang() & "01") = Sub(c)
                                                         opened.Add(range)
                                                         c.Close()
                                                     End Sub
            Click(CType(Ctl(Main, "MenuA" & menu), ToolStripItem))
            CloseScreens()
        Next
        Assert.True(String.Join(",", opened) = "98", String.Join(",", opened) & "; " & Report())
        Assert.Empty(Errors)
    End Sub
    ' MenuA30 final accounts grouped by report name (FrmAA?30, item 7 of its list → FrmAN?30 grouped): beside the
    ' trading pair of 988 (9882 100 to the credit, 9883 40 to the debit) a third trading account 9871 (7 to the
    ' credit); the list narrowed (P02) to the group of the goods sold totals 0 and 100 in its bar, that group alone.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GroupedFinalAccountsTotalTheFilteredGroups(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Trading()
        If Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = '9871' AND [Daen] = 7").Rows.Count = 0 Then
            NewKindAccount("987", "H8 trade 2", "", 0)
            NewKindAccount("9871", "H8 goods 2", "987", 0)
            DialogActions("FrmQA" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "P05").PerformClick()
                                                        f.Close()
                                                    End Sub
            DialogActions("FrmQN" & Lang() & "2") = Sub(f)
                                                        Ctl(f, "CodeD").Text = "9881"
                                                        TypeCell(f, 2, 0, "9871")
                                                        TypeCell(f, 0, 0, "7")
                                                        Ctl(f, "Send").Checked = True
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                        If f.Visible Then f.Close()
                                                    End Sub
            Click(Main.MenuQ2.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "H8 voucher"))
            CloseScreens()
        End If
        Dim totals As String = Nothing
        DialogActions("FrmAA" & Lang() & "30") = Sub(f)
                                                     Ctl(f, "Option1").Checked = True
                                                     CType(Ctl(f, "List1"), CheckedListBox).SetItemChecked(7, True)
                                                     DialogActions("FrmAN" & Lang() & "30") = Sub(r)
                                                                                                  DialogActions("FrmFilter" & Lang()) = Sub(x)
                                                                                                                                            Dim fields = CType(Ctl(x, "Field_List"), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                                                                                                                                            Dim l As CheckedListBox = Ctl(x, "List1")
                                                                                                                                            l.SetItemChecked(fields.IndexOf("NameR"), True)
                                                                                                                                            l.SelectedIndex = fields.IndexOf("NameR")
                                                                                                                                            Ctl(x, "ComboBox1").SelectedIndex = 0
                                                                                                                                            Ctl(x, "Text1").Text = "H8 goods sold"
                                                                                                                                            Ctl(x, "OK_Button").PerformClick()
                                                                                                                                        End Sub
                                                                                                  Ctl(r, "P02").PerformClick()
                                                                                                  totals = CType(Ctl(r, "Maden"), ToolStripItem).Text & "|" & CType(Ctl(r, "Daen"), ToolStripItem).Text
                                                                                                  r.Close()
                                                                                              End Sub
                                                     Ctl(f, "CmdOk").PerformClick()
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuA30)
        CloseScreens()
        Assert.True(totals IsNot Nothing, Report())
        Dim parts = totals.Split("|"c)
        Assert.True(parts(0).EndsWith(": " & Format(0, ACCOUNT.MdlConnection.Users_Format)) AndAlso parts(1).EndsWith(": " & Format(100, ACCOUNT.MdlConnection.Users_Format)), totals & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    Private Shared Function Nodes(list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return list.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' MenuA01 (FrmAAA01/FrmAAE01), the account tree: the group 93x picked, its part 93x1 deleted from the grid (P03;
    ' the tree keeps its node), the group → Edit (its card, closed), then the node 93x1 left in the tree → Delete:
    ' 93x1 is gone already, so no account is deleted, neither the group edited before nor its other part 93x2.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TreeDeleteOfAGoneAccountDeletesNoOther(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim grp = "93" & language
        NewAccount(grp, "H29 group")
        NewAccount(grp & "1", "H29 deleted", grp)
        NewAccount(grp & "2", "H29 kept", grp)
        ' a user who may delete the accounts of every part (right 27)
        Dim right27 = ACCOUNT.MdlConnection.Users_Check(27)
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     Try
                                                         ACCOUNT.MdlConnection.Users_Check(27) = True
                                                         Dim tree As TreeView = Ctl(f, "Tree1"), g As DataGridView = Ctl(f, "DG")
                                                         Dim node = Function(code As String) Nodes(tree.Nodes).First(Function(n) n.Text.StartsWith(code & " "))
                                                         tree.SelectedNode = node(grp)
                                                         g.ClearSelection()
                                                         For Each r As DataGridViewRow In g.Rows
                                                             If CStr(r.Cells(1).Value) = grp & "1" Then g.CurrentCell = r.Cells(1) : r.Selected = True
                                                         Next
                                                         Ctl(f, "P03").PerformClick()
                                                         DialogActions("FrmAN" & Lang() & "01") = Sub(c) c.Close()
                                                         Ctl(f, "EditAC").PerformClick()
                                                         Pump(1000)
                                                         tree.SelectedNode = node(grp & "1")
                                                         Ctl(f, "DeleteAC").PerformClick()
                                                     Finally
                                                         ACCOUNT.MdlConnection.Users_Check(27) = right27
                                                         f.Close()
                                                     End Try
                                                 End Sub
        Click(Main.MenuA01)
        CloseScreens()
        Dim left = String.Join(",", Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] LIKE @p0 ORDER BY [Code]", grp & "%").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()))
        Assert.True(left = grp & "," & grp & "2", left & "; " & Report())
    End Sub

    ' MenuA01 (FrmAA?01 → the main account's row → P04 → FrmAN?01): a main account with a sub account, its code
    ' changed and saved → the sub account's parent code (CodeR) is the new code.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub RenamedMainAccountKeepsItsSubAccounts(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim top = "977" & language, renamed = "976" & language, part = "977" & language & "1"
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", renamed)
        NewAccount(top, "H8 main " & language)
        NewAccount(part, "H8 part " & language, top)
        Dim id = Rows(CompanyPath, "SELECT [UUID] FROM [ACC_A] WHERE [Code] = @p0", top).Rows(0)(0).ToString()
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     DialogActions("FrmAN" & Lang() & "01") = Sub(c)
                                                                                                  Ctl(c, "SCode").Text = renamed
                                                                                                  Ctl(c, "CmdSave").PerformClick()
                                                                                                  Ctl(c, "CmdExit").PerformClick()
                                                                                                  If c.Visible Then c.Close()
                                                                                              End Sub
                                                     Try
                                                         Ctl(f, "SCode").Text = top
                                                         Key(Ctl(f, "SCode"), Keys.Enter)
                                                         Dim g As DataGridView = Ctl(f, "DG")
                                                         Dim r = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value & "") = id)
                                                         g.CurrentCell = r.Cells.Cast(Of DataGridViewCell).First(Function(x) x.Visible)
                                                         Ctl(f, "P04").PerformClick()
                                                     Finally
                                                         f.Close()
                                                     End Try
                                                 End Sub
        Click(Main.MenuA01)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = @p0", renamed).Rows.Count = 1, "not renamed; " & Report())
        Dim parent = Rows(CompanyPath, "SELECT [CodeR] FROM [ACC_A] WHERE [Code] = @p0", part).Rows(0)(0).ToString()
        Assert.True(parent = renamed, "the sub account's parent is '" & parent & "'; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuA03 (FrmAA?03 → a supplier's row → P04 → FrmAN?03): its name edited and First pressed instead of Save
    ' → the save prompt (answered Yes) saves the edit before the first card is shown.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SupplierCardLeftByFirstIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        NewAccount("98", "H8 funds")
        Dim code = "9837" & language, name = "H8 supplier " & code
        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] = @p0", code)
        ' (the user's option to be asked before leaving an edited card, as New asks)
        Dim ask = ACCOUNT.MdlConnection.Users_Check(0)
        ACCOUNT.MdlConnection.Users_Check(0) = True
        DialogActions("FrmAA" & Lang() & "03") =
            Sub(f)
                Try
                    DialogActions("FrmAN" & Lang() & "03") = Sub(x)
                                                                 Ctl(x, "CodeR").Text = "98" : Ctl(x, "SCode").Text = code : Ctl(x, "SName").Text = name
                                                                 Ctl(x, "SMoney").SelectedIndex = 0
                                                                 Ctl(x, "CmdSave").PerformClick()
                                                                 Ctl(x, "CmdExit").PerformClick()
                                                                 If x.Visible Then x.Close()
                                                             End Sub
                    Ctl(f, "P05").PerformClick()
                    Dim id = Rows(CompanyPath, "SELECT [UUID] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)(0).ToString()
                    DialogActions("FrmAN" & Lang() & "03") = Sub(x)
                                                                 Ctl(x, "SName").Text = name & " edited"
                                                                 Ctl(x, "MoveFirst").PerformClick()
                                                                 Ctl(x, "CmdExit").PerformClick()
                                                                 If x.Visible Then x.Close()
                                                             End Sub
                    Dim g As DataGridView = Ctl(f, "DG")
                    g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value & "") = id).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                    Ctl(f, "P04").PerformClick()
                Finally
                    f.Close()
                End Try
            End Sub
        Try
            Click(Main.MenuA03)
            CloseScreens()
        Finally
            ACCOUNT.MdlConnection.Users_Check(0) = ask
        End Try
        Dim saved = Rows(CompanyPath, "SELECT [Name] FROM [ACC_A] WHERE [Code] = @p0", code)
        Assert.True(saved.Rows.Count = 1, "no supplier " & code & "; " & Report())
        Assert.True(saved.Rows(0)(0).ToString() = name & " edited", "the edit left by First is lost: '" & saved.Rows(0)(0).ToString() & "'; " & Report())
        Assert.Empty(Errors)
    End Sub
End Class
