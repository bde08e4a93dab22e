' Exports the rows of the DataGridView held in DG to Excel through COM automation, limited to the
' columns the user ticks and ordered by their on-screen DisplayIndex. On load the form fills a
' checklist with the column headers. The OK button copies the ticked headers into the shared
' SelectedColumns list, then runs one of two exports chosen by radio button. The basic method
' writes cell by cell into a new visible workbook and starts a new sheet every 65500 rows. The
' object-pasting method builds one array, assigns it to a single range and saves the workbook to a
' chosen file. Columns are matched by header text throughout.
Imports Microsoft.Office.Interop

Public Class ExpExcelA
    ''' <summary>
    ''' Index of the worksheet the basic export starts on; it grows by one each time that export
    ''' rolls over to a new sheet, and it is not reset between runs of the same form.
    ''' </summary>
    Dim NSheet As Integer = 1

    Public ViewHide As Boolean
    Public DG As New DataGridView
    ''' <summary>
    ''' Shared across all instances of the form, so it keeps the last selection; it is overwritten
    ''' on OK before either export reads it.
    ''' </summary>
    Private Shared SelectedColumns As List(Of String) = New List(Of String)
    Private Sub C_Labels()
        Text = TAdditional04(0)
        rdOBasicMethod.Text = TAdditional04(1)
        rdoObjectPasting.Text = TAdditional04(2)

        lblColumnsToPrint.Text = TAdditional03(1)

        BtnOK.Text = LCommand(25)
        BtnCancel.Text = LCommand(9)

        Chklst.Items.Clear()
        ' Walks display positions in order and, for each one, finds the column sitting there, so
        ' the checklist follows the grid's on-screen order; Exit For stops at the first match.
        For J As Integer = 0 To DG.ColumnCount - 1
            For I As Integer = 0 To DG.ColumnCount - 1
                ' When Users_CheckL(0) is set, columns with an empty header are never listed, and
                ' hidden ones are listed only if ViewHide is True, unticked because the tick
                ' mirrors Visible.
                If DG.Columns(I).DisplayIndex = J And Users_CheckL(0) And DG.Columns(I).HeaderText <> "" Then
                    If ViewHide = True OrElse DG.Columns(I).Visible Then
                        Chklst.Items.Add(DG.Columns(I).HeaderText, DG.Columns(I).Visible)

                        Exit For

                    Else

                        Continue For

                    End If

                ElseIf DG.Columns(I).DisplayIndex = J And DG.Columns(I).Visible And Not Users_CheckL(0) Then
                    Chklst.Items.Add(DG.Columns(I).HeaderText, DG.Columns(I).Visible)

                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the header text of each ticked item; the exports match columns by this text, so two
    ''' columns sharing a header are exported or skipped together.
    ''' </summary>
    Private Function GetSelectedColumns() As List(Of String)
        Dim Columns As List(Of String) = New List(Of String)
        For Each C In Chklst.CheckedItems
            Columns.Add(C.ToString())
        Next
        Return Columns

    End Function

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Read_TAdditional(3)
        Read_TAdditional(4)
        ' C_Labels runs after both Read_TAdditional calls because it reads TAdditional03 and
        ' TAdditional04 entries for its captions.
        C_Labels()
        Bar1.Value = 0
        rdOBasicMethod.Checked = True

        BtnOK.Enabled = True
        BtnCancel.Enabled = True

    End Sub

    Private Sub cmdExport()
        ' Errors do not stop the export; the last one left in Err is reported once the loop ends.
        On Error Resume Next
        Dim xlApp As Excel.Application
        Dim xlWorkSheet As Excel.Worksheet
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        xlApp = New Excel.Application
        Me.Cursor = Cursors.WaitCursor
        xlWorkSheet = xlApp.Workbooks.Add.Worksheets(NSheet)
        ' One progress step for the header row plus one per data row.
        Bar1.Maximum = DG.RowCount + 1

        I = 1
        J = 1

        ' Header row: row 1, with cells filled left to right from J = 1 in display order.
        For L = 0 To DG.ColumnCount - 1
            For K = 0 To DG.ColumnCount - 1
                If DG.Columns(K).DisplayIndex = L And SelectedColumns.Contains(DG.Columns(K).HeaderText) Then
                    xlWorkSheet.Cells(I, J) = DG.Columns(K).HeaderText
                    xlWorkSheet.Cells(I, J).Font.Bold = True
                    xlWorkSheet.Cells(I, J).Font.ColorIndex = 3
                    J = J + 1

                    Exit For
                End If
            Next
        Next
        Bar1.Value += 1
        I = 2
        J = 1
        Me.Refresh()                                     'To show Form2 Immediately

        For K = 0 To DG.RowCount - 1
            For L = 0 To DG.ColumnCount - 1
                For M As Integer = 0 To DG.ColumnCount - 1
                    If DG.Columns(M).DisplayIndex = L And SelectedColumns.Contains(DG.Columns(M).HeaderText) Then
                        If DG.Item(M, K).Value Is Nothing Then
                            xlWorkSheet.Cells(I, J) = ""
                        Else
                            ' A non-empty value in a column whose header matches either Like
                            ' pattern is parsed with CDate and formatted with the current culture;
                            ' other values go in as their ToString text.
                            If DG.Item(M, K).Value.ToString <> "" And (DG.Columns(M).HeaderText Like "*Date*" Or DG.Columns(M).HeaderText Like "*تاريخ*") Then
                                xlWorkSheet.Cells(I, J) = CDate(DG.Item(M, K).Value.ToString).GetDateTimeFormats(System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat)
                            Else
                                xlWorkSheet.Cells(I, J) = DG.Item(M, K).Value.ToString
                            End If
                        End If

                        J = J + 1

                        Exit For
                    End If
                Next
            Next

            If I Mod 65500 = 0 Then
                I = 0
                NSheet += 1
                xlWorkSheet = xlApp.ActiveWorkbook.Worksheets.Add(After:=xlWorkSheet)
            End If

            J = 1
            I = I + 1
            Bar1.Value += 1
        Next
        Me.Cursor = Cursors.Default
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        End If
        ' Excel is left open and handed to the user rather than saved; dropping the references and
        ' forcing a collection lets the COM wrappers be released.
        xlApp.Visible = True
        xlApp.UserControl = True
        xlApp = Nothing
        xlWorkSheet = Nothing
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
        Dim objApp
        Dim objBook
        Dim ColNumbers As Integer = 0
        ' Cancelling the dialog leaves FileName empty, so the method returns before Excel is
        ' started and the form stays open.
        If FrmMain.SaveFileDialog1.FileName = "" Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        'Start Excel
        objApp = CreateObject("Excel.Application")

        'Add a book in Excel
        objBook = objApp.workbooks.add

        'Declare and Working with Rows and columns
        'Counting number of selected columns
        For i = 0 To DG.ColumnCount - 1
            ' Counts every column whose header is ticked; this count sets the array width and the
            ' last column letter.
            If SelectedColumns.Contains(DG.Columns(i).HeaderText) Then
                ColNumbers += 1
            End If
        Next


        Bar1.Maximum = DG.RowCount + 1
        Dim JTot As Integer = 0
        ' Row 0 holds the headers and rows 1 to RowCount hold the data; with 3 ticked columns and
        ' 10 rows the array is 11 by 3.
        Dim RowsToInsert(DG.RowCount, ColNumbers - 1) As Object
        'Insert column names in array
        For i = 0 To DG.ColumnCount - 1
            For J = 0 To DG.ColumnCount - 1
                If DG.Columns(J).DisplayIndex = i And SelectedColumns.Contains(DG.Columns(J).HeaderText) Then
                    RowsToInsert(0, JTot) = DG.Columns(J).HeaderText
                    JTot += 1
                    Exit For
                End If
            Next
        Next
        Bar1.Value += 1
        Dim y As Integer = 1
        'Insert rows to array
        JTot = 0
        Me.Refresh()                                     'To show Form2 Immediately

        For i = 0 To DG.RowCount - 1
            For J = 0 To DG.ColumnCount - 1
                For M As Integer = 0 To DG.ColumnCount - 1
                    If DG.Columns(M).DisplayIndex = J And SelectedColumns.Contains(DG.Columns(M).HeaderText) Then
                        If DG.Item(M, i).Value Is Nothing Then
                            RowsToInsert(y, JTot) = ""
                        Else
                            If DG.Item(M, i).Value.ToString <> "" And (DG.Columns(M).HeaderText Like "*Date*" Or DG.Columns(M).HeaderText Like "*تاريخ*") Then
                                ' Dates are written as text in dd/MM/yyyy form with a leading
                                ' space.
                                RowsToInsert(y, JTot) = " " & Format(CDate(DG.Item(M, i).Value), "dd/MM/yyyy")
                            Else
                                RowsToInsert(y, JTot) = DG.Item(M, i).Value.ToString
                            End If
                        End If
                        JTot += 1
                        Exit For
                    End If
                Next
            Next
            Bar1.Value += 1
            y += 1
            JTot = 0
        Next


        Dim ColLetter As String = String.Empty
        ColLetter = ExcelColName(ColNumbers)

        'Declare and working with Sheet 1
        Dim xlWorkSheet = objBook.Worksheets(1)
        'Name of the sheet
        xlWorkSheet.Name = "1"
        'insert array into excel sheet
        Dim RangeToFill As String = String.Format("A1:{0}{1}", ColLetter, (DG.RowCount) + 1)
        ' The whole array is written in a single Value2 assignment; for 3 columns and 10 rows the
        ' range is A1:C11, matching the array's 11 by 3 shape.
        xlWorkSheet.Range(RangeToFill).Value2 = RowsToInsert

        xlWorkSheet = Nothing

        Me.Cursor = Cursors.Default
        Me.Refresh()


        ' Filter 1 is the .xlsx entry; any other choice is saved in the 97-2003 xlExcel8 format.
        Err.Clear()
        If FrmMain.SaveFileDialog1.FilterIndex = 1 Then
            objBook.SaveAs(FrmMain.SaveFileDialog1.FileName)
        Else
            objBook.SaveAs(FrmMain.SaveFileDialog1.FileName, Excel.XlFileFormat.xlExcel8)
        End If
        ' Err was cleared just before saving, so SaveFailed reflects only the save; the book is
        ' closed with changes saved only when the save worked.
        Dim SaveFailed As Boolean = Err.Number <> 0
        Dim SaveError As String = Err.Description


        'Close Excel
        objBook.Close(Not SaveFailed)
        objBook = Nothing
        objApp.Quit()
        If SaveFailed Then
            MsgBox(SaveError, MsgBoxStyle.Critical, STitle)
        Else
            MsgBox(LMessage(47), MsgBoxStyle.OkOnly, STitle)
        End If

        objApp = Nothing

        GC.Collect()
        Me.Close()

    End Sub
    ''' <summary>
    ''' Turns a 1-based column number into its letter name, up to two letters (1 to 702, A to ZZ);
    ''' out-of-range input shows a message and returns Nothing.
    ''' </summary>
    Private Function ExcelColName(ByVal Col As Integer) As String
        On Error Resume Next
        If Col < 1 Or Col > 702 Then
            MsgBox("Invalid Argument", MsgBoxStyle.Critical)
            Return Nothing
        End If
        Dim sColAlpha As String
        Dim nalpha As Short
        Dim nRemain As Short
        If Col <= 26 Then
            sColAlpha = Chr(Col + 64)
        Else
            nRemain = Col Mod 26
            nalpha = Int(Col / 26)
            ' An exact multiple of 26 ends in Z: for 52, nRemain 0 becomes 26 and nalpha 2 becomes
            ' 1, giving AZ; for 28 the result is AB.
            If nRemain = 0 Then
                nRemain = 26
                nalpha -= 1
            End If
            sColAlpha = Chr(nalpha + 64) & Chr(nRemain + 64)
        End If
        Return sColAlpha
    End Function

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()

    End Sub


    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        ' The selection is captured first because both exports read SelectedColumns.
        SelectedColumns = GetSelectedColumns()

        ' Buttons are disabled so a second click cannot start another export while one runs; both
        ' exports close the form when done, so re-enabling matters mainly after a cancelled save
        ' dialog.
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
