' Exports the rows of the DataGridView DG to Excel, keeping only the columns whose headers the
' user ticks and placing them in on-screen display order. On load, C_Labels sets the captions and
' fills the checklist with column headers. OK copies the ticked headers into the shared
' SelectedColumns list and then runs one of two paths. cmdExport writes cell by cell into a
' workbook that is left open for the user. cmdObjectPasting builds a 2-D array, assigns it to one
' range, saves the workbook to a file picked in FrmMain's save dialog and quits Excel.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExpExcelE
   ''' <summary>
   ''' Shared, so it outlives the form and is shared by every instance; BtnOK replaces it before
   ''' each export, and both export paths match columns against it by header text.
   ''' </summary>
   Private Shared SelectedColumns As New List(Of String)
   ''' <summary>
   ''' Worksheet index cmdExport writes into; it starts at 1 and goes up by one for each 65500-row
   ''' block.
   ''' </summary>
   Private NSheet As Integer = 1

   Private Sub C_Labels()

      Me.Text = TAdditional04(0)

      rdOBasicMethod.Text = TAdditional04(1)
      rdoObjectPasting.Text = TAdditional04(2)

      lblColumnsToPrint.Text = TAdditional03(1)

      BtnOK.Text = LCommand(25)
      BtnCancel.Text = LCommand(9)

      Chklst.Items.Clear()
      ' For each display position, the inner loop finds the column showing there, so the list
      ' follows the on-screen order and not the Columns collection order. Each item starts ticked
      ' only if its column is visible.
      For Col As Integer = 0 To DG.ColumnCount - 1
         For C As Integer = 0 To DG.ColumnCount - 1
            ' When Users_CheckL(0) is True, columns with blank headers are skipped, and hidden
            ' columns are listed only if ViewHide is True. Otherwise only visible columns are
            ' listed.
            If DG.Columns(C).DisplayIndex = Col And Users_CheckL(0) = True And DG.Columns(C).HeaderText <> "" Then
               If ViewHide = True Or DG.Columns(C).Visible = True Then Chklst.Items.Add(DG.Columns(C).HeaderText, DG.Columns(C).Visible) : Exit For
            ElseIf DG.Columns(C).DisplayIndex = Col And DG.Columns(C).Visible = True And Users_CheckL(0) = False Then
               Chklst.Items.Add(DG.Columns(C).HeaderText, DG.Columns(C).Visible) : Exit For
            End If
         Next
      Next
   End Sub
   Private Function GetSelectedColumns() As List(Of String)
      Dim SelectedColumns As New List(Of String)()
      ' Items are taken in checklist order; this local list shadows the shared field and is
      ' assigned to it in BtnOK_Click.
      For Each Item In Chklst.CheckedItems
         SelectedColumns.Add(Item.ToString())
      Next
      Return SelectedColumns
   End Function
   Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

      ' Both calls come before C_Labels, which reads TAdditional03 and TAdditional04.
      Call Read_TAdditional(3)
      Call Read_TAdditional(4)

      Call C_Labels()

      Bar1.Value = 0


      rdOBasicMethod.Checked = True
      BtnOK.Enabled = True
      BtnCancel.Enabled = True



   End Sub
   ''' <summary>
   ''' Assigned by the caller before the form is shown; the export reads its rows, columns and
   ''' DisplayIndex values.
   ''' </summary>
   Public DG As New DataGridView

   Private Sub cmdExport()

      ' Any failing cell write is skipped and the loop goes on; the last error is reported at the end.
      On Error Resume Next

      Dim I As Integer
      Dim J As Integer
      Dim Col As Integer
      Dim Row As Integer
      Dim Obj As New Excel.Application

      Cursor = Cursors.WaitCursor

      ' Workbooks.Add opens a new workbook, and worksheet NSheet is taken from it.
      Dim Sheet As Excel.Worksheet = CType(Obj.Workbooks.Add.Worksheets(NSheet), Excel.Worksheet)

      ' One progress step for the header row plus one per data row.
      Bar1.Maximum = DG.RowCount() + 1

      Row = 1
      Col = 1
      For I = 0 To DG.ColumnCount() - 1
         For J = 0 To DG.ColumnCount() - 1
            If DG.Columns(J).DisplayIndex = I And SelectedColumns.Contains(DG.Columns(J).HeaderText) Then
               Sheet.Cells(Row, Col) = DG.Columns(J).HeaderText
               Sheet.Cells(Row, Col).Font.Bold = True
               Sheet.Cells(Row, Col).Font.ColorIndex = 3
               ' Col advances only when a ticked column is found, so the chosen columns are packed
               ' from column A with no gaps.
               Col += 1
               Exit For
            End If
         Next
      Next
      Bar1.Value += 1
      Row = 2
      Col = 1
      Refresh()
      For I = 0 To DG.RowCount() - 1
         For C As Integer = 0 To DG.ColumnCount() - 1
            For J = 0 To DG.ColumnCount() - 1
               If DG.Columns(J).DisplayIndex = C And SelectedColumns.Contains(DG.Columns(J).HeaderText) Then
                  If DG.Item(J, I).Value Is Nothing Then
                     Sheet.Cells(Row, Col) = ""
                  Else
                     ' Non-empty values in columns whose header matches one of the two date
                     ' patterns are parsed with CDate; other values are written as text.
                     If DG.Item(J, I).Value.ToString <> "" And (DG.Columns(J).HeaderText Like "*Date*" Or DG.Columns(J).HeaderText Like "*تاريخ*") Then
                        Sheet.Cells(Row, Col) = CDate(DG.Item(J, I).Value.ToString).GetDateTimeFormats(Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat)
                     Else
                        Sheet.Cells(Row, Col) = DG.Item(J, I).Value.ToString
                     End If
                  End If
                  Col += 1
                  Exit For
               End If
            Next
         Next
         ' When Row reaches 65500, later rows move to the next worksheet, which is added if the
         ' workbook lacks it. Row is set to 0 and then raised to 1 below, so the new sheet starts
         ' at row 1 without a header. The first sheet holds the header plus data in rows 2 to
         ' 65500.
         If Row Mod 65500 = 0 Then
            Row = 0
            NSheet += 1
            If Obj.Worksheets.Count < NSheet Then Obj.Worksheets.Add(After:=Sheet)
            Sheet = CType(Obj.Worksheets(NSheet), Excel.Worksheet)
         End If
         Col = 1
         Row += 1
         Bar1.Value += 1
      Next I

      Cursor = Cursors.Default
      If Err.Number <> 0 Then
         MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
      End If

      ' The workbook is not saved; Excel is shown and handed to the user.
      Obj.Visible = True
      Obj.UserControl = True
      Obj = Nothing
      Sheet = Nothing
      ' The references are cleared first so collection and finalizers can release the Excel COM
      ' wrappers.
      GC.Collect()
      GC.WaitForPendingFinalizers()

      Me.Close()

   End Sub

   Private Sub cmdObjectPasting()

      On Error Resume Next

      FrmMain.SaveFileDialog1.Filter = "Excel 2010 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
      FrmMain.SaveFileDialog1.FileName = ""
      FrmMain.SaveFileDialog1.Title = "Save As ..."
      FrmMain.SaveFileDialog1.InitialDirectory = ""
      FrmMain.SaveFileDialog1.ValidateNames = False
      FrmMain.SaveFileDialog1.ShowDialog()

      ' A cancelled dialog leaves FileName empty, and the method returns before anything is built.
      If FrmMain.SaveFileDialog1.FileName = "" Then Exit Sub


      Cursor = Cursors.WaitCursor

      Dim xlApp As Object = CreateObject("Excel.Application")
      Dim xlBook As Object = xlApp.workbooks.add
      Dim xlSheet As Object

      Dim I As Integer
      Dim J As Integer

      Dim H As Integer = 0
      ' H counts every grid column whose header is ticked, and it sets the width of the array T.
      For I = 0 To DG.ColumnCount() - 1
         If SelectedColumns.Contains(DG.Columns(I).HeaderText) Then
            H += 1
         End If
      Next I

      Bar1.Maximum = DG.RowCount() + 1

      Dim C As Integer = 0
      ' Row 0 holds the headers and rows 1 to RowCount the data; for 10 rows and 3 selected columns
      ' this is T(10, 2), 11 by 3.
      Dim T(DG.RowCount, H - 1) As Object

      For I = 0 To DG.ColumnCount() - 1
         For J = 0 To DG.ColumnCount() - 1
            If DG.Columns(J).DisplayIndex = I And SelectedColumns.Contains(DG.Columns(J).HeaderText) Then
               T(0, C) = DG.Columns(J).HeaderText
               C += 1
               Exit For
            End If
         Next
      Next
      Bar1.Value += 1
      Dim R As Integer = 1
      C = 0
      Refresh()

      For Row As Integer = 0 To DG.RowCount - 1
         For Col As Integer = 0 To DG.ColumnCount() - 1
            For J = 0 To DG.ColumnCount() - 1
               If DG.Columns(J).DisplayIndex = Col And SelectedColumns.Contains(DG.Columns(J).HeaderText) Then
                  If DG.Item(J, Row).Value Is Nothing Then
                     T(R, C) = ""
                  Else
                     If DG.Item(J, Row).Value.ToString <> "" And (DG.Columns(J).HeaderText Like "*Date*" Or DG.Columns(J).HeaderText Like "*تاريخ*") Then
                        ' Unlike cmdExport, dates here become fixed day/month/year text with a
                        ' leading space, not culture-dependent values.
                        T(R, C) = " " & Format(CDate(DG.Item(J, Row).Value), "dd/MM/yyyy")
                     Else
                        T(R, C) = DG.Item(J, Row).Value.ToString
                     End If
                  End If
                  C += 1
                  Exit For
               End If
            Next
         Next
         Bar1.Value += 1
         R += 1
         C = 0
      Next

      Dim S As String = String.Empty
      ' The last column letter sizes the target range; with H = 3 and 10 rows the range is A1:C11,
      ' matching T's 11 by 3.
      S = ExcelColName(H)

      xlSheet = xlBook.Worksheets(1)
      xlSheet.Name = "1"

      Dim cellRange As String = String.Format("A1:{0}{1}", S, (DG.RowCount + 1))

      ' One Value2 assignment writes the whole array in a single call instead of one call per
      ' cell.
      xlSheet.Range(cellRange).Value2 = T

      xlSheet = Nothing

      Cursor = Cursors.Default

      Refresh()

      ' Clearing first means the error captured below comes only from SaveAs, not from earlier
      ' steps under Resume Next.
      Err.Clear()
      ' FilterIndex 1 is the .xlsx filter; the second filter saves in the xlExcel8 .xls format.
      If FrmMain.SaveFileDialog1.FilterIndex = 1 Then
         xlBook.SaveAs(FrmMain.SaveFileDialog1.FileName)
      Else
         xlBook.SaveAs(FrmMain.SaveFileDialog1.FileName, Excel.XlFileFormat.xlExcel8)
      End If
      Dim SaveErrNumber As Integer = Err.Number
      Dim SaveErrText As String = Err.Description

      xlBook.Close(True)
      xlBook = Nothing

      xlApp.Quit()

      If SaveErrNumber = 0 Then
         MsgBox(LMessage(47), MsgBoxStyle.OkOnly, STitle)
      Else
         MsgBox(SaveErrText, MsgBoxStyle.Critical, STitle)
      End If

      xlApp = Nothing

      System.GC.Collect()

      Me.Close()

   End Sub

   ''' <summary>
   ''' Covers 1 to 702, that is A to ZZ. For 52, Mod gives 0, so C101 becomes 26 and C201 goes from
   ''' 2 to 1, giving AZ; for 28 the result is AB. Out-of-range input, including 0 when nothing is
   ''' ticked, shows a message and returns Nothing.
   ''' </summary>
   Public Function ExcelColName(ByVal Col As Integer) As String

      On Error Resume Next

      If (Col < 1) Or (Col > 702) Then
         MsgBox("Invalid Argument", MsgBoxStyle.Critical)
         Return Nothing
      End If

      Dim C101 As Int16
      Dim C201 As Int16

      If Col <= 26 Then
         ExcelColName = Chr(Col + 64)
      Else
         C101 = (Col Mod 26)
         C201 = (Col \ 26)
         If C101 = 0 Then
            C101 = 26
            C201 -= 1
         End If
         ExcelColName = Chr(C201 + 64) & Chr(C101 + 64)
      End If
   End Function

   Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
      Me.Close()
   End Sub
   ''' <summary>
   ''' Read only by C_Labels, and only when Users_CheckL(0) is True, where it lets hidden columns
   ''' into the checklist.
   ''' </summary>
   Public ViewHide As Boolean = False
   Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

      SelectedColumns = GetSelectedColumns()

      For Each Column As DataGridViewColumn In DG.Columns
         If Column.Visible = False Then Continue For
         If SelectedColumns.Contains(Column.HeaderText) = False Then Continue For
      Next

      ' Both buttons are locked while an export runs; each export closes the form when it
      ' finishes, so re-enabling matters mainly when the save dialog is cancelled.
      BtnOK.Enabled = False
      BtnCancel.Enabled = False

      If rdOBasicMethod.Checked = True Then
         cmdExport()
      ElseIf rdoObjectPasting.Checked = True Then
         cmdObjectPasting()
      End If

      BtnOK.Enabled = True
      BtnCancel.Enabled = True

   End Sub

End Class
