' Counts stock items by barcode and compares the count with expected stock quantities. Barcodes
' come from one of three sources chosen by Option1 to Option3: a column of an Excel sheet read
' through Excel interop, a delimited text file read with TextFieldParser, or typing and scanning
' into the BarCode box. Every source feeds Read_BarCode, which looks the code up in StockAB (or
' Stock_C) and lets Add_To_DG add or increment a row in DG. CmdMatching then compares DG against
' the rows of TempDG and writes the differences to DG1. Only one of the two grids is shown at a
' time, and that decides what CmdXLS and CmdPrint use. The form's settings are restored from
' Users_Inv_Barcode in Auto_Size and written back, also to the Others table, when the form closes.
#Region "Imports"
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
#End Region

Public Class FrmBNE4

#Region "Variables Dim Connection"
    ''' <summary>
    ''' Shared by every lookup: Read_BarCode and Add_To_DG use its StockAB and Stock_C tables, and
    ''' CmdMatching uses Stock_A. StockAB is emptied at the end of Add_To_DG, and Stock_A after each
    ''' use in CmdMatching.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Hold the Excel objects between opening a workbook and CleanUP. CmdEdit, CmdOk and
    ''' Option1_CheckedChanged each create a new Excel instance into these fields and call CleanUP
    ''' afterwards, both on success and in their Catch, so that instance is closed and its COM
    ''' references are released.
    ''' </summary>
    Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
    Dim xlApp As Microsoft.Office.Interop.Excel.Application

#End Region

#Region "Load"
    ''' <summary>
    ''' Called from Me_Load. Fills the captions from the TWarehouses02 and LCommand text tables,
    ''' sizes the form against FrmMain, lays out the grid columns and then restores the last
    ''' settings from Users_Inv_Barcode.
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
        ' DG column 8 holds a count in the unit whose factor is in column 9 (see Add_To_DG). It
        ' and DG1 columns 10 to 12 are made visible only by the branch below.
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

        ' The form spans the width of FrmMain's tool strip less 20 pixels on each side, and
        ' FrmMain's height less 40.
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

        ' When Users_Check(11) is false, the extra count columns are shown and moved next to the
        ' quantities. In DG, column 8 goes before 5. In DG1, the pairs 10/5, 11/6 and 12/7 are
        ' interleaved.
        If Not Users_Check(11) Then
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

        ' Users_Inv_Barcode holds the saved settings by index: 0 source mode, 1 file, 2 sheet or
        ' delimiter, 3 first row, 4 column, and 5 and 6 the two check boxes. SFile is set before
        ' the option buttons, so if checking Option1 below fires Option1_CheckedChanged, that
        ' handler finds a file to list sheets from.
        SFile.Text = Users_Inv_Barcode(1)
        SPage.Text = Users_Inv_Barcode(2)
        FRow.Text = Val(Users_Inv_Barcode(3))
        FCol.Text = Val(Users_Inv_Barcode(4))

        ' Check1 is set before Check2. If both saved flags were 1, Check2_CheckedChanged would
        ' then uncheck and disable Check1, leaving only Check2 set.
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

        ' A saved mode other than 0, 1 or 2 leaves the option buttons as they were.
        If Val(Users_Inv_Barcode(0)) = 0 Then
            Option1.Checked = True
        ElseIf Val(Users_Inv_Barcode(0)) = 1 Then
            Option2.Checked = True
        ElseIf Val(Users_Inv_Barcode(0)) = 2 Then
            Option3.Checked = True
        End If

    End Sub

#End Region

