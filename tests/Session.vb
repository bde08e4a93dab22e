' What the job tests share: a company file made and opened through the program's own Files menu, a user
' signed in through its login form, and a look at the data files as they lie on disk.
Imports Mono.Data.Sqlite

Public Module Session
    Public Const CompanyName As String = "Test Company"
    ' A file name of its own for each run, so that a run never meets the files of the last one.
    Public ReadOnly CompanyFile As String = "T" & DateTime.Now.ToString("HHmmss")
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
        If Ready AndAlso ACCOUNT.MdlConnection.DataName <> "" Then Exit Sub
        If Not Ready Then
            ' A fresh install has no file registered (earlier runs may have left some in the output folder).
            Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files]")
            Assert.True(OpenCompany(CompanyName, "", "", CompanyFile), "the new file's user could not sign in")
        Else
            Assert.True(OpenCompany(CompanyName, "", ""), "the new file's user could not sign in")
        End If
        Ready = True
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

    Public Function DataFile(name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function
End Module
