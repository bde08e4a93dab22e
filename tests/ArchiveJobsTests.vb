' The archive (MenuZ22, FrmHisAA/FrmHisEA): with the archiving service on (MenuC1), each card's save is kept in the
' history file (History.DAT, the one ConnectionHistory in DataBase.Mdb names, shared by the company files), and the
' archive screen lists it for the open company file.
Public Class ArchiveJobsTests
    Inherits JobTest

    ' MenuC1 → the archiving service (Check25) ticked and saved; an account card added through MenuA01, then opened
    ' from its list and renamed; MenuZ22 lists both saves for that code: Insert with the first name, Update with the
    ' second.
    <Theory>
    <InlineData(0, "T1301")>
    <InlineData(1, "T1302")>
    Public Sub ArchiveListsAnEditedCard(language As Integer, code As String)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "Check25").Checked = True
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Assert.True(Main.MenuZ22.Available, "no archive menu; " & Report())
        NewAccount(code, "T13 first " & code)
        DialogActions("FrmAA" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "SCode").Text = code
                                                     Key(Ctl(f, "SCode"), Keys.Enter)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value & "") = code)).Cells(1)
                                                     Ctl(f, "P04").PerformClick()
                                                     f.Close()
                                                 End Sub
        DialogActions("FrmAN" & Lang() & "01") = Sub(f)
                                                     Ctl(f, "SName").Text = "T13 second " & code
                                                     Ctl(f, "CmdSave").PerformClick()
                                                     Ctl(f, "CmdExit").PerformClick()
                                                 End Sub
        Click(Main.MenuA01)
        CloseScreens()
        Assert.Equal("T13 second " & code, CStr(Rows(CompanyPath, "SELECT [Name] FROM [ACC_A] WHERE [Code] = @p0", code).Rows(0)(0)))
        ' The archive's grid: 5 MasterKey1, 8 SCommand (the card's name), 9 CommandType.
        Dim listed As New List(Of String)
        DialogActions("FrmHis" & Lang() & "A") = Sub(f)
                                                     Dim g As DataGridView = Ctl(f, "DG")
                                                     For Each r As DataGridViewRow In g.Rows
                                                         If CStr(r.Cells(5).Value & "") = code Then listed.Add(r.Cells(9).Value & " " & r.Cells(8).Value)
                                                     Next
                                                     f.Close()
                                                 End Sub
        Click(Main.MenuZ22)
        Assert.Equal({"Insert T13 first " & code, "Update T13 second " & code}, listed.ToArray())
        Assert.Empty(Errors)
    End Sub

    ' MenuF1 → FrmNewA/FrmNewE while DataBase.Mdb names no history file (as a fresh one) and a History.DAT already lies
    ' in the Data folder: the new company file is joined to that file (ConnectionHistory names it, the dialog's
    ' connection opens), and the file is kept as it was, not replaced.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub NewFileJoinsTheHistoryFileInItsFolder(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim his = Path.Combine(Application.StartupPath, "Data", "History.DAT")
        Dim db = DataFile("DataBase.Mdb"), name = "T13 new file " & language, file = "T13N" & language & CompanyFile
        Dim path0 = CStr(Rows(db, "SELECT [HistoryPath] FROM [ConnectionHistory]").Rows(0)(0))
        ' A row of the history file as it lies, which a replaced file would not hold.
        Rows(his, "INSERT INTO [History] ([TableName], [SCommand]) VALUES ('T13', 'T13 kept')")
        Dim named As String, kept As Integer
        Try
            Rows(db, "UPDATE [ConnectionHistory] SET [HistoryPath] = ''")
            NewCompany(name, file)
            named = CStr(Rows(db, "SELECT [HistoryPath] FROM [ConnectionHistory]").Rows(0)(0))
            kept = Rows(his, "SELECT [Number] FROM [History] WHERE [TableName] = 'T13'").Rows.Count
        Finally
            Rows(his, "DELETE FROM [History] WHERE [TableName] = 'T13'")
            Rows(db, "UPDATE [ConnectionHistory] SET [HistoryPath] = @p0", path0)
            Rows(db, "DELETE FROM [Files] WHERE [DataName] = @p0", name)
            IO.File.Delete(Path.Combine(Application.StartupPath, "Data", file & ".DAT"))
        End Try
        Assert.Equal(his, named.Replace("\", "/"))
        Assert.True(ACCOUNT.MdlConnection.HistoryVer, "not connected; " & Report())
        Assert.Equal(1, kept)
        Assert.Empty(Errors)
    End Sub
End Class
