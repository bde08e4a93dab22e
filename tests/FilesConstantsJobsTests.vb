' The Files and Constants menu jobs, run from FrmMain's menus as a user would, checked in the data files.
Public Class FilesConstantsJobsTests
    Inherits JobTest

    ' A card left without saving, as the answer No to its "save the changes?" question does.
    Private Shared Sub Discard(card As Form)
        card.GetType().GetField("SExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(card, True)
        card.Close()
    End Sub

    ' MenuC4 currencies (ACC_Y), MenuC5 notes (ACC_X), MenuC6 warehouses (Stock_V), MenuC7 account groups (ACC_Z):
    ' the list (FrmCAA*/FrmCAE*) → New → its card, filled and saved → one row; the same name again is refused
    ' (the notes have no such check) → still one row; the row selected in the list and deleted → gone.
    <Theory>
    <InlineData("C4", 0)>
    <InlineData("C4", 1)>
    <InlineData("C5", 0)>
    <InlineData("C5", 1)>
    <InlineData("C6", 0)>
    <InlineData("C6", 1)>
    <InlineData("C7", 0)>
    <InlineData("C7", 1)>
    Public Sub ConstantListAddsRefusesDuplicateAndDeletes(menu As String, language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim n = menu.Substring(1), value = "H8 " & menu & language
        Dim table = {"ACC_Y", "ACC_X", "Stock_V", "ACC_Z"}(CInt(n) - 4)
        Dim col = {"Money", "Note", "Name", "Ras"}(CInt(n) - 4)
        Dim newButton = If(n = "6", "P05", "P04"), deleteButton = If(n = "6", "P03", "P02")
        Dim fill = Sub(f As Form)
                       Select Case n
                           Case "4" : Ctl(f, "Money").Text = value : Ctl(f, "SolM").Text = "2"
                           Case "5" : Ctl(f, "Note").Text = value
                           Case "6" : Ctl(f, "SCode").Text = "98" & language : Ctl(f, "SName").Text = value
                           Case "7" : Ctl(f, "Ras").Text = value
                       End Select
                   End Sub
        Dim count = Function() Rows(CompanyPath, "SELECT [" & col & "] FROM [" & table & "] WHERE [" & col & "] = @p0", value).Rows.Count
        Rows(CompanyPath, "DELETE FROM [" & table & "] WHERE [" & col & "] = @p0", value)
        Dim card = "FrmCN" & Lang() & n
        Dim afterSave = -1, afterDuplicate = -1
        DialogActions("FrmCA" & Lang() & n) =
            Sub(list)
                DialogActions(card) = Sub(f)
                                          fill(f)
                                          Ctl(f, "CmdSave").PerformClick()
                                          afterSave = count()
                                          Ctl(f, "CmdExit").PerformClick()
                                      End Sub
                Ctl(list, newButton).PerformClick()
                DialogActions(card) = Sub(f)
                                          fill(f)
                                          Ctl(f, "CmdSave").PerformClick()
                                          afterDuplicate = count()
                                          Discard(f)
                                      End Sub
                Ctl(list, newButton).PerformClick()
                Dim g As DataGridView = Ctl(list, "DG")
                g.ClearSelection()
                For Each r As DataGridViewRow In g.Rows
                    If r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value & "") = value) Then g.CurrentCell = r.Cells(1) : r.Selected = True
                Next
                Ctl(list, deleteButton).PerformClick()
                list.Close()
            End Sub
        Click(CType(Ctl(Main, "Menu" & menu), ToolStripItem))
        CloseScreens()
        Assert.True(afterSave = 1, afterSave & " rows after saving; " & Report())
        Assert.Equal(If(n = "5", 2, 1), afterDuplicate)
        ' The notes list deletes the one row selected of the two.
        Dim left = count()
        Rows(CompanyPath, "DELETE FROM [" & table & "] WHERE [" & col & "] = @p0", value)
        Assert.True(left = If(n = "5", 1, 0), left & " rows left after deleting; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuC4 → the currency list (FrmCAA4/FrmCAE4) → New → a second currency saved; the list sorted by a column
    ' header so that the other currency is on top → the base currency (the first by [Number]) selected and
    ' deleted → it is refused and stays.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CurrencyListKeepsTheBaseCurrencyWhenSorted(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim value = "H38 C4" & language
        Dim first = Rows(CompanyPath, "SELECT [UUID] FROM [ACC_Y] ORDER BY [Number] LIMIT 1")
        Assert.True(first.Rows.Count = 1, "no base currency; " & Report())
        Dim baseUUID = CStr(first.Rows(0)(0))
        DialogActions("FrmCA" & Lang() & "4") =
            Sub(list)
                DialogActions("FrmCN" & Lang() & "4") = Sub(f)
                                                            Ctl(f, "Money").Text = value : Ctl(f, "SolM").Text = "2"
                                                            Ctl(f, "CmdSave").PerformClick()
                                                            Ctl(f, "CmdExit").PerformClick()
                                                        End Sub
                Ctl(list, "P04").PerformClick()
                Dim g As DataGridView = Ctl(list, "DG")
                g.Sort(g.Columns(0), ComponentModel.ListSortDirection.Ascending)
                If CStr(g.Rows(0).Cells(0).Value & "") = baseUUID Then g.Sort(g.Columns(0), ComponentModel.ListSortDirection.Descending)
                g.ClearSelection()
                For Each r As DataGridViewRow In g.Rows
                    If CStr(r.Cells(0).Value & "") = baseUUID Then g.CurrentCell = r.Cells(1) : r.Selected = True
                Next
                Ctl(list, "P02").PerformClick()
                list.Close()
            End Sub
        Click(Main.MenuC4)
        CloseScreens()
        Dim kept = Rows(CompanyPath, "SELECT [UUID] FROM [ACC_Y] WHERE [UUID] = @p0", baseUUID).Rows.Count
        Rows(CompanyPath, "DELETE FROM [ACC_Y] WHERE [Money] = @p0", value)
        Assert.True(kept = 1, "the base currency was deleted; " & Report())
    End Sub

    ' MenuC6 (FrmCAA6/FrmCAE6 → FrmCNA6/FrmCNE6): two warehouses added, the first opened again and given the
    ' second one's name under its own code → refused: still one warehouse of that name. The first new card's code
    ' follows the last one, "Z99Z", with one not yet used (not "Z99A" again).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub WarehouseRenamedToAnotherOnesNameIsRefused(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim first = "H39 first " & language, second = "H39 second " & language
        Dim count = Function() Rows(CompanyPath, "SELECT [Name] FROM [Stock_V] WHERE [Name] = @p0", second).Rows.Count
        Rows(CompanyPath, "DELETE FROM [Stock_V] WHERE [Name] = @p0 OR [Name] = @p1", first, second)
        Rows(CompanyPath, "INSERT INTO [Stock_V] ([Code], [Name]) VALUES ('Z99A', 'H59 A'), ('Z99Z', 'H59 Z')")
        Dim afterRename = -1, proposed = ""
        DialogActions("FrmCA" & Lang() & "6") =
            Sub(list)
                For Each w In {({"971" & language, first}), ({"972" & language, second})}
                    DialogActions("FrmCN" & Lang() & "6") = Sub(f)
                                                                If proposed = "" Then proposed = Ctl(f, "SCode").Text
                                                                Ctl(f, "SCode").Text = w(0) : Ctl(f, "SName").Text = w(1)
                                                                Ctl(f, "CmdSave").PerformClick()
                                                                Ctl(f, "CmdExit").PerformClick()
                                                            End Sub
                    Ctl(list, "P05").PerformClick()
                Next
                Dim g As DataGridView = Ctl(list, "DG")
                For Each r As DataGridViewRow In g.Rows
                    If CStr(r.Cells(2).Value & "") = first Then g.CurrentCell = r.Cells(1)
                Next
                DialogActions("FrmCN" & Lang() & "6") = Sub(f)
                                                            Ctl(f, "SName").Text = second
                                                            Ctl(f, "CmdSave").PerformClick()
                                                            afterRename = count()
                                                            Discard(f)
                                                        End Sub
                Ctl(list, "P04").PerformClick()
                list.Close()
            End Sub
        Click(Main.MenuC6)
        CloseScreens()
        Rows(CompanyPath, "DELETE FROM [Stock_V] WHERE [Name] = @p0 OR [Name] = @p1 OR [Code] IN ('Z99A', 'Z99Z')", first, second)
        Assert.Equal("Z100A", proposed)
        Assert.True(afterRename = 1, afterRename & " warehouses of that name after the rename; " & Report())
        Assert.Empty(Errors)
    End Sub
    ' MenuC3 (FrmCAA3/FrmCAE3 → FrmCNA3/FrmCNE3): a group whose card shows a picture, opened again from the list,
    ' its picture deleted and saved → the group keeps no picture.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub GroupPictureRemovedIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "97G" & language, picture = "group picture " & language & ".png"
        Dim file = ACCOUNT.MdlConnection.Users_ImageFolder & picture
        NewGroup(code, "pictured group " & language)
        Using b As New Drawing.Bitmap(4, 4)
            b.Save(file, Drawing.Imaging.ImageFormat.Png)
        End Using
        Rows(CompanyPath, "UPDATE [Stock_W] SET [Note] = @p0 WHERE [Code] = @p1", picture, code)
        DialogActions("FrmCA" & Lang() & "3") =
            Sub(list)
                Dim g As DataGridView = Ctl(list, "DG")
                For Each r As DataGridViewRow In g.Rows
                    If CStr(r.Cells(1).Value & "") = code Then g.CurrentCell = r.Cells(1)
                Next
                DialogActions("FrmCN" & Lang() & "3") = Sub(f)
                                                            Ctl(f, "Cmd_Del").PerformClick()
                                                            Ctl(f, "CmdSave").PerformClick()
                                                            Discard(f)
                                                        End Sub
                Ctl(list, "P04").PerformClick()
                list.Close()
            End Sub
        Click(Main.MenuC3)
        CloseScreens()
        Dim kept = CStr(Rows(CompanyPath, "SELECT [Note] FROM [Stock_W] WHERE [Code] = @p0", code).Rows(0)(0) & "")
        Rows(CompanyPath, "DELETE FROM [Stock_W] WHERE [Code] = @p0", code)
        IO.File.Delete(file)
        Assert.True(kept = "", "the group still keeps its picture " & kept & "; " & Report())
        Assert.Empty(Errors)
    End Sub
    ' The next file dialog that FrmMain shows (Mono's dialog form, reused from one showing to the next and so
    ' not always listed in OpenForms) answered as a user would: the file name typed, the first file type
    ' chosen, then Save/Open.
    Private Shared Sub AnswerFileDialogs(file As String)
        Const fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each d As FileDialog In {Main.SaveFileDialog1, Main.OpenFileDialog1}
                                   Dim f As Form = GetType(CommonDialog).GetField("form", fl).GetValue(d)
                                   If f Is Nothing OrElse Not f.Visible Then Continue For
                                   t.Stop() : t.Dispose()
                                   CType(GetType(FileDialog).GetField("fileTypeComboBox", fl).GetValue(d), ComboBox).SelectedIndex = 0
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", fl).GetValue(d), ComboBox).Text = file
                                   FolderListed(d) : CType(GetType(FileDialog).GetField("openSaveButton", fl).GetValue(d), Button).PerformClick()
                                   Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    ' MenuF5 (FrmImp1): Backup writes the open company file to a .BAK file; a note added after it is undone by
    ' Restore from that file, and the company file is open again.
    <Fact>
    Public Sub BackupAndRestoreUndoAChange()
        SignedIn()
        Dim bak = Path.Combine(Path.GetTempPath(), "H8" & CompanyFile & ".BAK")
        If IO.File.Exists(bak) Then IO.File.Delete(bak)
        Rows(CompanyPath, "DELETE FROM [ACC_X] WHERE [Note] = 'H8 after backup'")
        AnswerFileDialogs(bak)
        DialogActions("FrmImp1") = Sub(f) Ctl(f, "CmdBackup").PerformClick()
        Click(Main.MenuF5)
        CloseScreens()
        Assert.True(IO.File.Exists(bak), "no backup; " & Report())
        Rows(CompanyPath, "INSERT INTO [ACC_X] ([UUID], [Note]) VALUES ('H8X', 'H8 after backup')")
        ' a file that is no backup, picked by mistake: the restore fails and the company file stays as it was
        Dim wrong = Path.Combine(Path.GetTempPath(), "H8 wrong.BAK")
        IO.File.WriteAllText(wrong, "H8")
        AnswerFileDialogs(wrong)
        DialogActions("FrmImp1") = Sub(f)
                                       Ctl(f, "CmdRestore").PerformClick()
                                       f.Close()
                                   End Sub
        Click(Main.MenuF5)
        CloseScreens()
        IO.File.Delete(wrong)
        Assert.True(IO.File.Exists(CompanyPath) AndAlso Rows(CompanyPath, "SELECT [Note] FROM [ACC_X] WHERE [Note] = 'H8 after backup'").Rows.Count = 1, "the company file was lost; " & Report())
        Messages.Clear()
        AnswerFileDialogs(bak)
        DialogActions("FrmImp1") = Sub(f) Ctl(f, "CmdRestore").PerformClick()
        Click(Main.MenuF5)
        CloseScreens()
        Assert.True(Rows(CompanyPath, "SELECT [Note] FROM [ACC_X] WHERE [Note] = 'H8 after backup'").Rows.Count = 0, "the change stayed; " & Report())
        Assert.Contains(ACCOUNT.MdlConnection.LMessage(10), Messages)
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.AccessConnection.State)
        Assert.True(Rows(CompanyPath, "SELECT [UserName] FROM [Users]").Rows.Count > 0)
        IO.File.Delete(bak)
        Assert.Empty(Errors)
    End Sub
    ' MenuC1 (FrmCNA1/FrmCNE1, the settings): a welcome text (Others) and a report title (Constants) typed and
    ' saved land in the company file, and the screen opened again reads them back.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SettingsAreSavedAndReadBack(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim welcome = "H8 welcome " & language, title = "H8 title " & language
        Dim title0 = CStr(Rows(CompanyPath, "SELECT [Title3] FROM [Constants] ORDER BY [Number]").Rows(0)(0) & "")
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "WelcomeText").Text = welcome
                                                    Ctl(f, "Title3").Text = title
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Dim readBack = ""
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    readBack = Ctl(f, "WelcomeText").Text & "|" & Ctl(f, "Title3").Text
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        CloseScreens()
        Dim saved = CStr(Rows(CompanyPath, "SELECT [Text06] FROM [Others] ORDER BY [Number]").Rows(0)(0) & "") & "|" &
                    CStr(Rows(CompanyPath, "SELECT [Title3] FROM [Constants] ORDER BY [Number]").Rows(0)(0) & "")
        Rows(CompanyPath, "UPDATE [Constants] SET [Title3] = @p0", title0)
        Assert.True(saved = welcome & "|" & title, saved & "; " & Report())
        Assert.Equal(welcome & "|" & title, readBack)
        Assert.Empty(Errors)
    End Sub

    ' MenuC1 (FrmCNA1/FrmCNE1) with an apostrophe: a partner name, a welcome text and the first price list's name
    ' saved land in the company file and are read back; a new user (MenuC2) takes that welcome text; put back.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SettingsWithAnApostropheAreSavedAndCopiedToANewUser(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim partner = "O'Brien " & language, welcome = "O'Brien's welcome " & language, price = "O'Brien's price " & language
        Dim name = "H8 welcomed clerk " & language, col = language ' the first price list: column 0 in Arabic, 1 in English
        Dim old As String() = Nothing, readBack = "", userWelcome = ""
        Dim settings = Sub(values As String(), keep As Boolean)
                           DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                                       Dim g As DataGridView = Ctl(f, "DG1")
                                                                       If keep Then old = {Ctl(f, "PartName").Text, Ctl(f, "WelcomeText").Text, CStr(g.Item(col, 0).Value)} Else readBack = Ctl(f, "PartName").Text & "|" & Ctl(f, "WelcomeText").Text & "|" & CStr(g.Item(col, 0).Value)
                                                                       Ctl(f, "PartName").Text = values(0)
                                                                       Ctl(f, "WelcomeText").Text = values(1)
                                                                       g.Item(col, 0).Value = values(2)
                                                                       Ctl(f, "CmdSave").PerformClick()
                                                                       Ctl(f, "CmdExit").PerformClick()
                                                                       If f.Visible Then f.Close()
                                                                   End Sub
                           Click(Main.MenuC1)
                       End Sub
        settings({partner, welcome, price}, True)
        Dim saved = CStr(Rows(CompanyPath, "SELECT [Note] FROM [ACC_T] WHERE [T_UUID] = '-110'").Rows(0)(0) & "") & "|" &
                    CStr(Rows(CompanyPath, "SELECT [Text06] FROM [Others] ORDER BY [Number]").Rows(0)(0) & "") & "|" &
                    CStr(Rows(CompanyPath, "SELECT [Note] FROM [ACC_T] WHERE [T_UUID] = '-3' AND [Num] = 1").Rows(0)(0) & "")
        DialogActions("FrmCN" & Lang() & "2") = Sub(f)
                                                    Try
                                                        Ctl(f, "CmdNew").PerformClick()
                                                        Ctl(f, "UserName").Text = name
                                                        Ctl(f, "NewPass").Text = "pw8"
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        userWelcome = CStr(Rows(CompanyPath, "SELECT o.[Text06] FROM [Others] o, [Users] u WHERE o.[Number] = u.[Number] AND u.[UserName] = @p0", name).Rows(0)(0) & "")
                                                        Dim l As ListBox = Ctl(f, "Users_List")
                                                        l.SelectedIndex = l.Items.IndexOf(name)
                                                        Ctl(f, "CmdDel").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                    Finally
                                                        If f.Visible Then Discard(f)
                                                    End Try
                                                End Sub
        Click(Main.MenuC2)
        If old IsNot Nothing Then settings(old, False)
        CloseScreens()
        Assert.True(saved = partner & "|" & welcome & "|" & price, saved & "; " & Report())
        Assert.Equal(partner & "|" & welcome & "|" & price, readBack)
        Assert.Equal(welcome, userWelcome)
        Assert.Empty(Errors)
    End Sub

    ' MenuC1 (FrmCNA1/FrmCNE1, the settings) → Restore from an Access file, a copy of this company file whose welcome
    ' text and report title hold an apostrophe → both restored as they were written, the document types' settings
    ' (ACC_T) as many as they were.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SettingsRestoreTakesAnApostrophe(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim tables = {"Users", "Emp_Users", "Constants", "Others"}
        Dim numbers = tables.Select(Function(t) Rows(CompanyPath, "SELECT [Number] FROM [" & t & "] ORDER BY [Number]")).ToList()
        Dim texts = Function() CStr(Rows(CompanyPath, "SELECT [Text06] FROM [Others] ORDER BY [Number]").Rows(0)(0) & "") & "|" &
                               CStr(Rows(CompanyPath, "SELECT [Title3] FROM [Constants] ORDER BY [Number]").Rows(0)(0) & "")
        Dim typesBefore = Rows(CompanyPath, "SELECT * FROM [ACC_T]").Rows.Count, texts0 = texts()
        Dim restore = Sub(change As String)
                          Dim bak = Path.Combine(Path.GetTempPath(), "Restore" & CompanyFile & ".MDB")
                          IO.File.Copy(CompanyPath, bak, True)
                          Rows(bak, change)
                          AnswerFileDialogs(bak)
                          DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                                      Ctl(f, "CmdRestore").PerformClick()
                                                                      Ctl(f, "CmdExit").PerformClick()
                                                                      If f.Visible Then f.Close()
                                                                  End Sub
                          Click(Main.MenuC1)
                          CloseScreens()
                          IO.File.Delete(bak)
                      End Sub
        restore("UPDATE [Others] SET [Text06] = 'O''Brien''s shop'; UPDATE [Constants] SET [Title3] = 'O''Brien''s title'")
        Dim restored = texts(), typesAfter = Rows(CompanyPath, "SELECT * FROM [ACC_T]").Rows.Count
        ' the rows' numbers (the signed-in user's among them) and the texts put back
        For i = 0 To tables.Length - 1
            Dim got = Rows(CompanyPath, "SELECT [Number] FROM [" & tables(i) & "] ORDER BY [Number]")
            For r = 0 To Math.Min(got.Rows.Count, numbers(i).Rows.Count) - 1
                Rows(CompanyPath, "UPDATE [" & tables(i) & "] SET [Number] = @p0 WHERE [Number] = @p1", numbers(i).Rows(r)(0), got.Rows(r)(0))
            Next
        Next
        Rows(CompanyPath, "UPDATE [Others] SET [Text06] = @p0 WHERE [Number] = @p1", texts0.Split("|"c)(0), numbers(3).Rows(0)(0))
        Rows(CompanyPath, "UPDATE [Constants] SET [Title3] = @p0 WHERE [Number] = @p1", texts0.Split("|"c)(1), numbers(2).Rows(0)(0))
        Assert.True(typesAfter = typesBefore, typesAfter & " ACC_T rows, not " & typesBefore & "; " & Report())
        Assert.True(restored = "O'Brien's shop|O'Brien's title", restored & "; " & Report())
        Assert.Empty(Errors)
    End Sub

    ' MenuC2 (FrmCNA2/FrmCNE2, the users): New → a name, a password, no administrator, the second right of the
    ' first group taken away → saved: its Users row with that password and those rights; then deleted there.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub UserIsSavedWithRightsAndPassword(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim name = "H8 clerk " & language
        Dim user = Function() Rows(CompanyPath, "SELECT [PassWord], [Code], [U1], [U2], [U169] FROM [Users] WHERE [UserName] = @p0", name)
        Rows(CompanyPath, "DELETE FROM [Users] WHERE [UserName] = @p0", name)
        Dim saved As DataTable = Nothing
        DialogActions("FrmCN" & Lang() & "2") = Sub(f)
                                                    Try
                                                        Ctl(f, "CmdNew").PerformClick()
                                                        Ctl(f, "UserName").Text = name
                                                        Ctl(f, "NewPass").Text = "pw8"
                                                        Ctl(f, "Check0").Checked = False
                                                        Ctl(f, "List1").SelectedIndex = 0
                                                        Ctl(f, "Check2").Checked = False
                                                        Ctl(f, "CmdSave").PerformClick()
                                                        saved = user()
                                                        Dim l As ListBox = Ctl(f, "Users_List")
                                                        l.SelectedIndex = l.Items.IndexOf(name)
                                                        Ctl(f, "CmdDel").PerformClick()
                                                        Ctl(f, "CmdExit").PerformClick()
                                                    Finally
                                                        If f.Visible Then Discard(f)
                                                    End Try
                                                End Sub
        Click(Main.MenuC2)
        CloseScreens()
        Assert.True(saved IsNot Nothing AndAlso saved.Rows.Count = 1, "no Users row; " & Report())
        Dim r = saved.Rows(0)
        Assert.Equal("pw8", CStr(r("PassWord")))
        Assert.False(CBool(r("Code")), "saved as an administrator")
        Assert.True(CBool(r("U1")))
        Assert.False(CBool(r("U2")), "the right taken away was saved")
        Assert.True(CBool(r("U169")))
        Assert.True(user().Rows.Count = 0, "not deleted; " & Report())
        Assert.Empty(Errors)
    End Sub
    ' MenuC2 (FrmCNA2/FrmCNE2): the signed-in user's own card, the employee right of the second group's seventh
    ' box (employee right 57, the customers' hidden records) taken away → saved: the customers' filter hides
    ' them; given back → saved: no filter.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OwnEmployeeRightSetsTheCustomersFilter(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim without As String = Nothing, withIt As String = Nothing
        DialogActions("FrmCN" & Lang() & "2") = Sub(f)
                                                    Try
                                                        For Each given In {False, True}
                                                            Dim ids As ListBox = Ctl(f, "List_Id")
                                                            CType(Ctl(f, "Users_List"), ListBox).SelectedIndex = ids.Items.IndexOf(CStr(ACCOUNT.MdlConnection.Users_Number))
                                                            Ctl(f, "List1").SelectedIndex = 1
                                                            Ctl(f, "Check7").Checked = given
                                                            Ctl(f, "CmdSave").PerformClick()
                                                            If given Then withIt = ACCOUNT.MdlConnection.SSP(14) Else without = ACCOUNT.MdlConnection.SSP(14)
                                                        Next
                                                        Ctl(f, "CmdExit").PerformClick()
                                                    Finally
                                                        If f.Visible Then Discard(f)
                                                    End Try
                                                End Sub
        Click(Main.MenuC2)
        CloseScreens()
        Assert.Equal(" And [SP] = False", without)
        Assert.Equal("", withIt)
        Assert.Empty(Errors)
    End Sub
    ' A mouse double-click on a control of FrmMain (its MouseDoubleClick handlers run).
    Private Shared Sub DoubleClick(c As Control)
        GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
        Pump(200)
    End Sub

    ' MenuAbout (FrmAbout): in demo mode it offers registration; a wrong registration number typed in FrmReg is
    ' refused with its message, the offer stays, no number is kept and the program stays in demo mode.
    <Fact>
    Public Sub AboutRefusesAWrongRegistration()
        SignedIn()
        Dim key = "HKEY_CURRENT_USER\Software\" & ACCOUNT.MdlConnection.STitle
        Dim num0 = CStr(My.Computer.Registry.GetValue(key, "Num", "0"))
        Dim offered = False, offeredAfter = False
        DialogActions("FrmAbout") = Sub(f)
                                        offered = Ctl(f, "CmdReg").Visible
                                        DialogActions("FrmReg") = Sub(r)
                                                                      Ctl(r, "PCode").Text = "98989898"
                                                                      Ctl(r, "BtnOK").PerformClick()
                                                                  End Sub
                                        Ctl(f, "CmdReg").PerformClick()
                                        offeredAfter = Ctl(f, "CmdReg").Visible
                                        Ctl(f, "OKButton").PerformClick()
                                    End Sub
        Click(Main.MenuAbout)
        CloseScreens()
        Assert.True(offered, "no registration offered in demo mode; " & Report())
        Assert.Contains("Incorrect Registration ID !", Messages)
        Assert.True(offeredAfter)
        Assert.Equal(num0, CStr(My.Computer.Registry.GetValue(key, "Num", "0")))
        Assert.True(ACCOUNT.MdlConnection.IsDemo)
        Assert.Empty(Errors)
    End Sub

    ' xLangMenu: the language switch stores the other language in DataBase.Mdb's ConnectionToServer row, turns
    ' the program to it (the English forms open) and back.
    <Fact>
    Public Sub LanguageSwitchFlipsTheStoredLanguage()
        SignedIn()
        Dim stored = Function() CInt(Rows(DataFile("DataBase.Mdb"), "SELECT [Lang] FROM [ConnectionToServer]").Rows(0)(0))
        Dim lang0 = CInt(ACCOUNT.MdlConnection.xLang)
        Click(Main.xLangMenu)
        Assert.Equal(1 - lang0, CInt(ACCOUNT.MdlConnection.xLang))
        Assert.Equal(1 - lang0, stored())
        Dim opened = ""
        AnyForm = Sub(f)
                      opened = f.Name
                      f.Close()
                  End Sub
        Click(Main.MenuC5)
        AnyForm = Nothing
        CloseScreens()
        Assert.Equal("FrmCA" & If(lang0 = 0, "E", "A") & "5", opened)
        Click(Main.xLangMenu)
        Assert.Equal(lang0, CInt(ACCOUNT.MdlConnection.xLang))
        Assert.Equal(lang0, stored())
        Assert.Empty(Errors)
    End Sub

    ' The toolbar editor (FrmFixed1/FrmFixed2, a double-click on the toolbar): MenuC5 picked in its tree, added
    ' and saved → a Tools row in POS.dat and a toolbar button that opens the notes list; removed again → gone.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ToolbarButtonAddedOpensItsScreen(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim editor = "FrmFixed" & (language + 1)
        Dim toolbar As ToolStrip = Ctl(Main, "ToolStrip1")
        DialogActions(editor) = Sub(f)
                                    Dim t As TreeView = Ctl(f, "Tree1")
                                    t.SelectedNode = t.Nodes.Find("MenuC5", True)(0)
                                    Ctl(f, "Button2").PerformClick()
                                    Ctl(f, "CmdOk").PerformClick()
                                End Sub
        DoubleClick(toolbar)
        Assert.True(WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = editor AndAlso f.Visible), 10))
        Dim tools = Rows(DataFile("POS.dat"), "SELECT [Tool_Name] FROM [Tools] WHERE [ToolType] <> 0")
        Dim button = toolbar.Items.Cast(Of ToolStripItem).FirstOrDefault(Function(i) i.Name = "MenuC5")
        Assert.True(button IsNot Nothing, "no MenuC5 button; " & Report())
        Dim opened = ""
        DialogActions("FrmCA" & Lang() & "5") = Sub(f)
                                                    opened = f.Name
                                                    f.Close()
                                                End Sub
        Click(button)
        ' The editor again: the button removed and saved.
        DialogActions(editor) = Sub(f)
                                    Dim l As ListBox = Ctl(f, "List2")
                                    CType(Ctl(f, "List1"), ListBox).SelectedIndex = l.Items.IndexOf("MenuC5")
                                    Ctl(f, "Button1").PerformClick()
                                    Ctl(f, "CmdOk").PerformClick()
                                End Sub
        DoubleClick(toolbar)
        CloseScreens()
        Assert.Contains("MenuC5", tools.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal("FrmCA" & Lang() & "5", opened)
        Assert.Empty(Rows(DataFile("POS.dat"), "SELECT [Tool_Name] FROM [Tools] WHERE [Tool_Name] = 'MenuC5'").Rows)
        Assert.DoesNotContain(toolbar.Items.Cast(Of ToolStripItem), Function(i) i.Name = "MenuC5")
        Assert.Empty(Errors)
    End Sub

    ' The toolbar editor (FrmFixed1/FrmFixed2) with two buttons (MenuC4, MenuC5) opened again and its move-down button
    ' pressed with no entry picked (as it opens), then saved → the Tools rows are as they were: the same names in the
    ' same places with the same commands and icons.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ToolbarMoveDownWithNothingPickedKeepsTheToolbar(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim editor = "FrmFixed" & (language + 1)
        Dim pos = DataFile("POS.dat")
        Dim layout = Function() String.Join(" / ", Rows(pos, "SELECT [Serial_Number], [Tool_Name], [ToolTipText], [Image] FROM [Tools] ORDER BY [Serial_Number]").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & r(2) & " " & r(3)))
        Dim edit = Sub(a As Action(Of Form))
                       DialogActions(editor) = Sub(f)
                                                   a(f)
                                                   Ctl(f, "CmdOk").PerformClick()
                                               End Sub
                       DoubleClick(Ctl(Main, "ToolStrip1"))
                       Assert.True(WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = editor AndAlso f.Visible), 10))
                   End Sub
        edit(Sub(f)
                 Dim t As TreeView = Ctl(f, "Tree1")
                 For Each m In {"MenuC4", "MenuC5"}
                     t.SelectedNode = t.Nodes.Find(m, True)(0)
                     Ctl(f, "Button2").PerformClick()
                 Next
             End Sub)
        Dim was = layout()
        edit(Sub(f) Ctl(f, "Button4").PerformClick())
        Dim now = layout()
        ' The buttons removed again.
        edit(Sub(f)
                 Dim l As ListBox = Ctl(f, "List1")
                 For n = 1 To l.Items.Count
                     l.SelectedIndex = 0
                     Ctl(f, "Button1").PerformClick()
                 Next
             End Sub)
        CloseScreens()
        Assert.Contains("MenuC5", was)
        Assert.Equal(was, now)
        Assert.Empty(Errors)
    End Sub

    ' The reminders panel (FrmPanelA/FrmPanelE, a double-click on FrmMain's panel): a reminder typed in the grid
    ' and saved → a Panel row in the company file; the panel opened again lists it.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ReminderIsSaved(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim text = "H8 reminder " & language
        Rows(CompanyPath, "DELETE FROM [Panel] WHERE [SDesc] = @p0", text)
        Dim n0 = Rows(CompanyPath, "SELECT [SDesc] FROM [Panel]").Rows.Count
        DialogActions("FrmPanel" & Lang()) = Sub(f)
                                                 TypeCell(f, 0, n0, text)
                                                 Ctl(f, "CmdSave").PerformClick()
                                                 Ctl(f, "CmdExit").PerformClick()
                                                 If f.Visible Then f.Close()
                                             End Sub
        DoubleClick(Ctl(Main, "Panel1"))
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [Date] FROM [Panel] WHERE [SDesc] = @p0", text)
        Assert.True(saved.Rows.Count = 1, "no Panel row; " & Report())
        Assert.Equal(Now.Date, CDate(saved.Rows(0)(0)).Date)
        Dim listed = False
        DialogActions("FrmPanel" & Lang()) = Sub(f)
                                                 Dim g As DataGridView = Ctl(f, "DG")
                                                 listed = g.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(0).Value & "") = text)
                                                 f.Close()
                                             End Sub
        DoubleClick(Ctl(Main, "Panel1"))
        CloseScreens()
        Rows(CompanyPath, "DELETE FROM [Panel] WHERE [SDesc] = @p0", text)
        Assert.True(listed)
        Assert.Empty(Errors)
    End Sub
    ' MenuF7 (FrmImpA2/FrmImpE2), its first tab: another company file (a copy of this one with two new main accounts,
    ' two items in a warehouse and a purchase of the first saved through its card) chosen in the file dialog and
    ' imported with "synchronise" (nothing emptied first) → each account group appears in this company file, once,
    ' with its name, each item once in MenuB1's list with its warehouse, the purchase in Stock_F; the file's other
    ' rows, its document types' settings (ACC_T) too, are not doubled; MenuF8 then copies all the accounts, vouchers,
    ' items and invoices to a SQLite file.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ImportBringsTheGroupOfAnotherFile(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim code = "98M" & language, name = "H8 imported " & language
        Dim purchase = " IN (SELECT [G_UUID] FROM [Stock_G] WHERE [Code] LIKE @p0)"
        Dim clear = Sub()
                        Rows(CompanyPath, "DELETE FROM [ACC_D] WHERE [UUID]" & purchase, code & "_")
                        Rows(CompanyPath, "DELETE FROM [ACC_E] WHERE [E_UUID]" & purchase, code & "_")
                        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID]" & purchase, code & "_")
                        Rows(CompanyPath, "DELETE FROM [Stock_G] WHERE [Code] LIKE @p0", code & "_")
                        Rows(CompanyPath, "DELETE FROM [ACC_A] WHERE [Code] LIKE @p0", code & "_")
                        Rows(CompanyPath, "DELETE FROM [Stock_B] WHERE [B_UUID] LIKE @p0", "H8I" & code & "_")
                        Rows(CompanyPath, "DELETE FROM [Stock_A] WHERE [Code] LIKE @p0", code & "_")
                    End Sub
        clear()
        NewAccount("98P", "H8 suppliers") : NewAccount("98P" & language, "H8 supplier", "98P")
        NewInvoiceType(0, "H8 purchase", "H8P")
        ' the accounts, items (NumType and NoPecE 1, as the item card keeps them) and purchase made in this file, which is
        ' copied as the other one, then taken away here
        For Each k In {"1", "2"}
            Rows(CompanyPath, "INSERT INTO [ACC_A] ([UUID], [Code], [Name], [Money], [Tools], [LastDate]) VALUES (@p0, @p1, @p2, 'X', 0, @p3)", "H8U" & code & k, code & k, name & k, Now.ToString("yyyy-MM-dd"))
            Rows(CompanyPath, "INSERT INTO [Stock_A] ([UUID], [Code], [NameA], [NumType], [NoPecE], [LastDate]) VALUES (@p0, @p1, @p2, 1, '1', @p3)", "H8I" & code & k, code & k, name & k, Now.ToString("yyyy-MM-dd"))
            Rows(CompanyPath, "INSERT INTO [Stock_B] ([B_UUID], [Stock]) VALUES (@p0, 'H8 store')", "H8I" & code & k)
        Next
        SaveInvoice(Main.MenuI12, "H8 purchase", "12", "98P" & language, code & "1", "10", "3")
        Dim other = Path.Combine(Path.GetTempPath(), "H8" & CompanyFile & ".MDB")
        IO.File.Copy(CompanyPath, other, True)
        clear()
        Dim accounts = Rows(CompanyPath, "SELECT [Code] FROM [ACC_A]").Rows.Count
        Dim settings = Rows(CompanyPath, "SELECT [Num] FROM [ACC_T] WHERE [T_UUID] = '0'").Rows.Count
        Dim synchronise = False
        AnswerFileDialogs(other)
        DialogActions("FrmImp" & Lang() & "2") = Sub(f)
                                                     Ctl(f, "CmdEdit1").PerformClick()
                                                     Ctl(f, "Check11").Checked = True
                                                     Ctl(f, "Check15").Checked = False
                                                     synchronise = Ctl(f, "Check11").Checked
                                                     ' without "synchronise" the import empties this file first
                                                     If synchronise Then Ctl(f, "CmdImport11").PerformClick()
                                                     If f.Visible Then f.Close()
                                                 End Sub
        Click(Main.MenuF7)
        CloseScreens()
        IO.File.Delete(other)
        Assert.True(synchronise)
        Dim got = Rows(CompanyPath, "SELECT [Name] FROM [ACC_A] WHERE [Code] LIKE @p0 ORDER BY [Code]", code & "_")
        Assert.Equal({name & "1", name & "2"}, got.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal(accounts + 2, Rows(CompanyPath, "SELECT [Code] FROM [ACC_A]").Rows.Count)
        Assert.Equal(settings, Rows(CompanyPath, "SELECT [Num] FROM [ACC_T] WHERE [T_UUID] = '0'").Rows.Count)
        Assert.Contains(ACCOUNT.MdlConnection.LMessage(202), Messages)
        Dim listed As New List(Of String)
        DialogActions("FrmBA" & Lang() & "1") = Sub(f)
                                                    For Each r As DataGridViewRow In CType(Ctl(f, "DG"), DataGridView).Rows
                                                        If CStr(r.Cells("Code").Value).StartsWith(code) Then listed.Add(r.Cells("Code").Value & " " & r.Cells("Stock").Value)
                                                    Next
                                                    f.Close()
                                                End Sub
        Click(Main.MenuB1)
        CloseScreens()
        Assert.Equal({code & "1 H8 store", code & "2 H8 store"}, listed)
        Assert.True(Rows(CompanyPath, "SELECT [UUID] FROM [Stock_F] WHERE [UUID]" & purchase, code & "_").Rows.Count = 1, "no purchase; " & Report())
        Dim copy = Path.Combine(Path.GetTempPath(), "H8" & CompanyFile & ".db")
        AnswerFileDialogs(copy)
        Click(Main.MenuF8)
        For Each t In {"ACC_A", "ACC_D", "Stock_A", "Stock_F", "Stock_G"}
            Assert.True(Rows(CompanyPath, "SELECT * FROM [" & t & "]").Rows.Count = Rows(copy, "SELECT * FROM [" & t & "]").Rows.Count, t & " not copied; " & Report())
        Next
        IO.File.Delete(copy)
        clear()
        Assert.Empty(Errors)
    End Sub
End Class
