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
                      CType(field("openSaveButton"), Button).PerformClick()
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
                If File.ReadAllText(d & "/cmdline").Split(ChrW(0)).Any(Function(a) a.EndsWith("Calc.exe")) Then found.Add(id)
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
End Class
