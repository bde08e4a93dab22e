' Exports the visible columns of a DataGridView to a new Excel workbook through COM interop, and
' reads a worksheet's used range back into a grid. Every routine shares the module-level
' application, workbook, worksheet and range fields, so calls must not overlap. Each routine ends
' by quitting Excel and passing those objects to ReleaseObject. During export the shared gStr
' holds the current cell text, so Add_As_Date can rewrite date columns right after the text is
' written.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Module MdlExcel
    Dim xlApp As Microsoft.Office.Interop.Excel.Application
    Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
    Dim range As Microsoft.Office.Interop.Excel.Range
    Dim misValue As Object = System.Reflection.Missing.Value
    Dim Obj As Object
    ''' <summary>
    ''' The caller first stores the cell text in gStr and writes it at row rCnt + 2, column cXls +
    ''' 1. For a non-empty value under a header matching either date pattern, that same cell is
    ''' overwritten with CDate's formats for the current culture. On Error Resume Next leaves the
    ''' text in place when CDate cannot parse it.
    ''' </summary>
    Public Sub Add_As_Date(DG As DataGridView, cXls As Single, cCnt As Integer, rCnt As Integer)
        On Error Resume Next
        If gStr <> "" And (DG.Columns(cCnt).HeaderText Like "*Date*" Or DG.Columns(cCnt).HeaderText Like "*تاريخ*") Then xlWorkSheet.Cells(rCnt + 2, cXls + 1) = CDate(gStr).GetDateTimeFormats(Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat)
    End Sub
    Public Sub Create_Excel_File(Filename As String, DG As DataGridView, A As Integer)
        Dim Lp As Byte = 0, I As Byte = 1, OAlf As Byte = 96
        If DG.Columns(0).Visible Then I = 0
        xlApp = New Microsoft.Office.Interop.Excel.Application
        xlWorkBook = xlApp.Workbooks.Add(misValue)
        Try
            ' The export sits in Finally, so it runs after whichever sheet lookup succeeded. The
            ' second name is tried when 'sheet1' is not found.
            xlWorkSheet = xlWorkBook.Sheets("sheet1")
        Catch ex As Exception
            xlWorkSheet = xlWorkBook.Sheets("ورقة1")
        Finally
            Try
            Dim j As Single = 1
            ' j is the 1-based position among exported columns. Headers go in row 2 from column B
            ' (j + 1), and each column is set to text format '@' so values keep their string form.
            For i1 As Integer = I To DG.ColumnCount - 1
                If DG.Columns(i1).Visible = False Then Continue For
                xlWorkSheet.Cells(2, j + 1).EntireColumn.NumberFormat = "@"
                xlWorkSheet.Cells(2, j + 1) = DG.Columns(i1).HeaderText
                ' This builds the letter address of column j + 1: j = 1 gives Chr(98), 'b'. From j
                ' = 26 the Mod test moves OAlf to 'a' and resets Lp, so j = 26 gives 'aa' (column
                ' 27) and j = 27 gives 'ab'. At j = 52 OAlf becomes 'b', giving 'ba'.
                If j < 26 Then
                    range = xlWorkSheet(Chr(97 + j) & "2", Chr(97 + j) & "2")
                Else
                    If j Mod 26 = 0 Then
                        OAlf += 1
                        Lp = 0
                    End If
                    range = xlWorkSheet(Chr(OAlf) & Chr(97 + Lp) & "2", Chr(OAlf) & Chr(97 + Lp) & "2")
                End If
                range.Font.Bold = True
                range.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
                j += 1
                Lp += 1
            Next

            ' Grid row r goes to sheet row r + 2, directly under the headers; Nothing cells are
            ' written as empty text.
            For r As Integer = 1 To DG.RowCount
                    j = 1
                For c As Integer = I To DG.ColumnCount - 1
                    If DG.Columns(c).Visible = False Then Continue For
                    If DG(c, r - 1).Value Is Nothing Then
                        gStr = ""
                    Else
                        gStr = DG(c, r - 1).Value.ToString
                    End If
                    xlWorkSheet.Cells(r + 2, j + 1) = gStr
                    xlWorkSheet.Cells(r + 2, j + 1).EntireColumn.NumberFormat = "@"
                    ' This must follow the write above, because it reads gStr and replaces that
                    ' same cell.
                    Add_As_Date(DG, j, c, r)
                    j += 1
                Next
                System.Windows.Forms.Application.DoEvents()
            Next
            ' A = 1 saves in Excel's default format; any other value saves as xlExcel5.
            Select Case A
                Case 1
                    xlWorkSheet.SaveAs(Filename)
                Case Else
                    xlWorkSheet.SaveAs(Filename, Excel.XlFileFormat.xlExcel5)
            End Select

            xlWorkBook.Close()
            xlApp.Quit()
            ReleaseObject(xlApp)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlWorkSheet)
            ReleaseObject(range)
            MsgBox(LMessage(47), , STitle)
            Catch
                xlWorkBook.Close(False)
                xlApp.Quit()
                ReleaseObject(xlApp)
                ReleaseObject(xlWorkBook)
                ReleaseObject(xlWorkSheet)
                ReleaseObject(range)
                Throw
            End Try
        End Try
    End Sub
    Public Sub Create_Excel_File1(Filename As String, DG As DataGridView, A As Integer)
        ' Same row and date handling as Create_Excel_File, without header styling; here Lp is the
        ' first grid column to include.
        Dim Lp As Byte = 1
        If DG.Columns(0).Visible Then Lp = 0
        xlApp = New Microsoft.Office.Interop.Excel.Application
        xlWorkBook = xlApp.Workbooks.Add(misValue)
        Try
            xlWorkSheet = xlWorkBook.Sheets("sheet1")
        Catch ex As Exception
            xlWorkSheet = xlWorkBook.Sheets("ورقة1")
        Finally

            Try
            Dim j As Single = 1
            For c As Integer = Lp To DG.ColumnCount - 1
                If DG.Columns(c).Visible = False Then Continue For
                xlWorkSheet.Cells(1, j) = DG.Columns(c).HeaderText
                xlWorkSheet.Cells(2, j + 1).EntireColumn.NumberFormat = "@"
                j += 1
            Next
            For r As Integer = 1 To DG.RowCount
                    j = 1
                For c As Integer = Lp To DG.ColumnCount - 1
                    If DG.Columns(c).Visible = False Then Continue For
                    If DG(c, r - 1).Value Is Nothing Then
                        gStr = ""
                    Else
                        gStr = DG(c, r - 1).Value.ToString
                    End If
                    xlWorkSheet.Cells(r + 2, j + 1) = gStr
                    xlWorkSheet.Cells(r + 2, j + 1).EntireColumn.NumberFormat = "@"
                    Add_As_Date(DG, j, c, r)
                    j += 1
                Next
                System.Windows.Forms.Application.DoEvents()
            Next
            Select Case A
                Case 1
                    xlWorkSheet.SaveAs(Filename)
                Case Else
                    xlWorkSheet.SaveAs(Filename, Excel.XlFileFormat.xlExcel5)
            End Select
            xlWorkBook.Close()
            xlApp.Quit()
            ReleaseObject(xlApp)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlWorkSheet)
            MsgBox(LMessage(47), , STitle)
            Catch
                xlWorkBook.Close(False)
                xlApp.Quit()
                ReleaseObject(xlApp)
                ReleaseObject(xlWorkBook)
                ReleaseObject(xlWorkSheet)
                Throw
            End Try
        End Try
    End Sub
    Public Sub Reading_Excel_File(Filename As String, Sheet As String, ByRef DG As DataGridView)
        Dim RowCnt As Integer
        Dim ColCnt As Integer
        Try
            xlApp = New Microsoft.Office.Interop.Excel.Application
            xlWorkBook = Nothing
            xlWorkBook = xlApp.Workbooks.Open(Filename)
            xlWorkSheet = xlWorkBook.Sheets(Sheet)
            ' Cells(RowCnt, ColCnt) below is relative to this range, so a used range not starting
            ' at A1 still maps its top-left cell to the first header.
            range = xlWorkSheet.UsedRange
            ' Sizes the grid to the used range before filling it: one row a sheet row below the
            ' headers, with no new-row placeholder (it would count as one of them).
            DG.AllowUserToAddRows = False
            DG.ColumnCount = range.Columns.Count
            ' For a used range of 5 rows by 3 columns the grid gets 3 columns and 4 rows, and
            ' range row 2 fills grid row 0 (RowCnt - 2).
            DG.RowCount = range.Rows.Count - 1
            For RowCnt = 1 To range.Rows.Count
                For ColCnt = 1 To range.Columns.Count
                    If RowCnt = 1 Then
                        DG.Columns(ColCnt - 1).HeaderText = range.Cells(RowCnt, ColCnt).value
                    Else
                        DG(ColCnt - 1, RowCnt - 2).Value = range.Cells(RowCnt, ColCnt).value
                    End If
                Next
                System.Windows.Forms.Application.DoEvents()
            Next
            xlWorkBook.Close()
            xlApp.Quit()
            ReleaseObject(xlApp)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlWorkSheet)
        Catch ex As Exception
            ' On failure a message is shown, the workbook is closed and Excel is quit.
            MsgBox(LMessage(118), , STitle)
            If xlWorkBook IsNot Nothing Then xlWorkBook.Close(False)
            xlApp.Quit()
            ReleaseObject(xlApp)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlWorkSheet)
            ReleaseObject(range)
            Exit Sub
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Drops obj's COM reference and ignores any exception, such as for Nothing or a non-COM
    ''' object. Setting obj to Nothing clears only this ByVal copy, not the caller's field, and
    ''' GC.Collect runs after every call.
    ''' </summary>
    Public Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
End Module