#Region "Button"
    ''' <summary>
    ''' Lets the user pick the source file. The first filter follows the mode, and both filters also
    ''' offer .csv and All Files.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit.Click

        If Option1.Checked = True Then
            FrmMain.OpenFileDialog1.Filter = "Excel Files(*.xlsx)|*.xlsx;*.xls;*.csv|All Files (*.*)|*.*"
        Else
            FrmMain.OpenFileDialog1.Filter = "Text Files(*.TXT)|*.txt;*.ini;*.csv|All Files (*.*)|*.*"
        End If

        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.FilterIndex = 1
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False

        FrmMain.OpenFileDialog1.ShowDialog()

        ' FileName is cleared before the dialog opens, so SafeFileName is empty after a cancel,
        ' and SFile and the sheet list are left untouched.
        If Not FrmMain.OpenFileDialog1.SafeFileName = "" Then
            SPage.Items.Clear()
            ' The path is stored upper-cased. Changing SFile re-runs SFile_TextChanged, which
            ' decides whether CmdOk is enabled.
            SFile.Text = UCase(FrmMain.OpenFileDialog1.FileName)

            Try

                If Option1.Checked = True Then

                    xlApp = New Microsoft.Office.Interop.Excel.Application()
                    xlWorkBook = xlApp.Workbooks.Open(SFile.Text, Type.Missing)

                    ' Lists the name of each sheet so the user can choose which one CmdOk reads.
                    ' The first sheet is preselected.
                    For Each xlWorkSheet In xlWorkBook.Worksheets
                        SPage.Items.Add(xlWorkSheet.Name)
                    Next

                    SPage.Text = SPage.Items.Item(0)
                    CleanUP()
                Else

                    ' For text sources, SPage holds the field delimiter instead of a sheet name.
                    ' CmdOk passes the trimmed SPage text to SetDelimiters as it stands.
                    Dim items As String() = {",", ";", "ENTER", ":", "/"}
                    SPage.Items.AddRange(items)

                End If

            Catch ex As Exception
                CleanUP()
                MsgBox(ex.Message, , STitle)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reads every barcode from the chosen file into DG, replacing what DG held. It disables
    ''' CmdSave, which only CmdMatching enables again.
    ''' </summary>
    Private Sub CmdOk_Click(sender As System.Object, e As System.EventArgs) Handles CmdOk.Click

        CmdSave.Enabled = False
        Cursor = Cursors.WaitCursor

        DG.Visible = True
        DG1.Visible = False

        ' Removing row 0 RowCount times empties the grid. The count is taken once, when the loop
        ' starts.
        For i = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next

        Try

            If Option1.Checked = True Then

                ' Reading starts at row FRow in column FCol and goes down until the first blank
                ' cell. The cell to the right of each barcode is its repeat count. Example: with
                ' FRow 2 and FCol 1, A2 = X1, B2 = 3 and A3 empty, Read_BarCode("X1") runs three
                ' times and the loop stops at row 3.
                Dim IRow As Integer, IRepeat As Integer, ICol As Integer

                IRow = Val(FRow.Text)
                ICol = Val(FCol.Text)

                xlApp = New Microsoft.Office.Interop.Excel.Application()
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text, Type.Missing)
                xlWorkSheet = xlWorkBook.Worksheets(SPage.Text)

                Do While Not Trim(xlWorkSheet.Cells(IRow, Val(FCol.Text)).Value2) = ""

                    IRepeat = Val(xlWorkSheet.Cells(IRow, Val(FCol.Text) + 1).Value2)
                    ' Val turns an empty or non-numeric repeat cell into 0, and that case counts
                    ' the barcode once.
                    If IRepeat = 0 Then IRepeat = 1

                    For J = 1 To IRepeat
                        Read_BarCode(xlWorkSheet.Cells(IRow, Val(FCol.Text)).Value2)
                    Next

                    IRow += 1
                Loop

                ' Closes Excel on success. The Catch below does the same if reading fails part
                ' way, and the rows read so far stay in DG.
                CleanUP()

            Else
                ' Every field of every line is treated as one barcode. Empty fields between two
                ' delimiters are passed to Read_BarCode as well.
                Dim SPoint As String = Trim(SPage.Text)
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(SFile.Text)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(SPoint)
                    Dim x As String() ' Current row
                    Dim sBarCode As String
                    Do While Not MyReader.EndOfData
                        ' Read in the fields for the current row
                        x = MyReader.ReadFields
                        For Each sBarCode In x
                            Read_BarCode(sBarCode)
                        Next
                    Loop
                End Using
            End If

        Catch ex As Exception
            CleanUP()
            MsgBox(ex.Message, , STitle)
        End Try

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The export and print buttons act on whichever grid is visible: DG after reading barcodes, or
    ''' DG1 after matching.
    ''' </summary>
    Private Sub CmdXls_Click(sender As System.Object, e As System.EventArgs) Handles CmdXLS.Click
        If DG.Visible = True Then
            ExpExcelE.DG = DG
        Else
            ExpExcelE.DG = DG1
        End If
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrint.Click

        ' Header and Footer are assigned before Print_DataGridView runs. The title uses the same
        ' text entry as the form caption.
        Header = "* " & TWarehouses02(35) & " *"
        Footer = ""

        If DG.Visible = True Then
            ClassPrinterE.Print_DataGridView(DG)
        Else
            ClassPrinterE.Print_DataGridView(DG1)
        End If

    End Sub

    ''' <summary>
    ''' Compares the counted rows in DG with the rows of TempDG and fills DG1 with one row per
    ''' difference. Each TempDG row offers three units, in columns 15, 18 and 21, with their
    ''' expected quantities in 16, 19 and 22. Those quantities are copied into the cells' Tag so
    ''' they can be reduced without changing the shown values. Column 26 is a three-character
    ''' marker, one position per unit, set to X when a DG row is matched to that unit. A first pass
    ''' reports counted items that differ from what is expected, and a second pass reports expected
    ''' quantities no count reached.
    ''' </summary>
    Private Sub CmdMatching_Click(sender As System.Object, e As System.EventArgs) Handles CmdMatching.Click

        ' On Error Resume Next makes a failed lookup or conversion skip only its own statement,
        ' and the comparison carries on.
        On Error Resume Next

        ' CmdSave is enabled only when the form's AccessibleName is non-empty. CmdSave_Click sets
        ' it to Save before closing.
        If Me.AccessibleName = "" Then
            CmdSave.Enabled = False
        Else
            CmdSave.Enabled = True
        End If
        Cursor = Cursors.WaitCursor

        ' Ap is the index of the last DG1 row written. It starts at -1 so the first row added
        ' becomes index 0.
        Dim Occ As Double, Occ1 As Double, Ap As Integer = -1

        DG1.Visible = True
        DG.Visible = False

        For K = 0 To DG1.RowCount - 1
            DG1.Rows.RemoveAt(0)
        Next

        ' Resets the markers and the working quantities, so the comparison can be run again on the
        ' same TempDG.
        For j = 0 To TempDG.RowCount - 1
            TempDG(26, j).Value = "   "
            TempDG(16, j).Tag = TempDG(16, j).Value
            TempDG(19, j).Tag = TempDG(19, j).Value
            TempDG(22, j).Tag = TempDG(22, j).Value
        Next

        ' Occ starts as the counted quantity and becomes counted minus expected. Occ1 is the
        ' expected quantity. It stays 0 when no TempDG row matches, so an unknown item is reported
        ' with its full count.
        For I = 0 To DG.RowCount - 1

            Occ = Val(DG(5, I).Value)
            Occ1 = 0

            For J = 0 To TempDG.RowCount - 1

                ' A DG row matches the first TempDG row with the same code (DG column 2, TempDG
                ' column 3) whose first, second or third unit equals the DG unit in column 6. Only
                ' that first match is used.
                If DG(2, I).Value = TempDG(3, J).Value And DG(6, I).Value = TempDG(15, J).Value Then

                    ' Example: counted 10 in the first unit and expected 12 gives Occ1 = 12 and
                    ' Occ = -2, and the first marker position becomes X.
                    Occ1 = Val(TempDG(16, J).Tag)
                    Occ = Math.Round(Occ - Occ1, 3)

                    TempDG(26, J).Value = "X" & Mid(TempDG(26, J).Value, 2, 1) & Mid(TempDG(26, J).Value, 3, 1)
                    Exit For

                ElseIf DG(2, I).Value = TempDG(3, J).Value And DG(6, I).Value = TempDG(18, J).Value Then

                    Occ1 = Val(TempDG(19, J).Tag)
                    Occ = Math.Round(Occ - Occ1, 3)

                    ' When Users_Check(11) is false, a count in the second unit is spread over the
                    ' working quantities instead of being reported. DG column 8 is taken off the
                    ' first-unit quantity and column 5 off the second. Column 5 times NoPecE is
                    ' taken off the third when a third unit exists. Occ is then 0, so no
                    ' difference row is written here, and the second pass reports what is left.
                    If Users_Check(11) Then
                        TempDG(26, J).Value = Mid(TempDG(26, J).Value, 1, 1) & "X" & Mid(TempDG(26, J).Value, 3, 1)
                    Else

                        TempDG(16, J).Tag = Math.Round(Val(TempDG(16, J).Tag) - Val(DG(8, I).Value), 3)
                        TempDG(19, J).Tag = Math.Round(Val(TempDG(19, J).Tag) - Val(DG(5, I).Value), 3)

                        If TempDG(21, J).Value <> "" Then
                            ' The next line reads Rows(0) of Stock_A. If the code has no Stock_A
                            ' row, that statement is skipped and the third quantity is not
                            ' reduced.
                            Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(TempDG(3, J).Value), "'", "''") & "'", "Stock_A", DS)
                            TempDG(22, J).Tag = Math.Round(Val(TempDG(22, J).Tag) - Val(DG(5, I).Value) * Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString), 3)
                            DS.Tables("Stock_A").Clear()
                        End If

                        Occ = 0

                    End If

                    Exit For

                ElseIf DG(2, I).Value = TempDG(3, J).Value And DG(6, I).Value = TempDG(21, J).Value Then

                    Occ1 = Val(TempDG(22, J).Tag)
                    Occ = Math.Round(Occ - Occ1, 3)

                    ' As above: with Users_Check(11) false, a third-unit count is taken off the
                    ' working quantities, DG column 8 from the second and column 5 from the third,
                    ' and no difference row is written.
                    If Users_Check(11) Then
                        TempDG(26, J).Value = Mid(TempDG(26, J).Value, 1, 1) & Mid(TempDG(26, J).Value, 2, 1) & "X"
                    Else
                        Occ = 0
                        TempDG(19, J).Tag = Val(TempDG(19, J).Tag) - Val(DG(8, I).Value)
                        TempDG(22, J).Tag = Val(TempDG(22, J).Tag) - Val(DG(5, I).Value)
                    End If

                    Exit For

                End If

            Next

            ' A matched quantity equal to the expected one gives Occ 0 and no row. Otherwise DG1
            ' gets columns 0 to 5 as in DG, the unit in 8, DG column 7 in 9, the count in 10 and
            ' DG column 9 in 13. The expected quantity goes in 6 and 11, and the difference in 7
            ' and 12.
            If Not Occ = 0 Then

                DG1.RowCount += 1
                Ap += 1

                DG1(0, Ap).Value = DG(0, I).Value
                DG1(1, Ap).Value = DG(1, I).Value
                DG1(2, Ap).Value = DG(2, I).Value
                DG1(3, Ap).Value = DG(3, I).Value
                DG1(4, Ap).Value = DG(4, I).Value
                DG1(5, Ap).Value = DG(5, I).Value
                DG1(8, Ap).Value = DG(6, I).Value
                DG1(9, Ap).Value = DG(7, I).Value

                DG1(10, Ap).Value = DG(5, I).Value
                DG1(13, Ap).Value = DG(9, I).Value

                DG1(6, Ap).Value = Occ1
                DG1(7, Ap).Value = Occ

                DG1(11, Ap).Value = Occ1
                DG1(12, Ap).Value = Occ

            End If

        Next

        ' Second pass: a unit whose marker position is still blank and whose working quantity is
        ' not 0 was expected but not counted. It gets a row with count 0, the remainder as the
        ' expected quantity and its negative as the difference.
        For I = 0 To TempDG.RowCount - 1

            If Mid(TempDG(26, I).Value, 1, 1) = " " And Not Val(TempDG(16, I).Tag) = 0 Then

                DG1.RowCount += 1
                Ap += 1

                DG1(0, Ap).Value = TempDG(1, I).Value
                DG1(1, Ap).Value = TempDG(2, I).Value
                DG1(2, Ap).Value = TempDG(3, I).Value
                DG1(3, Ap).Value = TempDG(4, I).Value
                DG1(4, Ap).Value = ""
                DG1(5, Ap).Value = 0

                DG1(6, Ap).Value = TempDG(16, I).Tag
                DG1(7, Ap).Value = -TempDG(16, I).Tag

                DG1(8, Ap).Value = TempDG(15, I).Value
                DG1(9, Ap).Value = TempDG(0, I).Value

                DG1(10, Ap).Value = 0
                DG1(13, Ap).Value = 1

                DG1(11, Ap).Value = TempDG(16, I).Tag
                DG1(12, Ap).Value = -TempDG(16, I).Tag

                ' With Users_Check(11) false and a second unit present, the uncounted first-unit
                ' quantity is restated in the second unit. Stock_A's NumType multiplies both
                ' quantities, and the result is taken off the second-unit working quantity. It is
                ' also taken off the third, times NoPecE, when there is one, and the first-unit
                ' quantity is zeroed. Example: 2 left with NumType 12 shows 24 and -24 in the
                ' second unit.
                If Not Users_Check(11) And TempDG(18, I).Value <> "" Then

                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(TempDG(3, I).Value), "'", "''") & "'", "Stock_A", DS)

                    DG1(8, Ap).Value = TempDG(18, I).Value
                    DG1(13, Ap).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)

                    DG1(6, Ap).Value = Val(DG1(6, Ap).Value) * DG1(13, Ap).Value
                    DG1(7, Ap).Value = Val(DG1(7, Ap).Value) * DG1(13, Ap).Value

                    TempDG(19, I).Tag = Val(TempDG(19, I).Tag) - Val(DG1(6, Ap).Value)

                    If TempDG(21, I).Value <> "" Then
                        TempDG(22, I).Tag = Val(TempDG(22, I).Tag) - Val(DG1(6, Ap).Value) * Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)

                    End If

                    TempDG(16, I).Tag = 0

                    DS.Tables("Stock_A").Clear()

                End If

            End If

            ' Same check for the second unit. With Users_Check(11) false and a third unit present,
            ' the quantity is restated in the third unit using NoPecE as the factor. That amount
            ' is taken off the third-unit working quantity, and the second-unit quantity is
            ' zeroed.
            If Mid(TempDG(26, I).Value, 2, 1) = " " And Not Val(TempDG(19, I).Tag) = 0 Then

                DG1.RowCount += 1
                Ap += 1

                DG1(0, Ap).Value = TempDG(1, I).Value
                DG1(1, Ap).Value = TempDG(2, I).Value
                DG1(2, Ap).Value = TempDG(3, I).Value
                DG1(3, Ap).Value = TempDG(4, I).Value
                DG1(4, Ap).Value = ""
                DG1(5, Ap).Value = 0

                DG1(6, Ap).Value = TempDG(19, I).Tag
                DG1(7, Ap).Value = -TempDG(19, I).Tag

                DG1(8, Ap).Value = TempDG(18, I).Value
                DG1(9, Ap).Value = TempDG(0, I).Value

                DG1(10, Ap).Value = 0
                DG1(13, Ap).Value = 1

                DG1(11, Ap).Value = TempDG(19, I).Tag
                DG1(12, Ap).Value = -TempDG(19, I).Tag

                If Not Users_Check(11) And TempDG(21, I).Value <> "" Then

                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(TempDG(3, I).Value), "'", "''") & "'", "Stock_A", DS)

                    DG1(8, Ap).Value = TempDG(21, I).Value
                    DG1(13, Ap).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)

                    DG1(6, Ap).Value = Val(DG1(6, Ap).Value) * DG1(13, Ap).Value
                    DG1(7, Ap).Value = Val(DG1(7, Ap).Value) * DG1(13, Ap).Value

                    TempDG(22, I).Tag = Val(TempDG(22, I).Tag) - Val(DG1(6, Ap).Value)
                    TempDG(19, I).Tag = 0

                    DS.Tables("Stock_A").Clear()

                End If

            End If

            ' The third unit is always reported in that unit, with columns 11 and 12 left at 0.
            ' With Users_Check(11) false, the factor in column 13 is NoPecE instead of 1.
            If Mid(TempDG(26, I).Value, 3, 1) = " " And Not Val(TempDG(22, I).Tag) = 0 Then

                DG1.RowCount += 1
                Ap += 1

                DG1(0, Ap).Value = TempDG(1, I).Value
                DG1(1, Ap).Value = TempDG(2, I).Value
                DG1(2, Ap).Value = TempDG(3, I).Value
                DG1(3, Ap).Value = TempDG(4, I).Value
                DG1(4, Ap).Value = ""
                DG1(5, Ap).Value = 0

                DG1(6, Ap).Value = TempDG(22, I).Tag
                DG1(7, Ap).Value = -TempDG(22, I).Tag

                DG1(8, Ap).Value = TempDG(21, I).Value
                DG1(9, Ap).Value = TempDG(0, I).Value

                DG1(10, Ap).Value = 0
                DG1(13, Ap).Value = 1

                DG1(11, Ap).Value = 0
                DG1(12, Ap).Value = 0

                If Not Users_Check(11) Then

                    Read_To_DataSet("SELECT [NumType], [NoPecE] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(TempDG(3, I).Value), "'", "''") & "'", "Stock_A", DS)

                    DG1(13, Ap).Value = Val(DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString)
                    DS.Tables("Stock_A").Clear()

                End If

            End If

        Next

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Marks the form as saved through AccessibleName before closing. This is the value CmdMatching
    ''' tests to enable CmdSave.
    ''' </summary>
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.AccessibleName = "Save"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empties both grids and leaves TempDG and the settings untouched.
    ''' </summary>
    Private Sub CmdClear_Click(sender As System.Object, e As System.EventArgs) Handles CmdClear.Click
        On Error Resume Next
        For i = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        For i = 0 To DG1.RowCount - 1
            DG1.Rows.RemoveAt(0)
        Next
    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Controls Event"

    ''' <summary>
    ''' F12 closes the form through CmdExit, so FormClosing still stores the settings.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' After the captions and settings are in place, every TextBox and ComboBox found by
    ''' GetAllControls gets Field_KeyPress as a KeyPress handler.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Auto_Size()

        For Each TextBox_Control As Control In GetAllControls(Me.Controls)
            If TypeOf TextBox_Control Is TextBox Then
                AddHandler CType(TextBox_Control, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf TextBox_Control Is ComboBox Then
                AddHandler CType(TextBox_Control, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the current settings into Users_Inv_Barcode under the same indexes Auto_Size reads,
    ''' however the form is closed.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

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

        ' Writes the settings to Others.[Text15] as one pipe-separated string in index order, with
        ' single quotes doubled for the SQL literal. For example, mode 0, sheet Sheet1, row 2,
        ' column 1 and only Check1 on give 0, then the file path, then Sheet1|2|1|1|0.
        UpDateData("Others", "[Text15] = '" & Users_Inv_Barcode(0) & "|" & Replace(Users_Inv_Barcode(1), "'", "''") & "|" & Replace(Users_Inv_Barcode(2), "'", "''") & "|" & Replace(Users_Inv_Barcode(3), "'", "''") & "|" & Replace(Users_Inv_Barcode(4), "'", "''") & "|" & Users_Inv_Barcode(5) & "|" & Users_Inv_Barcode(6) & "'", "")

    End Sub

#End Region

#Region "Radio Button"

    ''' <summary>
    ''' Excel mode enables the row and column boxes. If a file is already chosen, its sheet names
    ''' are reloaded into SPage.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged

        FCol.Enabled = True
        FRow.Enabled = True

        Label2.Visible = False
        BarCode.Visible = False

        GroupBox1.Enabled = True

        Label3.Text = TWarehouses02(41) & " : "

        If Option1.Checked = True And Not SFile.Text = "" Then
            Try

                SPage.Items.Clear()

                xlApp = New Microsoft.Office.Interop.Excel.Application()
                xlWorkBook = xlApp.Workbooks.Open(SFile.Text, Type.Missing)

                For Each xlWorkSheet In xlWorkBook.Worksheets
                    SPage.Items.Add(xlWorkSheet.Name)
                Next

                CleanUP()

            Catch ex As Exception
                CleanUP()
                MsgBox(ex.Message, , STitle)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Text mode fills SPage with the delimiter choices and disables FRow and FCol. Those boxes
    ''' keep their values, which SFile_TextChanged still checks.
    ''' </summary>
    Private Sub Option2_CheckedChanged(sender As Object, e As EventArgs) Handles Option2.CheckedChanged

        FCol.Enabled = False
        FRow.Enabled = False

        Label2.Visible = False
        BarCode.Visible = False

        GroupBox1.Enabled = True

        Label3.Text = TWarehouses02(52) & " : "

        If Option2.Checked = True Then

            Dim items As String() = {",", ";", "ENTER", ":", "/"}
            SPage.Items.Clear()
            SPage.Items.AddRange(items)

        End If

    End Sub

    ''' <summary>
    ''' Scan mode disables the file settings and shows and focuses the BarCode box. Each code
    ''' entered there goes straight to Read_BarCode.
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
    ''' Check1 and Check2 exclude each other: checking one clears and disables the other, and
    ''' unchecking it re-enables the other. Add_To_DG reads them to decide what a repeated barcode
    ''' does.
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

#End Region

#Region "Code & Functions"

    ''' <summary>
    ''' Shared by all four inputs. CmdOk is enabled only with a file, a sheet or delimiter, and a
    ''' non-zero row and column by Val, so 0 or abc in FRow keeps it disabled.
    ''' </summary>
    Private Sub SFile_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged, SPage.TextChanged, FRow.TextChanged, FCol.TextChanged
        If SFile.Text.Trim = "" Or SPage.Text.Trim = "" Or Val(FCol.Text) = 0 Or Val(FRow.Text) = 0 Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' When Users_Check(23) is false, each change of text is taken as a complete barcode. Clearing
    ''' the box re-enters this handler with empty text, which the &lt;&gt; "" test ignores.
    ''' </summary>
    Private Sub BarCode_TextChanged(sender As Object, e As EventArgs) Handles BarCode.TextChanged
        On Error Resume Next
        If Not Users_Check(23) And BarCode.Text <> "" And Option3.Checked = True Then
            Read_BarCode(BarCode.Text)
            BarCode.Text = ""
            BarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' With Users_Check(23) true, the typed text accumulates and Enter submits it.
    ''' </summary>
    Private Sub BarCode_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles BarCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BarCode.Text <> "" And Option3.Checked = True Then
            Read_BarCode(BarCode.Text)
            BarCode.Text = ""
            BarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rows alternate light green and white. DG1 below uses pink in the same way.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Pink
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Looks a barcode up in StockAB by Serial1, Serial2 or NoTKE and passes it to Add_To_DG with
    ''' Def -1. If it is not found, tries Stock_C by [Color] with NumCode 0 and an empty Mensure. It
    ''' then loads the StockAB row with that entry's Code and passes Stock_C's Type as Def, which
    ''' Add_To_DG uses to pick the unit. A code found in neither table clears DS and adds nothing.
    ''' </summary>
    Private Sub Read_BarCode(SBarCode As String)

        ' Errors inside are skipped statement by statement and are not passed back to the loops in
        ' CmdOk.
        On Error Resume Next

        ' Any new count makes the last DG1 comparison out of date, so saving is disabled and DG is
        ' shown again.
        CmdSave.Enabled = False

        DG.Visible = True
        DG1.Visible = False

        Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(SBarCode, "'", "''") & "' Or [Serial2] = '" & Replace(SBarCode, "'", "''") & "' Or [NoTKE] = '" & Replace(SBarCode, "'", "''") & "')", "StockAB", DS)

        If DS.Tables("StockAB").Rows.Count > 0 Then
            Add_To_DG(SBarCode, -1)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(SBarCode, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
            If DS.Tables("Stock_C").Rows.Count > 0 Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'", "StockAB", DS)
                Add_To_DG(SBarCode, Val(DS.Tables("Stock_C").Rows(0).Item("Type").ToString))
            Else
                DS.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds one counted item to DG, or increments an existing row, using row 0 of the StockAB table
    ''' in DS. Def is -1 for a direct serial match and otherwise the Stock_C Type. When the loop
    ''' stops, i is the last row with a code seen so far, and j is the first row whose barcode in
    ''' column 4 equals the scanned code.
    ''' </summary>
    Private Sub Add_To_DG(SBarCode As String, Def As Integer)

        Dim i As Integer, j As Integer

        If DS.Tables("StockAB").Rows.Count > 0 Then

            Dim Okr As Boolean
            With DG

                ' An empty grid gets one blank row, which the insert branch below fills instead of
                ' adding another.
                If .RowCount = 0 Then
                    .Rows.Insert(0)
                End If

                .Focus()
                i = .CurrentRow.Index

                Okr = False

                For K = 0 To .RowCount - 1

                    If Not .Item(2, K).Value = "" Then
                        i = K
                    End If

                    ' With Def -1, the match is on DG column 4 equal to whichever of Serial1,
                    ' Serial2 or NoTKE the scanned code equals. With any other Def, column 4 is
                    ' compared with the code directly.
                    If SBarCode = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString And Def = -1 Then

                        If .Item(4, K).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString Then
                            j = K
                            Okr = True
                            Exit For
                        End If

                    ElseIf SBarCode = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString And Def = -1 Then

                        If .Item(4, K).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString Then
                            j = K
                            Okr = True
                            Exit For
                        End If

                    ElseIf SBarCode = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString And Def = -1 Then

                        If .Item(4, K).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString Then
                            j = K
                            Okr = True
                            Exit For
                        End If

                    ElseIf SBarCode = .Item(4, K).Value And Not Def = -1 Then
                        j = K
                        Okr = True
                        Exit For
                    End If

                Next

                ' For a repeated code, Check2 on increments the existing row and Check1 on adds
                ' nothing. With neither checked, a new row is added as for a new code.
                If Okr = True And Check1.Checked = False And Check2.Checked = True Then

                    If Users_Check(11) Then
                        .Item(5, j).Value = Val(.Item(5, j).Value) + 1
                    Else

                        ' Depending on column 8 of row i, either column 5 of row j rises by one,
                        ' or column 8 of row j rises by one and column 5 becomes column 8 times
                        ' the factor in column 9. Example: 2 becomes 3 at factor 12, giving 36.
                        If Val(.Item(8, i).Value) = 0 Then
                            .Item(5, j).Value = Val(.Item(5, j).Value) + 1
                        Else
                            .Item(8, j).Value = Val(.Item(8, j).Value) + 1
                            .Item(5, j).Value = Math.Round(Val(.Item(8, j).Value) * Val(.Item(9, j).Value), 3)
                        End If

                    End If

                ElseIf Okr = False Or (Okr = True And Check2.Checked = False And Check1.Checked = False) Then

                    ' Row i is reused when its code is empty, as for the blank starter row.
                    ' Otherwise a new row is inserted right after it. Column 0 takes the form's
                    ' Tag.
                    If Not .Item(2, i).Value = "" Then
                        i += 1
                        .Rows.Insert(i)
                    End If

                    .Item(0, i).Value = Me.Tag
                    .Item(4, i).Value = SBarCode
                    .Item(1, i).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    .Item(2, i).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                    .Item(3, i).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString


                    ' With Users_Check(11), each scan counts 1, and the unit comes from Type1,
                    ' Type2 or GCode according to Def or the serial that matched.
                    If Users_Check(11) Then

                        .Item(5, i).Value = 1

                        If Def = 0 Or DS.Tables("StockAB").Rows(0).Item("Serial1").ToString = SBarCode Then
                            .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        ElseIf Def = 1 Or DS.Tables("StockAB").Rows(0).Item("Serial2").ToString = SBarCode Then
                            .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        ElseIf Def = 2 Or DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString = SBarCode Then
                            .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        End If

                    Else

                        ' Otherwise column 9 holds a factor, and column 8 a count that is 0 when
                        ' the row is counted in column 5 directly. Where column 8 is non-zero,
                        ' column 5 equals column 8 times column 9. Example: Serial1 with a Type2
                        ' and NumType 12 gives unit Type2, factor 12, count 1 and quantity 12.
                        .Item(5, i).Value = 1
                        .Item(8, i).Value = 1
                        .Item(9, i).Value = 1

                        If Def = 0 Or DS.Tables("StockAB").Rows(0).Item("Serial1").ToString = SBarCode Then
                            If DS.Tables("StockAB").Rows(0).Item("Type2").ToString = "" Then
                                .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                            Else
                                .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                                .Item(9, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                                .Item(5, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                            End If
                        ElseIf Def = 1 Or DS.Tables("StockAB").Rows(0).Item("Serial2").ToString = SBarCode Then
                            If DS.Tables("StockAB").Rows(0).Item("GCode").ToString = "" Then
                                .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                                .Item(9, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                                .Item(8, i).Value = 0
                            Else
                                .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                                .Item(9, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                                .Item(5, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            End If
                        ElseIf Def = 2 Or DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString = SBarCode Then
                            .Item(6, i).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                            .Item(9, i).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            .Item(8, i).Value = 0
                        End If

                    End If

                    ' The UUID is kept in column 7, and CmdMatching copies it to DG1 column 9.
                    .Item(7, i).Value = DS.Tables("StockAB").Rows(0).Item("UUID").ToString

                End If

            End With
        End If

        DS.Tables("StockAB").Clear()

    End Sub

    ''' <summary>
    ''' Closes the workbook, quits Excel and releases the three COM references. On Error Resume Next
    ''' lets it finish even when some of them were never set, as when opening the file failed.
    ''' </summary>
    Private Sub CleanUP()

        On Error Resume Next

        xlWorkBook.Close()
        xlApp.Quit()

        Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkSheet)
        xlWorkSheet = Nothing

        Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkBook)
        xlWorkBook = Nothing

        Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        xlApp = Nothing

        Runtime.InteropServices.Marshal.CleanupUnusedObjectsInCurrentContext()

    End Sub

    ''' <summary>
    ''' Edits the quantity of the current row. The prompt shows column 8 when that count is in use
    ''' and column 5 otherwise. When column 8 is in use, column 5 is recomputed as count times
    ''' factor. Cancelling or an empty answer leaves the row unchanged, and Val turns a non-numeric
    ''' answer into 0.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            If Users_Check(11) Then
                gStr = InputBox("", STitle, DG(5, DG.CurrentRow.Index).Value)
            Else
                If Val(DG(8, DG.CurrentRow.Index).Value) = 0 Then
                    gStr = InputBox("", STitle, DG(5, DG.CurrentRow.Index).Value)
                Else
                    gStr = InputBox("", STitle, DG(8, DG.CurrentRow.Index).Value)
                End If

            End If
            If Not gStr = "" Then
                If Users_Check(11) Then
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

#End Region

End Class
