' What the job tests share: a company file made and opened through the program's own Files menu, a user
' signed in through its login form, and a look at the data files as they lie on disk.
Imports Mono.Data.Sqlite

Public Module Session
    ' Each test class works on a company file of its own, made for it when its first test signs in, so that the
    ' figures one class checks hold no rows of another's. A file name of its own for each run, so that a run never
    ' meets the files of the last one.
    Private ReadOnly Stamp As String = "T" & DateTime.Now.ToString("HHmmss")
    Public Property CompanyName As String = "Test Company"
    Public Property CompanyFile As String = Stamp
    ' The test class running now (set by JobTest) and the one whose file is made.
    Public TestClass As Type
    Private ReadyFor As Type
    Private Files As Integer
    Public ReadOnly Property CompanyPath As String
        Get
            Return Path.Combine(Application.StartupPath, "Data", CompanyFile & ".DAT")
        End Get
    End Property
    Public WrongPasswordRefused As Boolean

    Public ReadOnly Property Main As ACCOUNT.FrmMain
        Get
            Return StartMain()
        End Get
    End Property

    Public Function Lang() As String
        Return If(ACCOUNT.MdlConnection.xLang = 0, "A", "E")
    End Function

    ' Clicks a menu item (or anything) as a user would; a dialog still open after the time allowed is closed
    ' and the test is told so, instead of the run hanging.
    Public Sub Click(item As ToolStripItem, Optional seconds As Integer = 60)
        Dim timedOut As String = Nothing
        Dim dog As New System.Windows.Forms.Timer With {.Interval = seconds * 1000}
        AddHandler dog.Tick, Sub()
                                 dog.Stop()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If f IsNot Main AndAlso f.Modal Then timedOut = f.Name : f.Close()
                                 Next
                             End Sub
        dog.Start()
        Try
            item.PerformClick()
        Finally
            dog.Stop() : dog.Dispose()
        End Try
        Pump(200)
        If timedOut IsNot Nothing Then Throw New TimeoutException(item.Name & ": " & timedOut & " stayed open")
    End Sub

    ' The new-file dialog (FrmNewA/E) filled in as a user would, then OK (and Yes to its question).
    Private Sub FillNewFile(name As String, file As String)
        DialogActions("FrmNew" & Lang()) =
            Sub(f)
                Ctl(f, "SName").Text = name : Ctl(f, "SFile").Text = file
                Ctl(f, "Money").SelectedIndex = 0 : Ctl(f, "LMoney").SelectedIndex = 0
                Ctl(f, "PartCode").Text = "1" : Ctl(f, "PartName").Text = "Main branch"
                Ctl(f, "SYear").Text = "2026" : Ctl(f, "Stock").Text = "Main store"
                Ctl(f, "OK_Button").PerformClick()
            End Sub
    End Sub

    ' MenuF1 (needs right 169).
    Public Sub NewCompany(name As String, file As String)
        FillNewFile(name, file)
        Click(Main.MenuF1)
    End Sub

    ' MenuF2: the file chosen in the open dialog, then the login form: first a wrong password (refused,
    ' PassGo False), then the right one. Returns PassGo after the open.
    ' With newFile, the file is first made through the open dialog's New button (FrmNewA/E), the way
    ' to the first file of a fresh install.
    Public Function OpenCompany(name As String, user As String, pass As String, Optional newFile As String = Nothing) As Boolean
        WrongPasswordRefused = False
        If newFile IsNot Nothing Then FillNewFile(name, newFile)
        DialogActions("FrmOpen" & Lang()) =
            Sub(f)
                If newFile IsNot Nothing Then Ctl(f, "CmdNew").PerformClick()
                Dim g As DataGridView = Ctl(f, "DG")
                For Each r As DataGridViewRow In g.Rows
                    If CStr(r.Cells(1).Value) = name Then g.CurrentCell = r.Cells(1)
                Next
                Ctl(f, "CmdOk").PerformClick()
                If f.Visible Then f.Close()
            End Sub
        DialogActions("FrmPass" & Lang()) =
            Sub(f)
                Ctl(f, "UserName").Text = user
                Ctl(f, "PassWord").Text = pass & "x"
                Ctl(f, "OK_Button").PerformClick()
                WrongPasswordRefused = f.Visible AndAlso Not ACCOUNT.MdlConnection.PassGo
                Ctl(f, "PassWord").Text = pass
                Ctl(f, "OK_Button").PerformClick()
            End Sub
        Click(Main.MenuF2)
        Return ACCOUNT.MdlConnection.PassGo
    End Function

    ' The company file made (through the open dialog's New button, as on a fresh install) and opened once,
    ' signed in as the user the new file holds: no name, no password, every right. Later tests start here.
    Private Ready As Boolean
    Public Sub SignedIn()
        StartMain()
        If Ready AndAlso ReadyFor Is TestClass AndAlso ACCOUNT.MdlConnection.DataName <> "" Then Exit Sub
        If Not Ready OrElse ReadyFor IsNot TestClass Then
            If ACCOUNT.MdlConnection.DataName <> "" Then Click(Main.MenuF3)
            Files += 1
            CompanyFile = Stamp & "_" & Files : CompanyName = "Test Company " & Files
            ' A fresh install has no file registered (earlier runs may have left some in the output folder).
            Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files]")
            Assert.True(OpenCompany(CompanyName, "", "", CompanyFile), "the new file's user could not sign in")
        Else
            Assert.True(OpenCompany(CompanyName, "", ""), "the new file's user could not sign in")
        End If
        Ready = True : ReadyFor = TestClass
    End Sub

    ' The rows of a data file on disk, read with SQLite itself (the files the Jet stand-in writes).
    Public Function Rows(file As String, sql As String, ParamArray args() As Object) As DataTable
        Dim t As New DataTable
        Using cn As New SqliteConnection("Data Source=" & file), cmd As New SqliteCommand(sql, cn)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            cn.Open()
            Using r = cmd.ExecuteReader()
                t.Load(r)
            End Using
        End Using
        Return t
    End Function

    ' Pumps until the condition holds or the time is up; returns the condition.
    Public Function WaitFor(cond As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim t = Environment.TickCount
        Do Until cond() OrElse Environment.TickCount - t > seconds * 1000
            Pump(100)
        Loop
        Return cond()
    End Function

    ' Mono's file dialog lists its folder on threads of its own, and one that ends after the dialog is gone stops the
    ' whole run: a dialog is answered once its folder is listed.
    Public Sub FolderListed(d As FileDialog)
        Const fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim view = GetType(FileDialog).GetField("mwfFileView", fl).GetValue(d)
        For Each vfs In {GetType(FileDialog).GetField("vfs", fl).GetValue(d), view.GetType().GetField("vfs", fl).GetValue(view)}
            If vfs Is Nothing Then Continue For
            CType(vfs.GetType().GetField("worker", fl).GetValue(vfs), Threading.Thread)?.Join(30000)
        Next
    End Sub

    ' Closes every form but FrmMain that is still open (screens shown modeless).
    Public Sub CloseScreens()
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            If f IsNot Main AndAlso f.Visible Then f.Close()
        Next
        Pump(200)
    End Sub

    ' The forms the tests saw that are closed now are disposed here, on this thread: left to the finalizer, Mono's
    ' Form.Dispose lays out an owner that may be finalized already, and the run ends in an exception.
    Public Sub DisposeClosed()
        For Each f In Seen.ToList()
            If Not f.Visible Then
                If Not f.IsDisposed Then f.Dispose()
                Seen.Remove(f)
            End If
        Next
    End Sub

    ' A key pressed on a control (its KeyDown handlers run, as for a key typed there).
    Public Sub Key(c As Object, k As Keys)
        c.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ' MenuA01 → the account list → its "new account" item → the account card: a main account saved, or with a
    ' parent a part account (the only kind a document takes).
    Public Sub NewAccount(code As String, name As String, Optional parent As String = "")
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
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] WHERE [Code] = @p0", code).Rows.Count > 0), "account " & code & " not saved")
        CloseScreens()
    End Sub

    ' MenuC3 → the item groups → New → the group card: code and name saved.
    Public Sub NewGroup(code As String, name As String)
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

    ' MenuB1 → the item list → New → the item card: code, name, group, unit, no VAT and the first sale price, saved.
    Public Sub NewItem(code As String, name As String, grp As String, price As Double)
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
                                                    ' no VAT on the item (a new file's settings may give one)
                                                    Ctl(f, "VAT").Text = "0"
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

    ' A grid cell (of DG, or the grid named) typed into as a user does: F2 opens the cell's editor (Text1), Enter writes it back.
    Public Sub TypeCell(card As Form, col As Integer, row As Integer, value As String, Optional grid As String = "DG")
        Dim g As DataGridView = Ctl(card, grid)
        g.CurrentCell = g(col, row)
        Key(g, Keys.F2)
        Dim t As TextBox = Ctl(card, "Text1")
        t.Text = value
        Key(t, Keys.Enter)
    End Sub

    ' MenuZ501 (the style manager of item invoices): a type of the given kind (0 purchase, 1 sale) with its
    ' shortcuts and names, unless there is one.
    Public Sub NewInvoiceType(kind As Integer, name As String, sc As String)
        If Rows(CompanyPath, "SELECT [Note] FROM [ACC_T] WHERE [T_UUID] = '0' AND [Num] = 101 AND [Note] = @p0", name).Rows.Count > 0 Then Exit Sub
        DialogActions("FrmZN" & Lang() & "501") = Sub(f)
                                                      Ctl(f, "CmdNew").PerformClick()
                                                      Ctl(f, "NoInv").SelectedIndex = kind
                                                      Ctl(f, "NumDoc01").Text = sc : Ctl(f, "Note01").Text = name
                                                      Ctl(f, "NumDoc02").Text = sc & "E" : Ctl(f, "Note02").Text = name
                                                      Ctl(f, "CmdSave").PerformClick()
                                                      Ctl(f, "CmdExit").PerformClick()
                                                  End Sub
        Click(Main.MenuZ501)
        CloseScreens()
    End Sub

    ' The type named under menu (MenuI12 → FrmSA?12 → New → FrmSNA12/FrmVELLANO12 for a purchase, MenuI11 → FrmSA?11 →
    ' New → FrmSNA11/FrmVELLANO11 for a sale, with the cost centre): one line of the item from or to the account, saved
    ' through the card.
    Public Sub SaveInvoice(menu As ToolStripMenuItem, name As String, form As String, account As String, item As String, qty As String, price As String, Optional centre As String = "")
        Dim entry = menu.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = name)
        DialogActions("FrmSA" & Lang() & form) = Sub(f)
                                                     Ctl(f, "P05").PerformClick()
                                                     f.Close()
                                                 End Sub
        Dim card = If(Lang() = "A", "FrmSNA", "FrmVELLANO") & form
        DialogActions(card) = Sub(f)
                                  Ctl(f, "SCode").Text = account
                                  If centre <> "" Then Ctl(f, "CCode").Text = centre
                                  TypeCell(f, 2, 0, item, "DG1")
                                  TypeCell(f, 8, 0, qty, "DG1")
                                  TypeCell(f, 11, 0, price, "DG1")
                                  ' posted to the stock, not to the accounts (the account tests count the account's movements)
                                  Ctl(f, "Send").Checked = True
                                  Ctl(f, "RMoney10").Checked = False
                                  Ctl(f, "CmdSave").PerformClick()
                                  Ctl(f, "CmdExit").PerformClick()
                                  If f.Visible Then f.Close()
                              End Sub
        Click(entry)
        CloseScreens()
    End Sub

    Public Function Report() As String
        Return "screens: " & String.Join(",", Seen.Select(Function(f) f.Name)) & "; messages: " & String.Join(" / ", Messages) & "; errors: " & String.Join(" / ", Errors.Select(Function(e) e.Message & " " & e.StackTrace?.Split(ControlChars.Lf).FirstOrDefault(Function(l) l.Contains("ACCOUNT."))))
    End Function

    Public Function DataFile(name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function
End Module

' A job test starts with no error recorded and leaves the program as it found it: no company file open, in the
' language it started in.
Public MustInherit Class JobTest
    Implements IDisposable
    Private ReadOnly Lang0 As Byte

    Protected Sub New()
        StartMain()
        TestClass = Me.GetType()
        Errors.Clear() : Messages.Clear()
        Lang0 = ACCOUNT.MdlConnection.xLang
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DialogActions.Clear() : AnyForm = Nothing
        If ACCOUNT.MdlConnection.xLang <> Lang0 Then Click(Main.xLangMenu)
        If ACCOUNT.MdlConnection.DataName <> "" Then Click(Main.MenuF3)
        DisposeClosed()
        Errors.Clear()
    End Sub
End Class
