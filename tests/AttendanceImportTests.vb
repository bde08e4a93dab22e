' The attendance import (MenuE3), run from FrmMain's menus as a user would: the import layout set in MenuC1, two
' employees made in the employee card, then a spreadsheet or a text file of punches read in, checked in the
' company file.
Imports System.Reflection

Public Class AttendanceImportTests
    Inherits JobTest

    ' MenuE3 → the attendance list (FrmEAA3/FrmEAE3) → P11 → the spreadsheet picker (FrmExcelA/FrmExcelE): a real
    ' xlsx of four rows (code, date, in, out) for two employees, at a path with small letters, the second day's dates
    ' date cells (a number with a date format, as a spreadsheet program saves them) → four Emp_A rows, each on its own
    ' day, with its own times and its own UUID.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SpreadsheetRowsAreImported(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "972" & language & "1", e2 = "972" & language & "2"
        Layout("Excel File", {1, 0, 2, 0, 3, 0, 4, 0})
        NewEmployee(e1, "H7 Employee " & e1)
        NewEmployee(e2, "H7 Employee " & e2)
        Dim sheet = Path.Combine(Path.GetTempPath(), "h7 attendance " & language & ".xlsx")
        Dim punches = {{e1, "01/12/2026", "08:00", "16:00"}, {e2, "01/12/2026", "09:00", "17:30"},
                       {e1, "02/12/2026", "08:15", "16:15"}, {e2, "02/12/2026", "10:00", "14:00"}}
        GC.KeepAlive(GetType(Microsoft.Office.Interop.Excel.Application))
        Dim xl As Object = CreateObject("Excel.Application")
        Dim wb As Object = xl.Workbooks.Add()
        Dim ws As Object = wb.Worksheets(1)
        Dim heads = {"Code", "Date", "In", "Out"}
        For c = 0 To 3
            ws.Cells(1, c + 1) = heads(c)
            For r = 0 To 3
                ws.Cells(r + 2, c + 1) = punches(r, c)
                If c = 1 AndAlso r >= 2 Then ws.Cells(r + 2, 2) = New Date(2026, 12, 2).ToOADate() : ws.Cells(r + 2, 2).NumberFormat = "dd/mm/yyyy"
            Next
        Next
        If File.Exists(sheet) Then File.Delete(sheet)
        wb.SaveAs(sheet)
        wb.Close()
        xl.Quit()
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    DialogActions("FrmExcel" & Lang()) = Sub(x)
                                                                                             AnswerFileDialog(Main.OpenFileDialog1, sheet)
                                                                                             Ctl(x, "CmdEdit").PerformClick()
                                                                                             Ctl(x, "CmdOk").PerformClick()
                                                                                             Ctl(x, "CmdSave").PerformClick()
                                                                                         End Sub
                                                    Ctl(f, "P11").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE3)
        KeepFileDialog()
        CloseScreens()
        Dim got = Rows(CompanyPath, "SELECT [CCode], [Date], [Hour1], [Hour2], [Times], [UUID] FROM [Emp_A] WHERE [CCode] IN (@p0, @p1) ORDER BY [Date], [CCode]", e1, e2)
        Dim dump = String.Join("; ", got.Rows.Cast(Of DataRow).Select(Function(r) r("CCode") & " " & r("Date").ToString() & " " & r("Hour1") & "-" & r("Hour2") & " " & r("Times")))
        Assert.True(got.Rows.Count = 4, got.Rows.Count & " rows: " & dump & "; " & Report())
        For r = 0 To 3
            Assert.Equal(punches(r, 0), got.Rows(r)("CCode").ToString())
            Assert.Equal(punches(r, 1), CDate(got.Rows(r)("Date")).ToString("dd/MM/yyyy"))
            Assert.Equal(punches(r, 2), got.Rows(r)("Hour1").ToString())
            Assert.Equal(punches(r, 3), got.Rows(r)("Hour2").ToString())
        Next
        Assert.Equal(480, CInt(got.Rows(0)("Times")))
        Assert.Equal(240, CInt(got.Rows(3)("Times")))
        Assert.Equal(4, got.Rows.Cast(Of DataRow).Select(Function(r) r("UUID").ToString()).Distinct().Count())
        Assert.Empty(Errors)
    End Sub

    ' MenuE3 → the attendance list → P11 with the text-file layout → FrmEIA3/FrmEIE3: a file of in and out
    ' punches (code, date, time at fixed columns), one line a punch → each employee's in and out paired in one row.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub TextPunchesArePaired(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "973" & language & "1", e2 = "973" & language & "2"
        ' "97301 03/12/2026 08:00": code at 1 (5 long), date at 7 (10 long), time at 18 (5 long)
        Layout("Text File", {1, 5, 7, 10, 18, 5, 18, 5})
        NewEmployee(e1, "H7 Employee " & e1)
        NewEmployee(e2, "H7 Employee " & e2)
        Dim text = Path.Combine(Path.GetTempPath(), "h7 punches " & language & ".txt")
        File.WriteAllLines(text, {e1 & " 03/12/2026 08:00", e2 & " 03/12/2026 09:00", e1 & " 03/12/2026 16:00", e2 & " 03/12/2026 13:30"})
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    DialogActions("FrmEI" & Lang() & "3") = Sub(x)
                                                                                                AnswerFileDialog(Main.OpenFileDialog1, text)
                                                                                                Ctl(x, "CmdEdit").PerformClick()
                                                                                                Ctl(x, "FDate").Value = New Date(2026, 12, 1)
                                                                                                Ctl(x, "TDate").Value = New Date(2026, 12, 31)
                                                                                                Ctl(x, "CmdOk").PerformClick()
                                                                                               End Sub
                                                    Ctl(f, "P11").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE3)
        KeepFileDialog()
        CloseScreens()
        Dim got = Rows(CompanyPath, "SELECT [CCode], [Hour1], [Hour2], [Times] FROM [Emp_A] WHERE [CCode] IN (@p0, @p1) ORDER BY [CCode]", e1, e2)
        Dim dump = String.Join("; ", got.Rows.Cast(Of DataRow).Select(Function(r) r("CCode") & " " & r("Hour1") & "-" & r("Hour2") & " " & r("Times")))
        Assert.True(got.Rows.Count = 2, got.Rows.Count & " rows: " & dump & "; " & Report())
        Assert.Equal("08:00-16:00 480", got.Rows(0)("Hour1") & "-" & got.Rows(0)("Hour2") & " " & got.Rows(0)("Times"))
        Assert.Equal("09:00-13:30 270", got.Rows(1)("Hour1") & "-" & got.Rows(1)("Hour2") & " " & got.Rows(1)("Times"))
        Assert.Empty(Errors)
    End Sub

    ' MenuE7 → the shift list (FrmEAA7/FrmEAE7) → New → the shift card (FrmENA7/FrmENE7): a shift saved, then renamed
    ' and saved again → an employee whose Monday (Text03) was that shift has the new name there, his Saturday (Text01)
    ' as it was.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub RenamedShiftFollowsItsDay(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "974" & language & "1", s1 = "H42 Early " & language, s2 = "H42 Late " & language
        NewEmployee(e1, "H42 Employee " & e1)
        Rows(CompanyPath, "UPDATE [Employee] SET [Text01] = '', [Text03] = @p1 WHERE [Code] = @p0", e1, s1)
        NewShift(s1, s2)
        Dim got = Rows(CompanyPath, "SELECT [Text01], [Text03] FROM [Employee] WHERE [Code] = @p0", e1)
        Assert.Equal("|" & s2, got.Rows(0)("Text01") & "|" & got.Rows(0)("Text03"))
        Assert.Empty(Errors)
    End Sub

    ' MenuE3 → the attendance list → New → the attendance card (FrmENA3/FrmENE3): a day three days back, the employee
    ' (whose every weekday has one shift) given another shift, saved; then the list → Edit on that row → the card shows
    ' the shift saved, not the weekday's.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SavedShiftIsShownAgain(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "975" & language & "1", s1 = "H42 Day " & language, s2 = "H42 Night " & language
        Dim day = Now.Date.AddDays(-3), shown As String = Nothing
        NewShift(s1) : NewShift(s2)
        NewEmployee(e1, "H42 Employee " & e1)
        Rows(CompanyPath, "UPDATE [Employee] SET [Text01] = @p1, [Text02] = @p1, [Text03] = @p1, [Text04] = @p1, [Text05] = @p1, [Text06] = @p1, [Text07] = @p1 WHERE [Code] = @p0", e1, s1)
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    DialogActions("FrmEN" & Lang() & "3") = Sub(c)
                                                                                                Ctl(c, "SDate").Value = day
                                                                                                Ctl(c, "CCode").Text = e1
                                                                                                Ctl(c, "Shift").Text = s2
                                                                                                Ctl(c, "CmdSave").PerformClick()
                                                                                                Ctl(c, "CmdExit").PerformClick()
                                                                                                If c.Visible Then c.Close()
                                                                                            End Sub
                                                    Ctl(f, "P05").PerformClick()
                                                    DialogActions("FrmEN" & Lang() & "3") = Sub(c)
                                                                                                shown = Ctl(c, "Shift").Text
                                                                                                c.Close()
                                                                                            End Sub
                                                    Ctl(f, "FDate").Value = day : Ctl(f, "TDate").Value = day
                                                    Ctl(f, "CCode").Text = e1
                                                    Key(f, Keys.F5)
                                                    Dim g As DataGridView = Ctl(f, "DG")
                                                    If g.RowCount > 0 Then g.CurrentCell = g(1, 0) : Ctl(f, "P04").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE3)
        CloseScreens()
        Dim saved = Rows(CompanyPath, "SELECT [Shift] FROM [Emp_A] WHERE [CCode] = @p0", e1)
        Assert.True(saved.Rows.Count = 1, "no attendance saved; " & Report())
        Assert.Equal(s2 & "|" & s2, saved.Rows(0)(0) & "|" & shown)
        Assert.Empty(Errors)
    End Sub

    ' MenuE7 → the shift list → New → the shift card: a shift saved under each name in turn (a later name renames it).
    Private Sub NewShift(ParamArray names() As String)
        Rows(CompanyPath, "DELETE FROM [Emp_S] WHERE [Shift] IN (@p0, @p1)", names(0), names(names.Length - 1))
        DialogActions("FrmEA" & Lang() & "7") = Sub(f)
                                                    Ctl(f, "P04").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "7") = Sub(f)
                                                    For Each n In names
                                                        Ctl(f, "Shift").Text = n
                                                        Ctl(f, "CmdSave").PerformClick()
                                                    Next
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE7)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Shift] FROM [Emp_S] WHERE [Shift] = @p0", names(names.Length - 1)).Rows.Count > 0), "shift " & names(names.Length - 1) & " not saved; " & Report())
        CloseScreens()
    End Sub

    ' MenuC1 (FrmCNA1/FrmCNE1): the daily file's kind and the import columns (code, date, in, out: position and,
    ' for a text file, length), saved.
    Private Sub Layout(kind As String, cols() As Integer)
        Dim names = {"EmpCode1", "EmpCode2", "EmpDate1", "EmpDate2", "EmpHou1", "EmpHou2", "EmpHou3", "EmpHou4"}
        DialogActions("FrmCN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "DailyFile").Text = kind
                                                    For i = 0 To 7
                                                        Ctl(f, names(i)).Text = cols(i).ToString()
                                                    Next
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuC1)
        Assert.Equal(kind, ACCOUNT.MdlConnection.Users_DailyFile)
    End Sub

    ' MenuE1 → the employee list (FrmEAA1/FrmEAE1) → New → the employee card (FrmENA1/FrmENE1): code and name saved.
    Private Sub NewEmployee(code As String, name As String)
        Rows(CompanyPath, "DELETE FROM [ACC_B] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Employee] WHERE [Code] = @p0", code)
        Rows(CompanyPath, "DELETE FROM [Emp_A] WHERE [CCode] = @p0", code)
        DialogActions("FrmEA" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "P05").PerformClick()
                                                    f.Close()
                                                End Sub
        DialogActions("FrmEN" & Lang() & "1") = Sub(f)
                                                    Ctl(f, "SCode").Text = code
                                                    Ctl(f, "SName").Text = name
                                                    Ctl(f, "CmdSave").PerformClick()
                                                    Ctl(f, "CmdExit").PerformClick()
                                                    If f.Visible Then f.Close()
                                                End Sub
        Click(Main.MenuE1)
        Assert.True(WaitFor(Function() Rows(CompanyPath, "SELECT [Code] FROM [ACC_B] WHERE [Code] = @p0 AND [Allow] = 1", code).Rows.Count > 0), "employee " & code & " not saved; " & Report())
        CloseScreens()
    End Sub

    ' The program's file dialog is kept for the next job: its form is no screen of the test's to dispose of.
    Private Sub KeepFileDialog()
        Dim form = GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main.OpenFileDialog1)
        Seen.Remove(form)
    End Sub

    ' A file dialog (Mono's own) answered as a user would: the name typed, Open.
    Private Sub AnswerFileDialog(d As FileDialog, file As String)
        AnyForm = Sub(f)
                      Const fl = BindingFlags.NonPublic Or BindingFlags.Instance
                      Dim field = Function(n As String) GetType(FileDialog).GetField(n, fl).GetValue(d)
                      If f IsNot field("form") Then Exit Sub
                      AnyForm = Nothing
                      CType(field("fileNameComboBox"), ComboBox).Text = file
                      FolderListed(d) : CType(field("openSaveButton"), Button).PerformClick()
                      KeepFileDialog()
                  End Sub
    End Sub

    ' MenuE3 → P11 → the spreadsheet picker: a sheet whose second row has a code and times but no date → the first
    ' row's punch is saved and the dateless row is passed over, not saved under the first row's date.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SpreadsheetRowWithoutDateIsPassedOver(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "974" & language & "1"
        Layout("Excel File", {1, 0, 2, 0, 3, 0, 4, 0})
        NewEmployee(e1, "H41 Employee " & e1)
        ImportSheet("h41 no date " & language & ".xlsx", {{e1, "05/12/2026", "08:00", "16:00"}, {e1, Nothing, "09:00", "17:00"}})
        Dim got = Rows(CompanyPath, "SELECT [Date], [Hour1], [Hour2] FROM [Emp_A] WHERE [CCode] = @p0", e1)
        Dim dump = String.Join("; ", got.Rows.Cast(Of DataRow).Select(Function(r) r("Date").ToString() & " " & r("Hour1") & "-" & r("Hour2")))
        Assert.True(got.Rows.Count = 1, got.Rows.Count & " rows: " & dump & "; " & Report())
        Assert.Equal("08:00-16:00", got.Rows(0)("Hour1") & "-" & got.Rows(0)("Hour2"))
        Assert.Empty(Errors)
    End Sub

    ' MenuE3 → P11 → the spreadsheet picker on a machine whose dates are month first (en-US): date cells of 2 and
    ' 3 December → each punch saved on its own day, day and month not swapped.
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SpreadsheetDatesKeepTheirDayOnMonthFirstMachine(language As Integer)
        SignedIn()
        If ACCOUNT.MdlConnection.xLang <> language Then Click(Main.xLangMenu)
        Dim e1 = "975" & language & "1"
        Layout("Excel File", {1, 0, 2, 0, 3, 0, 4, 0})
        NewEmployee(e1, "H41 Employee " & e1)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ImportSheet("h41 month first " & language & ".xlsx", {{e1, New Date(2026, 12, 2), "08:00", "16:00"}, {e1, New Date(2026, 12, 3), "08:30", "16:30"}})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim got = Rows(CompanyPath, "SELECT [Date], [Hour1], [Hour2] FROM [Emp_A] WHERE [CCode] = @p0 ORDER BY [Hour1]", e1)
        Dim dump = String.Join("; ", got.Rows.Cast(Of DataRow).Select(Function(r) r("Date").ToString() & " " & r("Hour1") & "-" & r("Hour2")))
        Assert.True(got.Rows.Count = 2, got.Rows.Count & " rows: " & dump & "; " & Report())
        Assert.Equal(New Date(2026, 12, 2), CDate(got.Rows(0)("Date")).Date)
        Assert.Equal(New Date(2026, 12, 3), CDate(got.Rows(1)("Date")).Date)
        Assert.Empty(Errors)
    End Sub

    ' A sheet of punches (code, date, in, out under a heading row) saved, then read in through MenuE3 → P11 → the
    ' spreadsheet picker. Nothing leaves a cell empty; a Date goes in as a date cell (a number with a date format).
    Private Sub ImportSheet(name As String, punches As Object(,))
        Dim sheet = Path.Combine(Path.GetTempPath(), name)
        GC.KeepAlive(GetType(Microsoft.Office.Interop.Excel.Application))
        Dim xl As Object = CreateObject("Excel.Application")
        Dim wb As Object = xl.Workbooks.Add()
        Dim ws As Object = wb.Worksheets(1)
        Dim heads = {"Code", "Date", "In", "Out"}
        For c = 0 To 3
            ws.Cells(1, c + 1) = heads(c)
            For r = 0 To punches.GetLength(0) - 1
                If TypeOf punches(r, c) Is Date Then
                    ws.Cells(r + 2, c + 1) = CDate(punches(r, c)).ToOADate() : ws.Cells(r + 2, c + 1).NumberFormat = "yyyy-mm-dd"
                ElseIf punches(r, c) IsNot Nothing Then
                    ws.Cells(r + 2, c + 1) = punches(r, c)
                End If
            Next
        Next
        If File.Exists(sheet) Then File.Delete(sheet)
        wb.SaveAs(sheet)
        wb.Close()
        xl.Quit()
        Messages.Clear()
        DialogActions("FrmEA" & Lang() & "3") = Sub(f)
                                                    DialogActions("FrmExcel" & Lang()) = Sub(x)
                                                                                             AnswerFileDialog(Main.OpenFileDialog1, sheet)
                                                                                             Ctl(x, "CmdEdit").PerformClick()
                                                                                             Ctl(x, "CmdOk").PerformClick()
                                                                                             Ctl(x, "CmdSave").PerformClick()
                                                                                         End Sub
                                                    Ctl(f, "P11").PerformClick()
                                                    f.Close()
                                                End Sub
        Click(Main.MenuE3)
        KeepFileDialog()
        CloseScreens()
    End Sub
End Class
