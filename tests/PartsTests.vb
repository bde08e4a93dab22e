' The parts the jobs rest on: the Jet engine stand-in (OleDb, ADODB, JRO), the licence, reports and Excel export.
Public Class PartsTests
    Inherits JobTest

    Private Const Jet As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

    ' A scratch copy of the company template, in the program's Data folder.
    Private Shared Function ScratchCompany(name As String) As String
        Dim p = DataFile("Data/" & name & CompanyFile & ".dat")
        If IO.File.Exists(p) Then IO.File.Delete(p)
        IO.File.Copy(DataFile("Data.dat"), p)
        Return p
    End Function

    ' The program's OleDb classes (the Jet stand-in is compiled into it under System.Data.OleDb's names).
    Private Shared Function NewOleDb(name As String, ParamArray args() As Object) As Object
        Return Activator.CreateInstance(GetType(ACCOUNT.FrmMain).Assembly.GetType("System.Data.OleDb." & name, True), args)
    End Function

    ' Jet SQL as the program sends it: ? parameters, TOP, IIf, & joins, True/False; a missing file is an
    ' OleDbException, as the code's Catch blocks expect.
    <Fact>
    Public Sub JetSqlRunsThroughOleDbOnACompanyFile()
        Dim p = ScratchCompany("jet")
        Dim cn As Object = NewOleDb("OleDbConnection", Jet & p.Replace("/", "\"))
        cn.Open()
        Try
            Dim cmd As Object = NewOleDb("OleDbCommand", "INSERT INTO [Stock_V] ([Code], [Name], [Note]) VALUES (?, ?, ?)", cn)
            For Each r In {({"A1", "First", "in"}), ({"A2", "Second", "out"})}
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("?", r(0)) : cmd.Parameters.AddWithValue("?", r(1)) : cmd.Parameters.AddWithValue("?", r(2))
                Assert.Equal(1, CInt(cmd.ExecuteNonQuery()))
            Next
            Dim ds As New DataSet
            Dim da As Object = NewOleDb("OleDbDataAdapter", "SELECT TOP 1 [Code] AS NoInv, IIf([Note] = 'in', 100, 0) AS TotalIn, [Name] & '-' & [Code] AS Full FROM [Stock_V] WHERE [Code] Like 'A%' ORDER BY [Code]", cn)
            da.Fill(ds, "T")
            Dim t = ds.Tables("T")
            Assert.Equal(1, t.Rows.Count)
            Assert.Equal("A1", CStr(t.Rows(0)("NoInv")))
            Assert.Equal(100, CInt(t.Rows(0)("TotalIn")))
            Assert.Equal("First-A1", CStr(t.Rows(0)("Full")))
        Finally
            cn.Close()
        End Try
        Dim missing As Object = NewOleDb("OleDbConnection", Jet & p & ".none")
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() missing.Open())
        If TypeOf ex Is Reflection.TargetInvocationException Then ex = ex.InnerException
        Assert.Equal("OleDbException", ex.GetType().Name)
    End Sub

    ' ADODB on Temp.mdb, as the reports stage their rows: AddNew/Update three rows, Delete one, Move about.
    <Fact>
    Public Sub AdodbRecordsetAddsMovesAndDeletes()
        Dim cn As New ADODB.Connection
        cn.Open(Jet & Application.StartupPath & "\Temp\Temp.mdb")
        Try
            cn.Execute("Delete * From [Save]")
            Dim rs As New ADODB.Recordset
            rs.Open("Select * From [Save]", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            For i = 1 To 3
                rs.AddNew()
                rs.Fields("Id").Value = i
                rs.Fields("CodeA").Value = "C" & i
                rs.Update()
            Next
            rs.MoveFirst()
            Assert.Equal("C1", CStr(rs.Fields("CodeA").Value))
            rs.Delete()
            rs.Close()
            rs.Open("Select * From [Save] Order By [Id]", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Assert.Equal(2, rs.RecordCount)
            rs.MoveLast()
            Assert.Equal("C3", CStr(rs.Fields("CodeA").Value))
            rs.MovePrevious()
            Assert.Equal(2, CInt(rs.Fields("Id").Value))
            rs.MoveNext() : rs.MoveNext()
            Assert.True(rs.EOF)
            rs.Close()
        Finally
            cn.Execute("Delete * From [Save]")
            cn.Close()
        End Try
    End Sub

    ' CreateObject("JRO.JetEngine").CompactDatabase, as new files and maintenance use it: a copy that holds the
    ' source's rows; like Jet it refuses a destination that exists.
    <Fact>
    Public Sub CompactDatabaseCopiesAndRefusesAnExistingDestination()
        Dim src = ScratchCompany("jro")
        Rows(src, "INSERT INTO [Stock_V] ([Code], [Name]) VALUES ('9', 'Kept')")
        Dim dst = src & ".new"
        If IO.File.Exists(dst) Then IO.File.Delete(dst)
        Dim jro As Object = CreateObject("JRO.JetEngine")
        jro.CompactDatabase(Jet & src, Jet & dst)
        Assert.Equal("Kept", CStr(Rows(dst, "SELECT [Name] FROM [Stock_V] WHERE [Code] = '9'").Rows(0)(0)))
        Assert.ThrowsAny(Of Exception)(Sub() jro.CompactDatabase(Jet & src, Jet & dst))
    End Sub

    ' The licence stays in force: no key on this machine, so demo mode; and in demo mode a company file with more
    ' than 100 journal rows (ACC_D) is refused when opened (LMessage(1)), before any login.
    <Fact>
    Public Sub DemoModeRefusesAFileOverItsLimit()
        Assert.Equal("", ACCOUNT.MdlConnection.Get_Flash_Serial(True))
        Assert.True(ACCOUNT.MdlConnection.IsDemo)
        ' A copy of the company file that the program made, its journal filled past the limit.
        SignedIn()
        Click(Main.MenuF3)
        Dim p = DataFile("Data/demo" & CompanyFile & ".DAT")
        IO.File.Copy(CompanyPath, p, True)
        Messages.Clear()
        For i = 1 To 101
            Rows(p, "INSERT INTO [ACC_D] DEFAULT VALUES")
        Next
        Rows(DataFile("DataBase.Mdb"), "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) VALUES ('Demo limit', @p0, 0, 1)", p)
        Try
            Assert.False(OpenCompany("Demo limit", "", ""), "a file over the demo limit was let in")
            Assert.Equal("", ACCOUNT.MdlConnection.DataName)
            Assert.Contains(ACCOUNT.MdlConnection.LMessage(1), Messages)
        Finally
            Rows(DataFile("DataBase.Mdb"), "DELETE FROM [Files] WHERE [DataName] = 'Demo limit'")
        End Try
    End Sub

    ' ClassReportA/E.Print_Crystal, the print button of ~110 screens: the report picker (FrmRepA/E), then the
    ' report written as a PDF file (the WhatsApp choice writes TEMP\File.PDF without a save dialog).
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub ReportIsExportedAsPdf(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Messages.Clear()
        ' The program writes to "\TEMP\"; the output folder holds both Temp (the data files') and TEMP, and Mono's
        ' IOMAP takes either.
        Dim pdfs = {DataFile("TEMP/File.PDF"), DataFile("Temp/File.PDF")}
        For Each f In pdfs
            If IO.File.Exists(f) Then IO.File.Delete(f)
        Next
        Dim ds As New DataSet
        Dim t = ds.Tables.Add("ACC_A")
        t.Columns.Add("Code") : t.Columns.Add("Name")
        t.Rows.Add("101", "Cash box")
        DialogActions("FrmRep" & Lang()) = Sub(f)
                                               Ctl(f, "Option5").Checked = True
                                               Ctl(f, "OK_Button").PerformClick()
                                           End Sub
        DialogActions("WhatsApp" & Lang()) = Sub(f) f.Close()
        If language = 0 Then ACCOUNT.ClassReportA.Print_Crystal(ds, 201, True) Else ACCOUNT.ClassReportE.Print_Crystal(ds, 201, True)
        Pump(300)
        Dim pdf = pdfs.FirstOrDefault(Function(f) IO.File.Exists(f))
        Assert.True(pdf IsNot Nothing, "no PDF written; messages: " & String.Join(" / ", Messages) & "; errors: " & String.Join(" / ", Errors.Select(Function(e) e.Message)))
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf), 0, 4))
        Assert.Empty(Errors)
        Assert.Empty(Messages)
    End Sub

    ' CreateObject("Excel.Application"), as the Excel exports reach it: a workbook saved in the Excel 5 format is
    ' a real file that Workbooks.Open reads back.
    <Fact>
    Public Sub ExcelWorkbookIsSavedAndReadBack()
        GC.KeepAlive(GetType(Microsoft.Office.Interop.Excel.Application))
        Dim p = DataFile("Export/test" & CompanyFile & ".xls")
        If IO.File.Exists(p) Then IO.File.Delete(p)
        Dim xl As Object = CreateObject("Excel.Application")
        Dim wb As Object = xl.Workbooks.Add()
        Dim ws As Object = wb.Worksheets(1)
        ws.Cells(1, 1) = "Code"
        ws.Cells(2, 1) = "101"
        wb.SaveAs(p, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel5)
        wb.Close()
        Assert.True(IO.File.Exists(p))
        Dim wb2 As Object = xl.Workbooks.Open(p)
        Assert.Equal("Code", CStr(wb2.Worksheets(1).Cells(1, 1).Value))
        Assert.Equal("101", CStr(wb2.Worksheets(1).Cells(2, 1).Value))
        wb2.Close()
        xl.Quit()
    End Sub
End Class
