' Builds a list of counted items from barcodes and compares it with the rows already held in
' TempDG. Barcodes come from one of three sources: a worksheet column read through Excel
' automation, the fields of a delimited text file, or entries typed or scanned into the BarCode
' box. Each barcode goes through Read_BarCode, which looks it up in StockAB (directly, or through
' Stock_C) and hands the result in DS to Add_To_DG, which adds a row to DG or raises the quantity
' of an existing row. CmdMatching then subtracts the expected quantities held in TempDG from the
' scanned ones and writes every difference into DG1. The chosen source, file, sheet or separator,
' start cell and checkbox states are restored from Users_Inv_Barcode on load and written back to
' the database on close.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop

Public Class FrmBNA4
    ''' <summary>
    ''' Shared by Read_BarCode, Add_To_DG and CmdMatching. Add_To_DG reads row 0 of the StockAB
    ''' table that Read_BarCode has just filled, so the two must run as a pair; each table is
    ''' cleared after use so the next lookup starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The three Excel fields are set by whichever handler opens a workbook, and CleanUP releases
    ''' all of them, so every open must be followed by CleanUP on both the success and the error
    ''' path.
    ''' </summary>
    Dim xlWorkBook As Excel.Workbook
    Dim xlWorkSheet As Excel.Worksheet
    Dim xlApp As Excel.Application
    ''' <summary>
    ''' Applies the caption texts from TWarehouses02 and LCommand, sizes the form to FrmMain, sets
    ''' the grid column widths and restores the settings saved by Me_FormClosing.
    ''' </summary>
    Private Sub Auto_Size()
        Me.Text = TWarehouses02(35) & " ..."
        Option1.Text = TWarehouses02(36)
        Option2.Text = TWarehouses02(37)
        Option3.Text = TWarehouses02(38)
        Label2.Text = TWarehouses02(8) & " : "
        GroupBox1.Text = " " & TWarehouses02(39) & " "
        Label5.Text = TWarehouses02(40) & " : "
        Label3.Text = TWarehouses02(41) & " : "
        GroupBox2.Text = " " & TWarehouses02(42) & " "
        Label56.Text = TWarehouses02(43) & " : "
        Label1.Text = TWarehouses02(44) & " : "
        Check1.Text = TWarehouses02(45)
        Check2.Text = TWarehouses02(46)
        DG.Columns(0).HeaderText = TWarehouses02(2)
        DG.Columns(1).HeaderText = TWarehouses02(1)
        DG.Columns(2).HeaderText = TWarehouses02(18)
        DG.Columns(3).HeaderText = TWarehouses02(19)
        DG.Columns(4).HeaderText = TWarehouses02(8)
        DG.Columns(5).HeaderText = TWarehouses02(49)
        DG.Columns(6).HeaderText = TWarehouses02(50)
        DG.Columns(8).HeaderText = TWarehouses02(54)
        DG1.Columns(0).HeaderText = TWarehouses02(2)
        DG1.Columns(1).HeaderText = TWarehouses02(1)
        DG1.Columns(2).HeaderText = TWarehouses02(18)
        DG1.Columns(3).HeaderText = TWarehouses02(19)
        DG1.Columns(4).HeaderText = TWarehouses02(8)
        DG1.Columns(5).HeaderText = TWarehouses02(49)
        DG1.Columns(6).HeaderText = TWarehouses02(47)
        DG1.Columns(7).HeaderText = TWarehouses02(48)
        DG1.Columns(8).HeaderText = TWarehouses02(50)
        DG1.Columns(10).HeaderText = TWarehouses02(54)
        DG1.Columns(11).HeaderText = TWarehouses02(54)
        DG1.Columns(12).HeaderText = TWarehouses02(54)
        CmdEdit.Text = LCommand(50)
        CmdOk.Text = LCommand(51)
        CmdXLS.Text = LCommand(25)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdSave.Text = LCommand(112)
        CmdMatching.Text = TWarehouses02(51)
        CmdClear.Text = TWarehouses02(53)
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Columns(0).Width = 120
        DG.Columns(1).Width = 120
        DG.Columns(2).Width = 100
        DG.Columns(4).Width = 120
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 60
        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG1.Columns(0).Width = 120
        DG1.Columns(1).Width = 120
        DG1.Columns(2).Width = 100
        DG1.Columns(4).Width = 120
        DG1.Columns(5).Width = 100
        DG1.Columns(6).Width = 100
        DG1.Columns(7).Width = 100
        DG1.Columns(8).Width = 60
        DG1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' When Users_Check(11) is False the extra columns are shown and moved: DG column 8 takes
        ' display position 5, ahead of column 5. In DG1, columns 10, 11 and 12 are placed before
        ' 5, 6 and 7 respectively. The indexes are assigned in ascending order because each
        ' assignment shifts the columns that sit at or after that display position.
        If Users_Check(11) = False Then
            DG.Columns(8).Width = 60
            DG.Columns(8).Visible = True
            DG.Columns(8).DisplayIndex = 5
            DG.Columns(5).DisplayIndex = 6
            DG.Columns(6).DisplayIndex = 7
            DG.Columns(7).DisplayIndex = 8
            DG1.Columns(10).Width = 60
            DG1.Columns(10).Visible = True
            DG1.Columns(11).Width = 60
            DG1.Columns(11).Visible = True
            DG1.Columns(12).Width = 60
            DG1.Columns(12).Visible = True
            DG1.Columns(10).DisplayIndex = 5
            DG1.Columns(5).DisplayIndex = 6
            DG1.Columns(11).DisplayIndex = 7
            DG1.Columns(6).DisplayIndex = 8
            DG1.Columns(12).DisplayIndex = 9
            DG1.Columns(7).DisplayIndex = 10
            DG1.Columns(8).DisplayIndex = 11
            DG1.Columns(9).DisplayIndex = 12
        End If
        ' Uses the same index layout that Me_FormClosing writes: 0 is the source option, 1 the
        ' file, 2 the sheet or separator, 3 and 4 the start row and column, and 5 and 6 the two
        ' checkboxes. Row and column pass through Val, so a blank saved value shows as 0.
        SFile.Text = Users_Inv_Barcode(1)
        SPage.Text = Users_Inv_Barcode(2)
        FRow.Text = Val(Users_Inv_Barcode(3))
        FCol.Text = Val(Users_Inv_Barcode(4))
        If Val(Users_Inv_Barcode(5)) = 0 Then
            Check1.Checked = False
        Else
            Check1.Checked = True
        End If
        If Val(Users_Inv_Barcode(6)) = 0 Then
            Check2.Checked = False
        Else
            Check2.Checked = True
        End If
        ' Any saved value other than 0, 1 or 2 leaves the options as the designer set them.
        If Val(Users_Inv_Barcode(0)) = 0 Then
            Option1.Checked = True
        ElseIf Val(Users_Inv_Barcode(0)) = 1 Then
            Option2.Checked = True
        ElseIf Val(Users_Inv_Barcode(0)) = 2 Then
            Option3.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Lets the user choose the source file. For an Excel source it opens the workbook only to list
    ''' its sheet names in SPage; for a text source it fills SPage with separator choices instead.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        If Option1.Checked = True Then
            FrmMain.OpenFileDialog1.Filter = "Excel Files(*.xlsx)|*.xlsx;*.xls;*.csv|All Files (*.*)|*.*"
        Else
            FrmMain.OpenFileDialog1.Filter = "Text Files(*.TXT)|*.txt;*.ini;*.csv|All Files (*.*)|*.*"
        End If
        '*******************************************************************************************
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.FilterIndex = 1
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        '*******************************************************************************************
        If FrmMain.OpenFileDialog1.SafeFileName = "" Then Exit Sub
        SPage.Items.Clear()
        ' The path is upper-cased before it is stored. Windows paths are not case-sensitive, so
        ' the later Open and TextFieldParser calls still find the file.
        SFile.Text = UCase(FrmMain.OpenFileDialog1.FileName)
        Try
            If Option1.Checked = True Then
                xlApp = New Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text)
                For Each xlWorkSheet In xlWorkBook.Worksheets
                    SPage.Items.Add(xlWorkSheet.Name)
                Next
                ' Selecting the first sheet changes SPage.Text, which runs SFile_TextChanged and
                ' re-evaluates whether CmdOk is enabled.
                SPage.Text = SPage.Items(0)
                Call CleanUP()
            Else
                ' These strings are used as delimiters exactly as written, because CmdOk passes
                ' SPage.Text straight to SetDelimiters.
                Dim Before() As String = {",", ";", "ENTER", ":", "/"}
                SPage.Items.AddRange(Before)
            End If
        Catch ex As Exception
            Call CleanUP()
            MsgBox(ex.Message, , STitle)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clears DG and imports every barcode again from the selected file, using either the worksheet
    ''' or the text path.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim I As Integer, K As Integer
        ' This local variable hides the FRow text box, which is why the text box is reached
        ' through Me.FRow below.
        Dim FRow As Integer
        ' Save stays disabled until CmdMatching rebuilds DG1 from the new scan list.
        CmdSave.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DG.Visible = True
        DG1.Visible = False
        ' Rows shift up after each removal, so removing row 0 RowCount times empties the grid.
        For I = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        Try
            If Option1.Checked = True Then
                FRow = Val(Me.FRow.Text)
                xlApp = New Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text)
                xlWorkSheet = xlWorkBook.Worksheets(SPage.Text)
                ' Reads down column FCol from row FRow and stops at the first blank cell. The cell
                ' to its right is a repeat count: a barcode with 3 beside it is passed to
                ' Read_BarCode three times, and a count of 0 or blank is treated as 1.
                Do Until Trim$(xlWorkSheet.Cells(FRow, Val(FCol.Text)).Value2) = ""
                    K = Val(xlWorkSheet.Cells(FRow, Val(FCol.Text) + 1).Value2)
                    If K = 0 Then K = 1
                    For I = 1 To K
                        Call Read_BarCode(xlWorkSheet.Cells(FRow, Val(FCol.Text)).Value2)
                    Next
                    FRow = FRow + 1
                Loop
                Call CleanUP()
            Else
                Dim Sep As String
                ' Each field of every line is treated as one barcode. For example, with ";" as the
                ' separator, the line "A1;B2" produces two lookups.
                Sep = Trim(SPage.Text)
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(SFile.Text)
                    MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(Sep)
                    Dim currentRow As String()
                    While Not MyReader.EndOfData
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String
                        For Each currentField In currentRow
                            Read_BarCode(currentField)
                        Next
                    End While
                End Using
            End If
        Catch Ex As Exception
            Call CleanUP()
            MsgBox(Ex.Message, , STitle)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exports whichever grid is on screen: DG after an import, DG1 after matching.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXLS.Click
        If DG.Visible = True Then
            ExpExcelA.DG = DG
        Else
            ExpExcelA.DG = DG1
        End If
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sets the shared Header and Footer values first, then prints the visible grid.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        Header = "* " & TWarehouses02(35) & " *"
        Footer = ""
        If DG.Visible = True Then
            ClassPrinterA.Print_DataGridView(DG)
        Else
            ClassPrinterA.Print_DataGridView(DG1)
        End If
    End Sub

    ''' <summary>
    ''' Compares scanned totals in DG with expected totals in TempDG. TempDG has three type slots
    ''' per item: type columns 15, 18 and 21 hold the names and columns 16, 19 and 22 the
    ''' quantities. The quantities are copied into each cell's Tag and worked down there, so the
    ''' cell values themselves stay unchanged. Column 26 holds a three-character marker in which an
    ''' "X" at position n means slot n was matched. Save is enabled only if the form's
    ''' AccessibleName is non-empty on entry.
    ''' </summary>
    Private Sub CmdMatching_Click(sender As Object, e As EventArgs) Handles CmdMatching.Click
        On Error Resume Next
        Dim I As Integer, K As Integer, CurrentRow As Integer
        Dim Qty As Double, QtyC As Double
        If Me.AccessibleName = "" Then
            CmdSave.Enabled = False
        Else
            CmdSave.Enabled = True
        End If
        Me.Cursor = Cursors.WaitCursor
        CurrentRow = -1
        DG1.Visible = True
        DG.Visible = False
        For I = 0 To DG1.RowCount - 1
            DG1.Rows.RemoveAt(0)
        Next
        ' Resets every marker to three spaces and reloads the working Tags, so running the
        ' matching twice gives the same result.
        For I = 0 To TempDG.RowCount - 1
            TempDG(26, I).Value = "   "
            TempDG(16, I).Tag = TempDG(16, I).Value
            TempDG(19, I).Tag = TempDG(19, I).Value
            TempDG(22, I).Tag = TempDG(22, I).Value
        Next
        ' For each scanned row, the code stops at the first TempDG row with the same code (DG
        ' column 2 against TempDG column 3) whose slot type equals DG column 6. Qty becomes
        ' scanned minus expected: for example, 10 scanned against 8 expected gives Qty 2 and QtyC
        ' 8. If nothing matches, QtyC stays 0 and the whole scanned amount is reported as a
        ' surplus.
        For I = 0 To DG.RowCount - 1
            Qty = Val(DG(5, I).Value)
            QtyC = 0
            For K = 0 To TempDG.RowCount - 1
                If DG(2, I).Value = TempDG(3, K).Value And DG(6, I).Value = TempDG(15, K).Value Then
                    QtyC = Val(TempDG(16, K).Tag)
                    Qty = Math.Round(Qty - QtyC, 3)
                    TempDG(26, K).Value = "X" & Mid(TempDG(26, K).Value, 2, 1) & Mid(TempDG(26, K).Value, 3, 1)
                    Exit For
                ElseIf DG(2, I).Value = TempDG(3, K).Value And DG(6, I).Value = TempDG(18, K).Value Then
                    QtyC = Val(TempDG(19, K).Tag)
                    Qty = Math.Round(Qty - QtyC, 3)
                    ' When Users_Check(11) is False, a slot-2 match does not set a marker. It
                    ' draws down all three working Tags instead: column 16 by the pack count in DG
                    ' column 8, column 19 by DG column 5, and column 22 by DG column 5 times
                    ' NoPecE. It then sets Qty to 0, so any leftover is reported by the second
                    ' pass rather than here.
                    If Users_Check(11) = True Then
                        TempDG(26, K).Value = Mid(TempDG(26, K).Value, 1, 1) & "X" & Mid(TempDG(26, K).Value, 3, 1)
                    Else
                        TempDG(16, K).Tag = Math.Round(Val(TempDG(16, K).Tag) - Val(DG(8, I).Value), 3)
                        TempDG(19, K).Tag = Math.Round(Val(TempDG(19, K).Tag) - Val(DG(5, I).Value), 3)
                        If TempDG(21, K).Value <> "" Then
                            Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & TempDG(3, K).Value & "'", "Stock_A", DS)
                            TempDG(22, K).Tag = Math.Round(Val(TempDG(22, K).Tag) - (Val(DG(5, I).Value) * Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)), 3)
                            DS.Tables("Stock_A").Clear()
                        End If
                        Qty = 0
                    End If
                    Exit For
                ElseIf DG(2, I).Value = TempDG(3, K).Value And DG(6, I).Value = TempDG(21, K).Value Then
                    QtyC = Val(TempDG(22, K).Tag)
                    Qty = Math.Round(Qty - QtyC, 3)
                    If Users_Check(11) = True Then
                        TempDG(26, K).Value = Mid(TempDG(26, K).Value, 1, 1) & Mid(TempDG(26, K).Value, 2, 1) & "X"
                    Else
                        Qty = 0
                        ' Same draw-down for a slot-3 match: slot 2 falls by the pack count and
                        ' slot 3 by the scanned quantity, without rounding.
                        TempDG(19, K).Tag = Val(TempDG(19, K).Tag) - Val(DG(8, I).Value)
                        TempDG(22, K).Tag = Val(TempDG(22, K).Tag) - Val(DG(5, I).Value)
                    End If
                    Exit For
                End If
            Next
            ' Rows that match exactly are left out. DG1 columns 6 and 7 hold expected and
            ' difference, 10 to 12 repeat scanned, expected and difference, 8 is the type, 9 comes
            ' from DG column 7, and 13 takes the factor from DG column 9.
            If Qty <> 0 Then
                DG1.RowCount += 1
                CurrentRow += 1
                DG1(0, CurrentRow).Value = DG(0, I).Value
                DG1(1, CurrentRow).Value = DG(1, I).Value
                DG1(2, CurrentRow).Value = DG(2, I).Value
                DG1(3, CurrentRow).Value = DG(3, I).Value
                DG1(4, CurrentRow).Value = DG(4, I).Value
                DG1(5, CurrentRow).Value = DG(5, I).Value
                DG1(8, CurrentRow).Value = DG(6, I).Value
                DG1(9, CurrentRow).Value = DG(7, I).Value
                DG1(10, CurrentRow).Value = DG(5, I).Value
                DG1(13, CurrentRow).Value = DG(9, I).Value
                DG1(6, CurrentRow).Value = QtyC
                DG1(7, CurrentRow).Value = Qty
                DG1(11, CurrentRow).Value = QtyC
                DG1(12, CurrentRow).Value = Qty
            End If
        Next
        ' Second pass: any slot whose marker position is still blank and whose working Tag is not
        ' zero was not fully counted. It is listed with scanned 0, expected equal to the
        ' remainder, and a negative difference equal to minus the remainder.
        For I = 0 To TempDG.RowCount - 1
            If Mid(TempDG(26, I).Value, 1, 1) = " " And Val(TempDG(16, I).Tag) <> 0 Then
                DG1.RowCount += 1
                CurrentRow += 1
                DG1(0, CurrentRow).Value = TempDG(1, I).Value
                DG1(1, CurrentRow).Value = TempDG(2, I).Value
                DG1(2, CurrentRow).Value = TempDG(3, I).Value
                DG1(3, CurrentRow).Value = TempDG(4, I).Value
                DG1(4, CurrentRow).Value = ""
                DG1(5, CurrentRow).Value = 0
                DG1(6, CurrentRow).Value = TempDG(16, I).Tag
                DG1(7, CurrentRow).Value = -TempDG(16, I).Tag
                DG1(8, CurrentRow).Value = TempDG(15, I).Value
                DG1(9, CurrentRow).Value = TempDG(0, I).Value
                DG1(10, CurrentRow).Value = 0
                DG1(13, CurrentRow).Value = 1
                DG1(11, CurrentRow).Value = TempDG(16, I).Tag
                DG1(12, CurrentRow).Value = -TempDG(16, I).Tag
                ' When Users_Check(11) is False and a slot-2 type exists, a slot-1 remainder is
                ' restated in slot-2 units and taken off the slot-2 Tag. For example, a remainder
                ' of 2 with NumType 6 shows 12 and -12, and column 19's Tag drops by 12. Column
                ' 16's Tag is then zeroed.
                If Users_Check(11) = False And TempDG(18, I).Value <> "" Then
                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & TempDG(3, I).Value & "'", "Stock_A", DS)
                    DG1(8, CurrentRow).Value = TempDG(18, I).Value
                    DG1(13, CurrentRow).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                    DG1(6, CurrentRow).Value = Val(DG1(6, CurrentRow).Value) * DG1(13, CurrentRow).Value
                    DG1(7, CurrentRow).Value = Val(DG1(7, CurrentRow).Value) * DG1(13, CurrentRow).Value
                    TempDG(19, I).Tag = Val(TempDG(19, I).Tag) - Val(DG1(6, CurrentRow).Value)
                    If TempDG(21, I).Value <> "" Then
                        TempDG(22, I).Tag = Val(TempDG(22, I).Tag) - (Val(DG1(6, CurrentRow).Value) * Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString))
                    End If
                    TempDG(16, I).Tag = 0
                    DS.Tables("Stock_A").Clear()
                End If
            End If
            ' Same treatment for slot 2. A remainder left after the conversion above gets its own
            ' row, and when a slot-3 type exists it is converted with NoPecE and taken off column
            ' 22's Tag.
            If Mid(TempDG(26, I).Value, 2, 1) = " " And Val(TempDG(19, I).Tag) <> 0 Then
                DG1.RowCount += 1
                CurrentRow += 1
                DG1(0, CurrentRow).Value = TempDG(1, I).Value
                DG1(1, CurrentRow).Value = TempDG(2, I).Value
                DG1(2, CurrentRow).Value = TempDG(3, I).Value
                DG1(3, CurrentRow).Value = TempDG(4, I).Value
                DG1(4, CurrentRow).Value = ""
                DG1(5, CurrentRow).Value = 0
                DG1(6, CurrentRow).Value = TempDG(19, I).Tag
                DG1(7, CurrentRow).Value = -TempDG(19, I).Tag
                DG1(8, CurrentRow).Value = TempDG(18, I).Value
                DG1(9, CurrentRow).Value = TempDG(0, I).Value
                DG1(10, CurrentRow).Value = 0
                DG1(13, CurrentRow).Value = 1
                DG1(11, CurrentRow).Value = TempDG(19, I).Tag
                DG1(12, CurrentRow).Value = -TempDG(19, I).Tag
                If Users_Check(11) = False And TempDG(21, I).Value <> "" Then
                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & TempDG(3, I).Value & "'", "Stock_A", DS)
                    DG1(8, CurrentRow).Value = TempDG(21, I).Value
                    DG1(13, CurrentRow).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)
                    DG1(6, CurrentRow).Value = Val(DG1(6, CurrentRow).Value) * DG1(13, CurrentRow).Value
                    DG1(7, CurrentRow).Value = Val(DG1(7, CurrentRow).Value) * DG1(13, CurrentRow).Value
                    TempDG(22, I).Tag = Val(TempDG(22, I).Tag) - Val(DG1(6, CurrentRow).Value)
                    TempDG(19, I).Tag = 0
                    DS.Tables("Stock_A").Clear()
                End If
            End If
            ' Slot 3 has no further slot to convert into, so columns 11 and 12 are set to 0. Only
            ' the factor in column 13 is looked up, from NoPecE.
            If Mid(TempDG(26, I).Value, 3, 1) = " " And Val(TempDG(22, I).Tag) <> 0 Then
                DG1.RowCount += 1
                CurrentRow += 1
                DG1(0, CurrentRow).Value = TempDG(1, I).Value
                DG1(1, CurrentRow).Value = TempDG(2, I).Value
                DG1(2, CurrentRow).Value = TempDG(3, I).Value
                DG1(3, CurrentRow).Value = TempDG(4, I).Value
                DG1(4, CurrentRow).Value = ""
                DG1(5, CurrentRow).Value = 0
                DG1(6, CurrentRow).Value = TempDG(22, I).Tag
                DG1(7, CurrentRow).Value = -TempDG(22, I).Tag
                DG1(8, CurrentRow).Value = TempDG(21, I).Value
                DG1(9, CurrentRow).Value = TempDG(0, I).Value
                DG1(10, CurrentRow).Value = 0
                DG1(13, CurrentRow).Value = 1
                DG1(11, CurrentRow).Value = 0
                DG1(12, CurrentRow).Value = 0
                If Users_Check(11) = False Then
                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & TempDG(3, I).Value & "'", "Stock_A", DS)
                    DG1(13, CurrentRow).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)
                    DS.Tables("Stock_A").Clear()
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Marks the form with AccessibleName "Save" before closing; a plain close through CmdExit
    ''' leaves that value untouched.
    ''' </summary>
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.AccessibleName = "Save"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Empties both grids but leaves TempDG and the stored settings untouched.
    ''' </summary>
    Private Sub CmdClear_Click(sender As Object, e As EventArgs) Handles CmdClear.Click
        On Error Resume Next
        Dim I As Integer
        For I = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        For I = 0 To DG1.RowCount - 1
            DG1.Rows.RemoveAt(0)
        Next
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub

    ''' <summary>
    ''' After Auto_Size, Field_KeyPress is attached to every TextBox and ComboBox that
    ''' GetAllControls returns from the form's controls.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Auto_Size()
        Dim AllControls = GetAllControls(Me.Controls)
        For Each c As Control In AllControls
            If TypeOf c Is TextBox Then
                AddHandler CType(c, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf c Is ComboBox Then
                AddHandler CType(c, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, whether through CmdSave, CmdExit or F12. It copies the current choices
    ''' back into Users_Inv_Barcode and stores them pipe-joined in Text15 of Others, for example
    ''' "0|BOOK.XLSX|Sheet1|2|1|0|1". Single quotes are doubled so the value stays inside the SQL
    ''' string literal.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Option1.Checked = True Then
            Users_Inv_Barcode(0) = 0
        ElseIf Option2.Checked = True Then
            Users_Inv_Barcode(0) = 1
        ElseIf Option3.Checked = True Then
            Users_Inv_Barcode(0) = 2
        End If
        Users_Inv_Barcode(1) = SFile.Text.Trim
        Users_Inv_Barcode(2) = SPage.Text.Trim
        Users_Inv_Barcode(3) = FRow.Text.Trim
        Users_Inv_Barcode(4) = FCol.Text.Trim
        If Check1.Checked = True Then
            Users_Inv_Barcode(5) = 1
        Else
            Users_Inv_Barcode(5) = 0
        End If
        If Check2.Checked = True Then
            Users_Inv_Barcode(6) = 1
        Else
            Users_Inv_Barcode(6) = 0
        End If
        UpDateData("Others", "[Text15] = '" & Replace(Users_Inv_Barcode(0) & "|" & Users_Inv_Barcode(1) & "|" & Users_Inv_Barcode(2) & "|" & Users_Inv_Barcode(3) & "|" & Users_Inv_Barcode(4) & "|" & Users_Inv_Barcode(5) & "|" & Users_Inv_Barcode(6), "'", "''") & "'", "")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when this option is checked and also when it is unchecked. The enable
    ''' and visibility settings are applied in both cases; only the sheet reload is guarded by
    ''' Option1.Checked.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged
        FCol.Enabled = True
        FRow.Enabled = True
        Label2.Visible = False
        BarCode.Visible = False
        GroupBox1.Enabled = True
        Label3.Text = TWarehouses02(41) & " : "
        ' Reopens the workbook just to relist its sheets, then releases Excel straight away
        ' through CleanUP.
        If Option1.Checked = True And SFile.Text <> "" Then
            Try
                SPage.Items.Clear()
                xlApp = New Excel.Application
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text)
                For Each xlWorkSheet In xlWorkBook.Worksheets
                    SPage.Items.Add(xlWorkSheet.Name)
                Next
                Call CleanUP()
            Catch ex As Exception
                Call CleanUP()
                MsgBox(ex.Message, , STitle)
                Exit Sub
            End Try
        End If
    End Sub
    ''' <summary>
    ''' In text mode the row and column boxes are disabled, yet SFile_TextChanged still requires
    ''' both to be non-zero before CmdOk is enabled.
    ''' </summary>
    Private Sub Option2_CheckedChanged(sender As Object, e As EventArgs) Handles Option2.CheckedChanged
        FCol.Enabled = False
        FRow.Enabled = False
        Label2.Visible = False
        BarCode.Visible = False
        GroupBox1.Enabled = True
        Label3.Text = TWarehouses02(52) & " : "
        If Option2.Checked = True Then
            Dim Before() As String = {",", ";", "ENTER", ":", "/"}
            SPage.Items.Clear()
            SPage.Items.AddRange(Before)
        End If
    End Sub
    ''' <summary>
    ''' Scanner mode disables GroupBox1 and hands focus to BarCode so that scans land there.
    ''' </summary>
    Private Sub Option3_CheckedChanged(sender As Object, e As EventArgs) Handles Option3.CheckedChanged
        FCol.Enabled = False
        FRow.Enabled = False
        Label2.Visible = True
        BarCode.Visible = True
        GroupBox1.Enabled = False
        BarCode.Focus()
    End Sub

    ''' <summary>
    ''' Check1 and Check2 exclude each other. With Check2 on, a repeated barcode raises the quantity
    ''' on its existing row; with neither on, every scan adds a new row; with Check1 on, a repeated
    ''' barcode is ignored by Add_To_DG.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged
        If Check1.Checked = True Then
            Check2.Checked = False
            Check2.Enabled = False
        Else
            Check2.Enabled = True
        End If
    End Sub
    Private Sub Check2_CheckedChanged(sender As Object, e As EventArgs) Handles Check2.CheckedChanged
        If Check2.Checked = True Then
            Check1.Checked = False
            Check1.Enabled = False
        Else
            Check1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' One handler serves four boxes. CmdOk is enabled only when there is a file, a sheet or
    ''' separator, and a non-zero row and column.
    ''' </summary>
    Private Sub SFile_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged, SPage.TextChanged, FRow.TextChanged, FCol.TextChanged
        If SFile.Text.Trim = "" Or SPage.Text.Trim = "" Or Val(FCol.Text) = 0 Or Val(FRow.Text) = 0 Then CmdOk.Enabled = False Else CmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' When Users_Check(23) is False, every text change is treated as a complete barcode. Clearing
    ''' the box fires this handler again with empty text, which the condition skips.
    ''' </summary>
    Private Sub BarCode_TextChanged(sender As Object, e As EventArgs) Handles BarCode.TextChanged
        On Error Resume Next
        If Users_Check(23) = False And BarCode.Text <> "" And Option3.Checked = True Then
            Read_BarCode(BarCode.Text)
            BarCode.Text = ""
            BarCode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Otherwise a barcode is taken only when Enter is pressed.
    ''' </summary>
    Private Sub BarCode_KeyDown(sender As Object, e As KeyEventArgs) Handles BarCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BarCode.Text <> "" And Option3.Checked = True Then
            Read_BarCode(BarCode.Text)
            BarCode.Text = ""
            BarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sets styles for the whole grid, so the result is the same no matter which cell triggered the
    ''' event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Pink
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Looks up a barcode in StockAB by Serial1, Serial2 or NoTKE, passing Def -1. If nothing is
    ''' found, it looks in Stock_C for a row whose Color equals the code, with NumCode 0 and an
    ''' empty Mensure, then loads the StockAB row with that Code and passes Stock_C's Type as Def.
    ''' If neither lookup finds anything, every table in DS is cleared and nothing is added.
    ''' </summary>
    Private Sub Read_BarCode(ByVal SBarCode As String)
        On Error Resume Next
        ' Single quotes are doubled so the barcode stays inside the SQL string literals.
        Dim SafeCode As String = Replace(SBarCode, "'", "''")
        CmdSave.Enabled = False
        DG.Visible = True
        DG1.Visible = False
        Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SafeCode & "' Or [Serial2] = '" & SafeCode & "' Or [NoTKE] = '" & SafeCode & "')", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count > 0 Then
            Call Add_To_DG(SBarCode, -1)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SafeCode & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
            If DS.Tables("Stock_C").Rows.Count > 0 Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DS.Tables("Stock_C").Rows(0).Item("Code").ToString & "'", "StockAB", DS)
                Call Add_To_DG(SBarCode, Val(DS.Tables("Stock_C").Rows(0).Item("Type").ToString))
            Else
                DS.Clear()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a row to DG for the StockAB row in DS, or raises the quantity of an existing row with
    ''' the same barcode in column 4. With Def -1 the comparison uses whichever StockAB field equals
    ''' the scanned code; otherwise column 4 is compared with the barcode itself.
    ''' </summary>
    Private Sub Add_To_DG(ByVal SBarCode As String, ByVal Def As Integer)
        Dim I As Integer, K As Integer, CurrentRow As Integer
        If DS.Tables("StockAB").Rows.Count > 0 Then
            With DG
                Dim Next0 As Boolean = False
                ' An empty grid gets one blank row so that CurrentRow always points at an existing
                ' row.
                If .RowCount = 0 Then
                    .Rows.Insert(0)
                End If
                .Focus()
                CurrentRow = .CurrentRow.Index
                ' CurrentRow ends at the last row with a code among the rows examined, up to and
                ' including the match if the loop exits early. New rows are inserted after that
                ' row.
                For I = 0 To .RowCount - 1
                    If .Item(2, I).Value <> "" Then
                        CurrentRow = I
                    End If
                    If SBarCode = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString And Def = -1 Then
                        If (.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString) Then
                            K = I
                            Next0 = True
                            Exit For
                        End If
                    ElseIf SBarCode = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString And Def = -1 Then
                        If (.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString) Then
                            K = I
                            Next0 = True
                            Exit For
                        End If
                    ElseIf SBarCode = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString And Def = -1 Then
                        If (.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString) Then
                            K = I
                            Next0 = True
                            Exit For
                        End If
                    ElseIf SBarCode = .Item(4, I).Value And Def <> -1 Then
                        K = I
                        Next0 = True
                        Exit For
                    End If
                Next I
                ' Quantity increase for a repeated barcode with Check2 on. The pack-count test
                ' reads row CurrentRow, but the update goes to row K. In the pack case column 8
                ' rises by one and column 5 becomes column 8 times the factor in column 9: for
                ' example, 2 packs with factor 6 become 3 packs and quantity 18.
                If Next0 = True And Check1.Checked = False And Check2.Checked = True Then
                    If Users_Check(11) = True Then
                        .Item(5, K).Value = Val(.Item(5, K).Value) + 1
                    Else
                        If Val(.Item(8, CurrentRow).Value) = 0 Then
                            .Item(5, K).Value = Val(.Item(5, K).Value) + 1
                        Else
                            .Item(8, K).Value = Val(.Item(8, K).Value) + 1
                            .Item(5, K).Value = Math.Round(Val(.Item(8, K).Value) * Val(.Item(9, K).Value), 3)
                        End If
                    End If
                ElseIf Next0 = False Or (Next0 = True And Check2.Checked = False And Check1.Checked = False) Then
                    ' A blank row left by the insert at the top is reused; otherwise a new row is
                    ' inserted after CurrentRow.
                    If .Item(2, CurrentRow).Value <> "" Then
                        CurrentRow += 1
                        .Rows.Insert(CurrentRow)
                    End If
                    .Item(0, CurrentRow).Value = Me.Tag
                    .Item(4, CurrentRow).Value = SBarCode
                    .Item(1, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    .Item(2, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                    .Item(3, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                    ' The type in column 6 is picked by Def or by which field matched the barcode.
                    ' Because the tests use Or, a Def of 0 chooses Type1 even when Serial2
                    ' matched.
                    If Users_Check(11) = True Then
                        .Item(5, CurrentRow).Value = 1
                        If Def = 0 Or DS.Tables("StockAB").Rows(0).Item("Serial1").ToString = SBarCode Then
                            .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        ElseIf Def = 1 Or DS.Tables("StockAB").Rows(0).Item("Serial2").ToString = SBarCode Then
                            .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        ElseIf Def = 2 Or DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString = SBarCode Then
                            .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        End If
                    Else
                        .Item(5, CurrentRow).Value = 1
                        .Item(8, CurrentRow).Value = 1
                        .Item(9, CurrentRow).Value = 1
                        If Def = 0 Or DS.Tables("StockAB").Rows(0).Item("Serial1").ToString = SBarCode Then
                            If DS.Tables("StockAB").Rows(0).Item("Type2").ToString = "" Then
                                .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                            Else
                                .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                                .Item(9, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                                .Item(5, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                            End If
                        ElseIf Def = 1 Or DS.Tables("StockAB").Rows(0).Item("Serial2").ToString = SBarCode Then
                            If DS.Tables("StockAB").Rows(0).Item("GCode").ToString = "" Then
                                .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                                .Item(9, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                                .Item(8, CurrentRow).Value = 0
                            Else
                                .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                                .Item(9, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                                .Item(5, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            End If
                        ElseIf Def = 2 Or DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString = SBarCode Then
                            .Item(6, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                            .Item(9, CurrentRow).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            .Item(8, CurrentRow).Value = 0
                        End If
                    End If
                    .Item(7, CurrentRow).Value = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
                End If
            End With
        End If
        ' StockAB is cleared here so the next Read_BarCode lookup does not see this row.
        DS.Tables("StockAB").Clear()
    End Sub

    ''' <summary>
    ''' Closes the workbook, quits Excel and releases each COM reference, then sets the fields to
    ''' Nothing. On Error Resume Next lets it run when some fields were never set or were already
    ''' released.
    ''' </summary>
    Private Sub CleanUP()
        On Error Resume Next
        xlWorkBook.Close()
        xlApp.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkSheet)
        xlWorkSheet = Nothing
        System.Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkBook)
        xlWorkBook = Nothing
        System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        xlApp = Nothing
        System.Runtime.InteropServices.Marshal.CleanupUnusedObjectsInCurrentContext()
    End Sub

    ''' <summary>
    ''' Edits the quantity of the current row through an input box. Where column 8 holds a non-zero
    ''' pack count, that count is edited and column 5 is recomputed: for example, 4 packs with
    ''' factor 6 gives 24. Otherwise column 5 is edited directly. An empty answer, such as a
    ''' cancelled box, changes nothing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            If Users_Check(11) = True Then
                gStr = InputBox("", STitle, DG(5, DG.CurrentRow.Index).Value)
            Else
                If Val(DG(8, DG.CurrentRow.Index).Value) = 0 Then
                    gStr = InputBox("", STitle, DG(5, DG.CurrentRow.Index).Value)
                Else
                    gStr = InputBox("", STitle, DG(8, DG.CurrentRow.Index).Value)
                End If
            End If
            If gStr <> "" Then
                If Users_Check(11) = True Then
                    DG(5, DG.CurrentRow.Index).Value = Val(gStr)
                Else
                    If Val(DG(8, DG.CurrentRow.Index).Value) = 0 Then
                        DG(5, DG.CurrentRow.Index).Value = Val(gStr)
                    Else
                        DG(8, DG.CurrentRow.Index).Value = Val(gStr)
                        DG(5, DG.CurrentRow.Index).Value = Math.Round(Val(DG(8, DG.CurrentRow.Index).Value) * Val(DG(9, DG.CurrentRow.Index).Value), 3)
                    End If
                End If
            End If
        End If
    End Sub
End Class
