' Lists items with a recorded quantity, lets the user enter a second value per row in one grid
' column, and saves every row whose difference is non-zero through Save_Items_To_Invoices under
' document code 4. It also fills the Stock_F and ACC_D header records it reserved for the
' document. On load, Auto_Size fills NoInv, whose selection event loads Inv_Rec and the SolM rate,
' and Ref(1) then copies rows from TempDG; the barcode dialog later hands its grid to Ref(2).
' Users_Check(11) picks one of two grid layouts, 17 or 23 columns, and Ref, PSetCellValue,
' pEditGrid and S_Save all branch on that same flag when addressing DG by column index. Editing
' goes through the floating Text1 box, with bDoNotEdit and LastCol/LastRow carrying the open edit
' between events, while IsChanged, SExit and Ok keep the Save button, the exit prompt and
' FormClosing in step.
Imports ACCOUNT.ClassPrinterA

Public Class FrmBNA2
    ''' <summary>
    ''' Exchange rate for Inv_Rec.Money, read from ACC_Y when NoInv changes and 1 when no rate row
    ''' matches; passed into every line, voucher and header that is saved.
    ''' </summary>
    Dim SolM As Double
    ''' <summary>
    ''' When True, FormClosing lets the close go ahead without running Sub_Exit; CmdSave_Click and
    ''' Sub_Exit set it before calling Close.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Result of the last save or exit attempt: S_Save clears it on every early return and sets it
    ''' once writing starts, and CmdSave_Click opens the voucher form only when it is True.
    ''' </summary>
    Public Ok As Boolean
    ''' <summary>
    ''' Shared scratch dataset for the lookups in Ref, S_Save and NoInv_SelectedIndexChanged; each
    ''' use clears it right after reading so the next query starts from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Settings of the entry selected in NoInv, loaded by Read_Inv_Rec; Ref and S_Save read the
    ''' stock, price method, money, flags and numbering from here.
    ''' </summary>
    Dim Inv_Rec As MdlConnection.Inv_Recs
    ''' <summary>
    ''' Total is one saved line's amount; STotal is the document sum, computed once for the history
    ''' text and again while lines are written.
    ''' </summary>
    Dim Total, STotal As Double
    ''' <summary>
    ''' Holds the rows returned by the barcode dialog; CmdBarcode_Click swaps in the dialog's grid
    ''' and Ref(2) reads it by column index.
    ''' </summary>
    Dim Temp_DG As New DataGridView
    ''' <summary>
    ''' Drives Save availability in Majed: set by SomethingChanged on the first edit of any hooked
    ''' control and reset at the end of Ref.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while Text1 is open over a cell, so a click elsewhere in the grid commits the pending
    ''' value first.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Cell being edited in Text1; i is a form-level counter that the loops in Ref and the dialog
    ''' result checks also reuse.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer
    ''' <summary>
    ''' Customer is the ACC_B name for Inv_Rec.CCode, NumInv the document number used in all saved
    ''' records, and NumCode the UUID of the ACC_A account matched from SCode or SName; an empty
    ''' NumCode blocks saving.
    ''' </summary>
    Dim Customer As String, NumInv As String, NumCode As String

    ''' <summary>
    ''' Sets captions from the loaded text tables, sizes the form against FrmMain and fills NoInv.
    ''' </summary>
    Private Sub Auto_Size()
        ' Runs first, before any TWarehouses02 or TWarehouses04 text below is read.
        MdlConnection.Read_TWarehouses(4)
        CmdXLS.Text = LCommand(25)      '25
        CmdSave.Text = LCommand(3)      '3
        CmdExit.Text = LCommand(1)      '1
        CmdPrint.Text = LCommand(16)    '16
        CmdBarcode.Text = TWarehouses02(8)  '8
        Edit_E.Text = TWarehouses04(1)  'فتح بطاقة المادة
        Move_E.Text = TWarehouses04(2)  'إظهار حركة المادة
        Text = TWarehouses04(0) + " ..." '0
        Label12.Text = TWarehouses04(20) + " : " '20
        Label11.Text = TWarehouses04(21) + " : " '21

        Top = 20
        Left = 20
        ' The form sits at (20, 20) and is 40 pixels narrower than the main toolbar and 40 pixels
        ' shorter than the main window.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' Fills NoInv with NumDoc values from ACC_T rows matching T_UUID '0', Amount 4 and Num
        ' 101.
        Module02.Read_Text_Where(NoInv, "ACC_T", "NumDoc", " Where [T_UUID] = '0' And [Amount] = 4 And [Num] = 101")
        ' Selecting the first entry raises NoInv_SelectedIndexChanged, which loads Inv_Rec and
        ' SolM; Me_Load calls Ref(1) only after this, and Ref reads both for every row.
        NoInv.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Save needs rows, a pending change and right 72; export and print need rows and right 75; the
    ''' two popup items depend only on rights 12 and 161.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        If DG.RowCount > 0 Then
            If IsChanged = True Then
                CmdSave.Enabled = Users_CheckL(72) '72
            Else
                CmdSave.Enabled = False
            End If
            CmdXLS.Enabled = Users_CheckL(75)
            CmdPrint.Enabled = Users_CheckL(75)
        Else
            CmdSave.Enabled = False
            CmdXLS.Enabled = False
            CmdPrint.Enabled = False
        End If

        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
    End Sub

    ''' <summary>
    ''' Rebuilds DG from scratch: Index 1 copies from TempDG, any other value from Temp_DG. In the
    ''' 17-column layout column 10 is entered and column 16 holds the difference; in the 23-column
    ''' layout column 12 is entered and column 22 holds the difference.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        ' Index of the last row added; starts at -1 so the first RowCount increment makes row 0.
        Dim i1 As Integer = -1

        Cursor = Cursors.WaitCursor

        With DG
            If Users_Check(11) Then '11
                ' Headers 1 to 15 come from TWarehouses04(3) to (17); column 16 gets no header and
                ' stays hidden.
                .ColumnCount = 17
                For i = 1 To 15     '15
                    .Columns(i).HeaderText = TWarehouses04(i + 2)   '2
                Next

                ' The upper bound is fixed when the loop starts, so each pass removes the current
                ' row 0 once until the grid is empty.
                For ii As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                If Index = 1 Then
                    ' Each TempDG row can yield up to three DG rows, one per non-zero value in
                    ' TempDG columns 16, 19 and 22, paired with columns 15, 18 and 21. For example
                    ' 5 in column 16, 0 in column 19 and 2 in column 22 add two rows, with 5 and 2
                    ' in column 9.
                    For ii As Integer = 0 To TempDG.RowCount - 1
                        '16-18
                        If Val(TempDG(16, ii).Value) <> 0 Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = TempDG(0, ii).Value
                            ' When TempDG column 1 is hidden, the stock comes from Inv_Rec.Stock
                            ' instead.
                            If TempDG(1, ii).Visible = True Then
                                .Item(1, i1).Value = TempDG(1, ii).Value
                            Else
                                .Item(1, i1).Value = Inv_Rec.Stock
                            End If
                            .Item(2, i1).Value = TempDG(2, ii).Value
                            .Item(3, i1).Value = TempDG(3, ii).Value
                            .Item(4, i1).Value = TempDG(4, ii).Value

                            .Item(5, i1).Value = TempDG(7, ii).Value
                            .Item(6, i1).Value = TempDG(11, ii).Value
                            .Item(7, i1).Value = TempDG(13, ii).Value
                            ' Under On Error Resume Next, a column 14 value CDate cannot convert
                            ' skips this assignment and leaves the cell unset.
                            .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                            .Item(9, i1).Value = TempDG(16, ii).Value
                            .Item(11, i1).Value = TempDG(15, ii).Value

                            ' Price is looked up from the item code in column 3 and the value in
                            ' column 11, under the price method Inv_Rec.MethodOfPrice1 selects in
                            ' UnitPrice1 (offset by one), with the money and SolM.
                            .Item(12, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(11, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                            .Item(14, i1).Value = Inv_Rec.Money
                            .Item(15, i1).Value = SolM
                            ' Row header shows the 1-based row number.
                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        End If
                        '19-21
                        If Val(TempDG(19, ii).Value) <> 0 Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = TempDG(0, ii).Value
                            If TempDG(1, ii).Visible = True Then
                                .Item(1, i1).Value = TempDG(1, ii).Value
                            Else
                                .Item(1, i1).Value = Inv_Rec.Stock
                            End If
                            .Item(2, i1).Value = TempDG(2, ii).Value
                            .Item(3, i1).Value = TempDG(3, ii).Value
                            .Item(4, i1).Value = TempDG(4, ii).Value

                            .Item(5, i1).Value = TempDG(7, ii).Value
                            .Item(6, i1).Value = TempDG(11, ii).Value
                            .Item(7, i1).Value = TempDG(13, ii).Value
                            .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                            .Item(9, i1).Value = TempDG(19, ii).Value
                            .Item(11, i1).Value = TempDG(18, ii).Value

                            .Item(12, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(11, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                            .Item(14, i1).Value = Inv_Rec.Money
                            .Item(15, i1).Value = SolM
                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        End If
                        '22-24
                        If Val(TempDG(22, ii).Value) <> 0 Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = TempDG(0, ii).Value
                            If TempDG(1, ii).Visible = True Then
                                .Item(1, i1).Value = TempDG(1, ii).Value
                            Else
                                .Item(1, i1).Value = Inv_Rec.Stock
                            End If
                            .Item(2, i1).Value = TempDG(2, ii).Value
                            .Item(3, i1).Value = TempDG(3, ii).Value
                            .Item(4, i1).Value = TempDG(4, ii).Value

                            .Item(5, i1).Value = TempDG(7, ii).Value
                            .Item(6, i1).Value = TempDG(11, ii).Value
                            .Item(7, i1).Value = TempDG(13, ii).Value
                            .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                            .Item(9, i1).Value = TempDG(22, ii).Value
                            .Item(11, i1).Value = TempDG(21, ii).Value

                            .Item(12, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(11, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                            .Item(14, i1).Value = Inv_Rec.Money
                            .Item(15, i1).Value = SolM
                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        End If
                        ' Columns 5 to 8 follow the visibility of the matching TempDG columns;
                        ' this repeats on every pass with the same result.
                        .Columns(5).Visible = TempDG.Columns(7).Visible
                        .Columns(6).Visible = TempDG.Columns(11).Visible
                        .Columns(7).Visible = TempDG.Columns(13).Visible
                        .Columns(8).Visible = TempDG.Columns(14).Visible

                        ' Lets the window repaint and respond during long loads.
                        Application.DoEvents()
                    Next
                Else
                    ' Only barcode rows with a non-zero value in Temp_DG column 7 are listed.
                    For ii As Integer = 0 To Temp_DG.RowCount - 1
                        If Val(Temp_DG(7, ii).Value) <> 0 Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = Temp_DG(9, ii).Value
                            .Item(1, i1).Value = Temp_DG(0, ii).Value
                            .Item(2, i1).Value = Temp_DG(1, ii).Value
                            .Item(3, i1).Value = Temp_DG(2, ii).Value
                            .Item(4, i1).Value = Temp_DG(3, ii).Value
                            .Item(5, i1).Value = ""
                            .Item(6, i1).Value = ""
                            ' Barcode rows carry no values for columns 5 and 6, take the first
                            ' ProductStatus1 entry as status and today's date.
                            .Item(7, i1).Value = ProductStatus1(0)  '0
                            .Item(8, i1).Value = Format(Now.Date, "yyyy/MM/dd")
                            .Item(9, i1).Value = Temp_DG(6, ii).Value
                            .Item(10, i1).Value = Temp_DG(5, ii).Value
                            .Item(11, i1).Value = Temp_DG(8, ii).Value
                            .Item(12, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(11, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(14, i1).Value = Inv_Rec.Money
                            .Item(15, i1).Value = SolM
                            ' Column 10 minus column 9, rounded to 3 places; for example 12 and
                            ' 10.5 give 1.5. Rows copied from TempDG leave this column empty until
                            ' PSetCellValue fills it.
                            .Item(16, i1).Value = Math.Round(Val(.Item(10, i1).Value) - Val(.Item(9, i1).Value), 3)
                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        End If

                        Application.DoEvents()
                    Next
                End If

                ' Fixed widths; column 4 fills the remaining width.
                .Columns(1).Width = 110
                .Columns(2).Width = 110
                .Columns(3).Width = 90
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                .Columns(7).Width = 60
                .Columns(8).Width = 90
                .Columns(9).Width = 70
                .Columns(10).Width = 70
                .Columns(11).Width = 55
                .Columns(12).Width = 70
                .Columns(14).Width = 90
                .Columns(15).Width = 60

                ' Columns 0, 13 and 16 keep their data but are hidden; S_Save reads the difference
                ' from column 16.
                .Columns(0).Visible = False
                .Columns(13).Visible = False
                .Columns(16).Visible = False

                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                ' Headers 1 to 8 match the other layout and the rest are picked one by one;
                ' columns 20 to 22 get no header and are hidden.
                .ColumnCount = 23
                For i = 1 To 8
                    .Columns(i).HeaderText = TWarehouses04(i + 2)
                Next
                .Columns(9).HeaderText = TWarehouses04(22)  '22
                .Columns(10).HeaderText = TWarehouses04(19) '19
                .Columns(11).HeaderText = TWarehouses04(11) '11
                .Columns(12).HeaderText = TWarehouses04(18) '18
                .Columns(13).HeaderText = TWarehouses04(19) '19
                .Columns(14).HeaderText = TWarehouses04(12) '12
                .Columns(15).HeaderText = TWarehouses04(13) '13
                .Columns(16).HeaderText = TWarehouses04(14) '14
                .Columns(17).HeaderText = TWarehouses04(15) '15
                .Columns(18).HeaderText = TWarehouses04(16) '16
                .Columns(19).HeaderText = TWarehouses04(17) '17

                For ii As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                If Index = 1 Then
                    ' Here each TempDG row yields exactly one DG row. Which TempDG columns feed it
                    ' depends on which of columns 18 and 21 are empty, and the multiplier in
                    ' columns 10, 13 and 21 comes from the item's StockAB record.
                    For ii As Integer = 0 To TempDG.RowCount - 1
                        ' Reads StockAB for the row's item code; DS is cleared at the end of each
                        ' pass.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(TempDG(3, ii).Value), "'", "''") & "'", "StockAB", DS)
                        ' Both 18 and 21 empty: values from columns 15 and 16, multiplier 1. For
                        ' example 7 in column 16 and 4 in column 15 give 7 in columns 9 and 11, 1
                        ' in columns 10, 13 and 21, and 4 in column 15.
                        If TempDG(21, ii).Value = "" And TempDG(18, ii).Value = "" Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = TempDG(0, ii).Value
                            If TempDG(1, ii).Visible = True Then
                                .Item(1, i1).Value = TempDG(1, ii).Value
                            Else
                                .Item(1, i1).Value = Inv_Rec.Stock
                            End If
                            .Item(2, i1).Value = TempDG(2, ii).Value
                            .Item(3, i1).Value = TempDG(3, ii).Value
                            .Item(4, i1).Value = TempDG(4, ii).Value

                            .Item(5, i1).Value = TempDG(7, ii).Value
                            .Item(6, i1).Value = TempDG(11, ii).Value
                            .Item(7, i1).Value = TempDG(13, ii).Value
                            .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                            .Item(9, i1).Value = TempDG(16, ii).Value
                            .Item(10, i1).Value = 1
                            .Item(11, i1).Value = TempDG(16, ii).Value
                            .Item(13, i1).Value = 1

                            .Item(15, i1).Value = TempDG(15, ii).Value

                            .Item(16, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(15, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                            .Item(18, i1).Value = Inv_Rec.Money
                            .Item(19, i1).Value = SolM
                            .Item(21, i1).Value = 1

                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        Else
                            ' Only column 21 empty: quantities from columns 16 and 19, price basis
                            ' from column 18, multiplier from StockAB NumType.
                            If TempDG(21, ii).Value = "" Then
                                .RowCount += 1
                                i1 += 1
                                .Item(0, i1).Value = TempDG(0, ii).Value
                                If TempDG(1, ii).Visible = True Then
                                    .Item(1, i1).Value = TempDG(1, ii).Value
                                Else
                                    .Item(1, i1).Value = Inv_Rec.Stock
                                End If
                                .Item(2, i1).Value = TempDG(2, ii).Value
                                .Item(3, i1).Value = TempDG(3, ii).Value
                                .Item(4, i1).Value = TempDG(4, ii).Value

                                .Item(5, i1).Value = TempDG(7, ii).Value
                                .Item(6, i1).Value = TempDG(11, ii).Value
                                .Item(7, i1).Value = TempDG(13, ii).Value
                                .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                                .Item(9, i1).Value = TempDG(16, ii).Value
                                .Item(10, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                                .Item(11, i1).Value = TempDG(19, ii).Value
                                .Item(13, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)

                                .Item(15, i1).Value = TempDG(18, ii).Value

                                .Item(16, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(15, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                                .Item(18, i1).Value = Inv_Rec.Money
                                .Item(19, i1).Value = SolM
                                .Item(21, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)

                                .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                            Else
                                ' Column 21 filled: quantities from columns 19 and 22, price basis
                                ' from column 21, multiplier from StockAB NoPecE.
                                .RowCount += 1
                                i1 += 1
                                .Item(0, i1).Value = TempDG(0, ii).Value
                                If TempDG(1, ii).Visible = True Then
                                    .Item(1, i1).Value = TempDG(1, ii).Value
                                Else
                                    .Item(1, i1).Value = Inv_Rec.Stock
                                End If
                                .Item(2, i1).Value = TempDG(2, ii).Value
                                .Item(3, i1).Value = TempDG(3, ii).Value
                                .Item(4, i1).Value = TempDG(4, ii).Value

                                .Item(5, i1).Value = TempDG(7, ii).Value
                                .Item(6, i1).Value = TempDG(11, ii).Value
                                .Item(7, i1).Value = TempDG(13, ii).Value
                                .Item(8, i1).Value = Format(CDate(TempDG(14, ii).Value), "yyyy/MM/dd")

                                .Item(9, i1).Value = TempDG(19, ii).Value
                                .Item(10, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                                .Item(11, i1).Value = TempDG(22, ii).Value
                                .Item(13, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)

                                .Item(15, i1).Value = TempDG(21, ii).Value

                                .Item(16, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(15, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")

                                .Item(18, i1).Value = Inv_Rec.Money
                                .Item(19, i1).Value = SolM
                                .Item(21, i1).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)

                                .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                            End If
                        End If

                        .Columns(5).Visible = TempDG.Columns(7).Visible
                        .Columns(6).Visible = TempDG.Columns(11).Visible
                        .Columns(7).Visible = TempDG.Columns(13).Visible
                        .Columns(8).Visible = TempDG.Columns(14).Visible

                        Application.DoEvents()
                        ' Clears the StockAB result so the next pass reads only its own item.
                        DS.Clear()
                    Next
                Else
                    ' Barcode rows with a non-zero value in Temp_DG column 7 are copied across,
                    ' that value going to column 22, the difference S_Save reads.
                    For ii As Integer = 0 To Temp_DG.RowCount - 1
                        If Val(Temp_DG(7, ii).Value) <> 0 Then
                            .RowCount += 1
                            i1 += 1
                            .Item(0, i1).Value = Temp_DG(9, ii).Value
                            .Item(1, i1).Value = Temp_DG(0, ii).Value
                            .Item(2, i1).Value = Temp_DG(1, ii).Value
                            .Item(3, i1).Value = Temp_DG(2, ii).Value
                            .Item(4, i1).Value = Temp_DG(3, ii).Value
                            .Item(5, i1).Value = ""
                            .Item(6, i1).Value = ""
                            .Item(7, i1).Value = ProductStatus1(0)  '0
                            .Item(8, i1).Value = Format(Now.Date, "yyyy/MM/dd")
                            .Item(9, i1).Value = Temp_DG(11, ii).Value
                            .Item(10, i1).Value = Temp_DG(13, ii).Value
                            .Item(11, i1).Value = Temp_DG(6, ii).Value
                            .Item(12, i1).Value = Temp_DG(10, ii).Value
                            .Item(13, i1).Value = Temp_DG(13, ii).Value
                            .Item(14, i1).Value = Temp_DG(5, ii).Value
                            .Item(15, i1).Value = Temp_DG(8, ii).Value
                            .Item(16, i1).Value = Get_UPrice(.Item(3, i1).Value, "", .Item(15, i1).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(18, i1).Value = Inv_Rec.Money
                            .Item(19, i1).Value = SolM
                            .Item(20, i1).Value = Temp_DG(12, ii).Value
                            .Item(21, i1).Value = Temp_DG(13, ii).Value
                            .Item(22, i1).Value = Temp_DG(7, ii).Value
                            .Rows(i1).HeaderCell.Value = (i1 + 1).ToString
                        End If

                        Application.DoEvents()
                    Next
                End If

                .Columns(1).Width = 110
                .Columns(2).Width = 110
                .Columns(3).Width = 90
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                .Columns(7).Width = 60
                .Columns(8).Width = 90
                .Columns(9).Width = 60
                .Columns(10).Width = 60
                .Columns(11).Width = 70
                .Columns(12).Width = 60
                .Columns(13).Width = 60
                .Columns(14).Width = 70
                .Columns(15).Width = 55
                .Columns(16).Width = 70
                .Columns(18).Width = 90
                .Columns(19).Width = 60

                ' Columns 0, 17, 20, 21 and 22 keep their data but are hidden; 20 and 22 are the
                ' differences PSetCellValue recomputes.
                .Columns(0).Visible = False
                .Columns(17).Visible = False
                .Columns(20).Visible = False
                .Columns(21).Visible = False
                .Columns(22).Visible = False

                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        End With

        ' Clearing the account fields and then setting SCode to Users_PEquation runs
        ' SCode_TextChanged, which looks the account up again and refills NumCode and SName.
        NumCode = ""
        SName.Text = ""
        SCode.Text = MdlConnection.Users_PEquation

        ' Reset after SCode is set above, so the lookup text changes made during a load do not
        ' count as user edits. A barcode load already holds differences, so Save is enabled
        ' then. Otherwise Save stays disabled until something is typed or picked.
        IsChanged = (Index = 2)
        Majed()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the number typed in Text1 into (Col, Row) and recomputes the difference columns; acts
    ''' only while Text1 is showing, but always ends the pending edit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            If Text1.Visible = True Then

                ' Val turns text that is not a number into 0.
                .Item(Col, Row).Value = Val(Text1.Text)

                If Users_Check(11) Then '11
                    ' Difference = entered value minus column 9; for example 8 entered over 10
                    ' gives -2.
                    .Item(16, Row).Value = Math.Round(Val(Text1.Text) - Val(.Item(9, Row).Value), 3)
                Else
                    ' Column 14 = entered column 12 × multiplier in column 13; column 20 = column
                    ' 12 − column 9; column 22 = column 14 − column 11. For example 3 entered,
                    ' multiplier 12, column 9 = 2 and column 11 = 30 give 36, 1 and 6.
                    .Item(14, Row).Value = Math.Round(Val(.Item(12, Row).Value) * Val(.Item(13, Row).Value), 3)
                    .Item(20, Row).Value = Math.Round(Val(.Item(12, Row).Value) - Val(.Item(9, Row).Value), 3)
                    .Item(22, Row).Value = Math.Round(Val(.Item(14, Row).Value) - Val(.Item(11, Row).Value), 3)
                End If

                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Places Text1 over the current cell with its size and colours and gives it focus, remembering
    ''' the cell in LastRow/LastCol and marking the edit open through bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item()
        On Error Resume Next

        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        With DG.CurrentCell
            Dim Rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

            Text1.Size = DG.CurrentCell.Size
            ' Mirrors the cell horizontally: the distance from the cell's right edge to the grid's
            ' right edge becomes the box's offset from the grid's left edge.
            Text1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
            Text1.Top = Rec.Top + DG.Top

            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Opens Text1 only on the entry column of the active layout, 10 when Users_Check(11) is set
    ''' and 12 otherwise. Enter and Escape are ignored; Chr(0), sent for F2, starts from the cell's
    ''' value; any other character starts a new value with that key sent through Key_Text.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Col <> 10 And Users_Check(11) Then '11
            Exit Sub
        Else
            If Col <> 12 And Not Users_Check(11) Then '11
                Exit Sub
            End If
        End If

        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then
            Exit Sub
        ElseIf Asc(KeyCode) = 0 Then
            Activation_Item()
            Text1.Text = DG.Item(Col, Row).Value
            ' Sends End so the caret sits after the existing text.
            SendKeys.Send("{End}")
        Else
            Activation_Item()
            Text1.Text = ""
            SendKeys.Send(Key_Text(KeyCode))
            SendKeys.Send("{End}")
        End If

    End Sub

    ''' <summary>
    ''' Fills DG2 through Ins_To_Flex with the document's account, customer, money, rate, date,
    ''' NumInv, T_UUID and STotal; S_Save calls it only after STotal is final and rounded.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, 4, False, STotal, 0, 0, 0, 0, 0, 0,
            SCode.Text, SName.Text,
            Inv_Rec.CCode, Customer, "", "", Inv_Rec.Money, SolM, SDate.Value, NumInv, T_UUID, False)
    End Sub

    ''' <summary>
    ''' Confirms with the user, builds the Moneys flag string, reserves the Stock_F and ACC_D
    ''' records, saves each line with a non-zero difference, saves the DG2 voucher lines, then fills
    ''' both reserved records with the total. Each early return leaves Ok False; once writing begins
    ''' Ok is True.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' Local i and i1 shadow the form-level i for the loops below.
        Dim Moneys As String, SSends As Byte, i As Integer, i1 As Integer
        Dim NumB1 As Integer, NumRec1 As Integer, NumB2 As Integer

        ' Stops before any write when Check_Sync(True) returns True.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        ' An account must have been matched from SCode or SName.
        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Exit Sub
        End If

        If MsgBox(LMessage(25), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbNo Then
            Ok = False
            Exit Sub
        End If

        ' Cleared so the document number and customer come only from the lookups below.
        NumB1 = 0 : Moneys = "" : NumInv = "" : Customer = ""
        Cursor = Cursors.WaitCursor
        Open_Net()

        Ok = True
        ' Moneys gets ten characters, '1' or '0', one per Inv_Rec flag in the order 7, 30, 18, 19,
        ' 20, 22, 23, 24, 25, 14; only flags 7 and 14 set gives "1000000001". The same string goes
        ' to every line and to Stock_F.RMoney.
        If Inv_Rec.Check(7) = True Then '7
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(30) = True Then '30
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(18) = True Then '18
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(19) = True Then '19
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(20) = True Then '20
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(22) = True Then '22
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(23) = True Then '23
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(24) = True Then '24
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(25) = True Then '25
            Moneys += "1"
        Else
            Moneys += "0"
        End If
        If Inv_Rec.Check(14) = True Then    '14
            Moneys += "1"
        Else
            Moneys += "0"
        End If

        ' Customer name from ACC_B for Inv_Rec.CCode; stays empty when nothing matches.
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(Inv_Rec.CCode, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Customer = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
        End If
        DS.Clear()

        ' SSends starts at 0; after the line loop it still holds the last row's status index,
        ' which Stock_F.SSend receives.
        STotal = 0 : Total = 0 : SSends = 0
        Read_NumB_StockF(4, Inv_Rec.Shortcut1, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB1, NumInv)
        ' The history entry takes its text at the first write below, so the document total is
        ' summed here the way the line loop sums it.
        For H As Integer = 0 To DG.RowCount - 1
            If Users_Check(11) Then
                STotal += Math.Round(Val(DG.Item(16, H).Value) * Val(DG.Item(12, H).Value), Users_Digits)
            Else
                STotal += Math.Round(Val(DG.Item(22, H).Value) * Val(DG.Item(16, H).Value), Users_Digits)
            End If
        Next
        History_Check(75, NumInv, Inv_Rec.Shortcut1, SName.Text & " - " & Math.Round(STotal, Users_Digits) & " " & Inv_Rec.Money)
        ' Cleared so the line loop sums it again from the lines it actually writes.
        STotal = 0
        ' Reserves the Stock_F record; its number in T_NumRec is written into ACC_D.NumInv at the
        ' end.
        T_NumRec = Add_Empty_Rec(13, "Stock_F", 4, NumInv, Inv_Rec.Shortcut1, T_UUID)

        '# ________________________ Save To ACC_D
        Read_NumB_ACC_D(17, "", "", "", NumB2, 0, "")
        ' Reserves the ACC_D record; NumRec1 is written into Stock_F.NumRec, linking the two
        ' headers.
        NumRec1 = Add_Empty_Rec(25, "ACC_D", 17, NumInv, Inv_Rec.Shortcut1, T_UUID)
        ' NumP counts saved lines from 1 and rises after each one.
        NumP = 1
        ' All lines, vouchers and headers are dated today, whatever SDate showed.
        SDate.Value = Now.Date

        With DG
            For i = 0 To .RowCount - 1
                SSends = 0
                ' SSends becomes the index of the ProductStatus1 entry equal to column 7, the last
                ' match winning, and stays 0 when none match.
                For i1 = 0 To ProductStatus1.Length - 1
                    If .Item(7, i).Value = ProductStatus1(i1) Then  '7
                        SSends = i1
                    End If
                Next i1

                ' Values in hidden columns 5, 6 and 8 are blanked so they are not saved.
                If Not DG.Columns(5).Visible Then
                    .Item(5, i).Value = "" '5
                End If
                If Not DG.Columns(6).Visible Then
                    .Item(6, i).Value = "" '6
                End If
                If Not DG.Columns(8).Visible Then
                    .Item(8, i).Value = "" '8
                End If

                If Users_Check(11) Then  '11
                    ' Rows with zero difference are skipped. Line total = difference × price in
                    ' column 12, rounded to Users_Digits; for example -2 × 4.5 gives -9.
                    If Val(.Item(16, i).Value) <> 0 Then
                        Total = Math.Round(Val(.Item(16, i).Value) * Val(.Item(12, i).Value), Users_Digits)
                        Save_Items_To_Invoices(.Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, "", .Item(5, i).Value, .Item(6, i).Value, "",
                            Val(.Item(16, i).Value), .Item(11, i).Value, 0, Val(.Item(12, i).Value),
                            0, 0, Total, Total, "", "", .Item(8, i).Value, 0, "", 0,
                            T_UUID, SDate.Value, 4, Inv_Rec.Shortcut1, NumInv, Users_PartName,
                            Inv_Rec.Money, SolM, Moneys, Inv_Rec.Check(26), SSends, 0, 0, 0, 0, "", "", False)  '26
                        STotal += Total
                        NumP += 1
                    End If
                Else
                    If Not Users_Check(11) Then  '11
                        ' Rows with zero in column 22 are skipped. Line total = column 22 × price
                        ' in column 16; column 20 and the multiplier in column 21 are passed as
                        ' well.
                        If Val(.Item(22, i).Value) <> 0 Then
                            Total = Math.Round(Val(.Item(22, i).Value) * Val(.Item(16, i).Value), Users_Digits)
                            Save_Items_To_Invoices(.Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, "", .Item(5, i).Value, .Item(6, i).Value, Val(.Item(20, i).Value),
                                Val(.Item(22, i).Value), .Item(15, i).Value, 0, Val(.Item(16, i).Value),
                                0, 0, Total, Total, "", "", .Item(8, i).Value, 0, "", Val(.Item(21, i).Value),
                                T_UUID, SDate.Value, 4, Inv_Rec.Shortcut1, NumInv, Users_PartName,
                                Inv_Rec.Money, SolM, Moneys, Inv_Rec.Check(26), SSends, 0, 0, 0, 0, "", "", False)  '26
                            STotal += Total
                            NumP += 1
                        End If
                    End If
                End If
            Next
        End With

        ' Rounded once more so the vouchers and both headers get the same value.
        STotal = Math.Round(STotal, Users_Digits)

        ' Voucher rows are generated into DG2 only when Inv_Rec flag 13 is set; otherwise DG2 is
        ' saved as it stands.
        If Inv_Rec.Check(13) = True Then    '13
            Ins_To_Flex2()
        End If
        '# ___________________________ Save Vouchers For ACC_B or Customer #

        NumP = 1
        With DG2
            For i = 0 To .RowCount - 1

                ' A voucher row with text in column 2 but no date in column 9 gets today's date.
                If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then
                    .Item(9, i).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If

                ' Column 11 holds T_UUID only when column 10 has text and is blank otherwise.
                If Trim(.Item(10, i).Value) = "" Then
                    .Item(11, i).Value = ""
                End If

                If Trim(.Item(10, i).Value) <> "" Then
                    .Item(11, i).Value = T_UUID
                End If

                ' Each DG2 row becomes a voucher line under document code 4 and type 17, tied to
                ' T_UUID and NumInv.
                Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value,
                    .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, Inv_Rec.Shortcut1, 4, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value,
                    T_UUID, NumInv, Inv_Rec.Shortcut1, Inv_Rec.Money, SolM, Inv_Rec.Check(14), "", 0, "", 17)  '    14
            Next
        End With

        ' Fills the reserved ACC_D record found by T_UUID: Maden and Daen both get STotal and
        ' NumInv gets the Stock_F record number. Text values have single quotes doubled before
        ' going into the statement.
        DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB2 & ", [Code] = " & 17 & ", [NoInv] = '" & Replace(Inv_Rec.Shortcut1, "'", "''") & "', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [NumInv] = " & T_NumRec & ", [Maden] = " & STotal & ", [Daen] = " & STotal & ", [Money] = '" & Replace(Inv_Rec.Money, "'", "''") & "', [SolM] = " & SolM & ", [NameD] = '" & Replace(Users_PartName, "'", "''") & "', [Send] = " & Change_To_String(Inv_Rec.Check(14)) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
            " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, Inv_Rec.Shortcut1, 0, False)

        ' Fills the reserved Stock_F record: Total and SolNet both get STotal, NumRec links to
        ' ACC_D, RMoney is the Moneys string and SSend the last row's status index.
        DataUpDate("Stock_F", "[NumInv] = '" + Replace(NumInv.Trim, "'", "''") + "', [Date] = '" + Format(SDate.Value, S_Date) + "', [NumB] = " & NumB1 & ", [NumRec] = " & NumRec1 & ", [CodeInv] = 4, [NoInv] = '" & Replace(Inv_Rec.Shortcut1, "'", "''") & "', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [Total] = " & STotal & ", [SolNet] = " & STotal & ", [Money] = '" & Replace(Inv_Rec.Money, "'", "''") + "', [RMoney] = '" & Moneys + "', [SolM] = " & SolM & ", [Code] = '" & Replace(SCode.Text.Trim(), "'", "''") + "', [Name] = '" & Replace(SName.Text.Trim(), "'", "''") + "', [CCode] = '" & Replace(Inv_Rec.CCode, "'", "''") & "', [Customer] = '" & Replace(Customer.Trim(), "'", "''") + "', [TSale] = '" & Replace(UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), "'", "''") + "', [TPay] = '" & Replace(PaymentType1(5), "'", "''") + "', [TPayE] = '" & Replace(Users_PartName, "'", "''") + "', [Send] = " & Change_To_String(Inv_Rec.Check(26)) & ", [SSend] = '" & SSends & "', [UserName] = '" & Replace(Users_UserName, "'", "''") + "', [LastDate] = '" + Format(Now.Date, S_Date) + "'",
            " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, Inv_Rec.Shortcut1, 0, False)

        Close_Net()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Hands DG to the export dialog and shows it modally.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdXLS.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPrint.Click
        ' Sets the shared Header and Footer captions before printing the grid.
        Header = "* " & TWarehouses04(0) & " *" '0
        Footer = ""

        Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Saves, then on success opens FrmSNA13 for this document number under code 4 and closes the
    ''' form.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        S_Save()

        '# _________________ Open Vouchers
        If Ok = True Then
            Dim PG As New FrmSNA13

            GSearch(7) = ""
            tNoInv = Inv_Rec.Shortcut1
            tCodeInv = 4
            ' New_Edit(7) copies the Save button's state, which still reflects the edits just
            ' saved.
            New_Edit(7) = CmdSave.Enabled

            PG.ShowDialog(Me)
            ' SExit is set first so FormClosing lets the close through without asking again.
            SExit = True : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the barcode dialog for the stock in the first row, or Users_Stock when that is empty;
    ''' when the dialog comes back with AccessibleName "Save", its grid replaces Temp_DG and Ref(2)
    ''' rebuilds DG from it.
    ''' </summary>
    Private Sub CmdBarcode_Click(sender As Object, e As EventArgs) Handles CmdBarcode.Click
        On Error Resume Next
        Dim BC As New FrmBNA4

        ' AccessibleName carries the signal both ways: "1" going in, "Save" coming back on
        ' confirm.
        BC.AccessibleName = "1"

        BC.Tag = DG.Item(1, 0).Value
        If BC.Tag = "" Then
            BC.Tag = Users_Stock
        End If

        BC.ShowDialog(Me)

        If BC.AccessibleName = "Save" Then
            Temp_DG = BC.DG1
            Ref(2)
        End If
    End Sub

    ''' <summary>
    ''' Asks about unsaved changes only when Save is enabled and Users_Check(3) is set. Cancel (2)
    ''' keeps the form open; Yes (6) saves and closes only if the save did not stop early; No closes
    ''' without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim Resp As Integer

        If CmdSave.Enabled = True And Users_Check(3) Then   '3
            Resp = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle) '17

            If Resp = 2 Then '2
                Exit Sub
            End If

            Ok = True
            Cursor = Cursors.WaitCursor
            If Resp = 6 Then
                S_Save()   '6
            End If

            Cursor = Cursors.Default

            ' SExit takes the save result, so FormClosing will not cancel the close that follows.
            SExit = Ok
            If Ok = True Then
                Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' Cleared so Sub_Exit decides afresh whether to prompt.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves when Save is enabled; F12 runs the exit path.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Auto_Size must run before Ref(1): its NoInv selection loads the Inv_Rec and SolM that
        ' Ref uses for every row.
        Auto_Size()
        Ref(1)

        Ok = False
        ' Handlers are attached after Ref(1), so the initial fill does not count as a change. Text
        ' boxes and combo boxes get the shared Field_KeyPress and a change hook; controls with
        ' AccessibleName "K" also get Field_KeyDown.
        For Each ctrl As Control In Module01.GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Module08.Field_KeyDown
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the exit prompt for closes not started by CmdSave_Click or Sub_Exit, such as the
    ''' window's close box; the close is cancelled unless SExit ends up True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        If SExit = False Then
            Sub_Exit()
        End If

        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Acts only on the first change; later events skip the Majed refresh.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Loads Inv_Rec for the selected entry and its money's exchange rate; Ref and S_Save depend on
    ''' both.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        '# ______________ Check Vouchers
        Read_Inv_Rec(0, NoInv.Text, 4, Inv_Rec)

        ' Select A Currency Exchange Rate
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(Inv_Rec.Money, "'", "''") & "'", "ACC_Y", DS)
        ' When no ACC_Y row matches, SolM is 1.
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            SolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
        Else
            SolM = 1
        End If
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Matches SCode to an ACC_A account, excluding NoName rows, setting NumCode to its UUID and
    ''' SName to its name, or clearing both when nothing matches.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet

            ' DatabaseType 1 compares NoName with a boolean literal; other database types compare
            ' it with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = '" & "False" & "'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
    End Sub

    ''' <summary>
    ''' Looks the account up by name only while SCode is empty. Setting SCode from the match runs
    ''' SCode_TextChanged, which sets SName again to the same name, and this handler then exits
    ''' because SCode is no longer empty.
    ''' </summary>
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = '" & "False" & "'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                ' SCode stays empty for an unknown name, so SName_KeyDown opens the picker on
                ' Enter.
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Enter (13) moves to the next control; F4 (115) with right 1 opens FrmALA01 seeded with the
    ''' current code and name.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = 115 And Users_CheckL(1)) Then   '1
            Dim PG As New FrmALA01

            tCode = SCode.Text
            tName = SName.Text

            i = PG.ShowDialog(Me)

            ' Results 1 (OK) and 6 (Yes) take the code from column 1 of the picker's current row;
            ' setting SCode runs the lookup.
            If i = 1 Or i = 6 Then
                SCode.Text = PG.DG(1, PG.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on only when an account was matched; otherwise Enter, like F4, opens the picker
    ''' when right 1 is set.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If (e.KeyCode = 13 And NumCode <> "") Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = 115 Or (e.KeyCode = 13 And NumCode = "")) And Users_CheckL(1) Then   '1
            Dim PG As New FrmALA01

            tCode = SCode.Text
            tName = SName.Text

            i = PG.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                SCode.Text = PG.DG(1, PG.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter commits and moves to the cell CCell picks, going to the next row when it returns -1;
    ''' Escape drops the typed value; Up and Down commit and send the arrow key to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select

    End Sub

    ''' <summary>
    ''' F2 edits the current cell from its value, F8 removes the current row, and Enter moves like
    ''' Text1's Enter with the key suppressed so the grid does not also move down.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount <= 0 Then
            Exit Sub
        End If

        If e.KeyCode = Keys.F2 Then
            pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F8 Then
            ' A removed row is no longer part of the save.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Clicking any cell commits the open Text1 edit to the cell it was opened on, not the clicked
    ''' one.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then
            ' Typing a character on the entry column opens Text1 with that character.
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Rows alternate light green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Right-click on a row that has an item code shows PopMnu and stores that row's code, group
    ''' and column 0 value in shared variables; T_UUID is the same variable S_Save uses for the
    ''' records it reserves and updates.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click outside any row falls back to the current row.
        If R < 0 Then R = DG.CurrentRow.Index

        If DG.Item(3, R).Value = "" Then
            Exit Sub
        End If

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)

            tCode = DG.Item(3, R).Value
            tGroup = DG.Item(2, R).Value
            T_UUID = DG.Item(0, R).Value
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNA1 modeless when Users_Check(10) is set and modal otherwise, after setting its
    ''' shared flags; edit permission follows right 12.
    ''' </summary>
    Private Sub Edit_E_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim PG As New FrmBNA1

        Is_Save(3) = False
        GSearch(4) = ""
        New_Edit(3) = Users_CheckL(12)  '12

        If Users_Check(10) Then
            PG.Show(Me) '10
        Else
            PG.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA44 modeless or modal under the same Users_Check(10) rule, after clearing tColor
    ''' and tGroup; the clear replaces the group DG_MouseDown stored.
    ''' </summary>
    Private Sub Move_E_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Move_E.Click
        Dim PG As New FrmBAA44

        tColor = ""
        tGroup = ""

        If Users_Check(10) Then
            PG.Show(Me) '10
        Else
            PG.ShowDialog(Me)
        End If
    End Sub
End Class
