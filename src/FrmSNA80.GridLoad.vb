' Refills one of the form's grids, chosen by Index: DG1 from stock tables in one of three column
' layouts set by DG1_Type, DG2 from the ACC_E table, and DG3, or DG4 together with DG5, from
' Stock_F invoices linked through Stock_I rows. For Index 1 and 2 the rows come from one of three
' sources: the current data filtered by UUID, a Stock_V query when UUID is empty, or the history
' data without a UUID filter when OpenHistory is set. Every query fills a named table of the
' shared DataSet DS, which is cleared once it has been copied. Index 4 copies rows from DG1, so
' DG1 must already hold layout 1 (DG1_Type = 1) for DG5 to get any rows. Index 3 and 4 also set
' button states and, for Index 4, the purchase, sale and profit totals.
Partial Public Class FrmSNA80
    Inherits Form

    ''' <summary>
    ''' Index 1 to 4 selects the grid to rebuild; any other value does nothing. Each grid is emptied
    ''' first and then filled with new rows numbered from 1 in the row header.
    ''' </summary>
    Private Sub Ref(Index As Integer)
        ' Any statement that raises an error is skipped, and execution carries on with the next
        ' one. For example, a date cell whose text CDate cannot parse is left unset, and the loop
        ' still moves on to the next row.
        On Error Resume Next
        Dim I, ICSQL, RCSQL As Integer
        ' Stock
        If Index = 1 Then
            With DG1
                ' The row count is read once before the loop. Removing row 0 that many times then
                ' empties the grid, however many rows it held.
                ICSQL = .RowCount - 1
                For RCSQL = 0 To ICSQL
                    .Rows.RemoveAt(0)
                Next
                ' Sizes the grid after it is emptied and before any rows are added.
                DG_Size(1)
                If DG1_Type = 0 Then
                    If OpenHistory = False And UUID <> "" Then
                        ' Doubling each single quote keeps the UUID inside the SQL string literal,
                        ' so a quote in the value cannot close it early.
                        Read_To_DataSet("SELECT * FROM [Stock_M] Where M_UUID = '" & Replace(UUID, "'", "''") & "' And [Num] > 0 Order By [Num]", "Stock_M", DS)

                    ElseIf OpenHistory = False And UUID = "" Then
                        ' With no UUID and no history, the rows come from Stock_V filtered on
                        ' Number = 0. They still go into the table named Stock_M, so the copy loop
                        ' below reads them unchanged.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_M", DS)
                    Else
                        ' History mode reads every Stock_M row with Num above 0, with no UUID
                        ' filter.
                        Read_To_His_DataSet("SELECT * FROM [Stock_M] Where [Num] > 0 Order By [Num]", "Stock_M", DS)
                    End If

                    ' The grid is empty at this point, so RowCount + 1 makes RCSQL the index of
                    ' the new row. A table with no rows gives ICSQL = -1, and the loop does not
                    ' run.
                    ICSQL = DS.Tables("Stock_M").Rows.Count - 1
                    For RCSQL = 0 To ICSQL
                        .RowCount += 1
                        .Rows(RCSQL).HeaderCell.Value = (RCSQL + 1).ToString
                        .Item(0, RCSQL).Value = DS.Tables("Stock_M").Rows(RCSQL)("Name").ToString
                        .Item(1, RCSQL).Value = DS.Tables("Stock_M").Rows(RCSQL)("Qty").ToString
                        .Item(2, RCSQL).Value = DS.Tables("Stock_M").Rows(RCSQL)("UPrice").ToString
                        ' Val keeps only the leading numeric part of the text, and gives 0 for an
                        ' empty value, so column 3 always holds a number.
                        .Item(3, RCSQL).Value = Val(DS.Tables("Stock_M").Rows(RCSQL)("Total").ToString)
                        .Item(4, RCSQL).Value = DS.Tables("Stock_M").Rows(RCSQL)("Note").ToString
                    Next
                    ' Clearing after the copy leaves the Stock_M table empty for the next load
                    ' under that name.
                    DS.Tables("Stock_M").Clear()
                Else
                    ' Whether Users_Check(11) is true decides whether rows come from Stock_G0 or
                    ' Stock_G1. Each query drops rows whose TypeE is 'X'.
                    If OpenHistory = False And UUID <> "" Then
                        If Users_Check(11) = True Then
                            Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    ElseIf OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        If Users_Check(11) = True Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    End If

                    ' Both DG1 layouts below read the same Stock_G table. DG1_Type = 1 fills 25
                    ' columns (0 to 24), and any other nonzero type fills 11.
                    ICSQL = DS.Tables("Stock_G").Rows.Count - 1
                    For RCSQL = 0 To ICSQL
                        .RowCount += 1
                        .Rows(RCSQL).HeaderCell.Value = (RCSQL + 1).ToString
                        If DG1_Type = 1 Then
                            .Item(0, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Stock").ToString
                            .Item(1, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("SGroup").ToString
                            .Item(2, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Code").ToString
                            .Item(3, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Name").ToString
                            .Item(4, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("BarCode").ToString
                            .Item(5, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Mensure").ToString
                            .Item(6, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Color").ToString
                            If Users_Check(11) = True Then
                                .Item(7, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString
                            Else
                                ' Without Users_Check(11), Serial holds two parts split at the
                                ' first "*": "A12*B34" puts "A12" in column 7 and "B34" (at most
                                ' 30 characters) in column 24. With no "*", column 7 gets the whole
                                ' serial and column 24 is left blank.
                                If DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString.IndexOf("*") = -1 Then
                                    .Item(7, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString
                                Else
                                    ' IndexOf is zero-based and Mid is one-based. For "A12*B34",
                                    ' IndexOf gives 3, so Mid(…, 1, 3) is "A12" and Mid(…, 5, 30)
                                    ' starts at "B".
                                    .Item(7, RCSQL).Value = Mid(DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString.IndexOf("*"))
                                    .Item(24, RCSQL).Value = Mid(DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString, DS.Tables("Stock_G").Rows(RCSQL)("Serial").ToString.IndexOf("*") + 2, 30)
                                End If
                            End If
                            .Item(8, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Qty").ToString
                            .Item(9, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Type").ToString
                            .Item(10, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Discount").ToString
                            .Item(11, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("UPrice").ToString
                            .Item(12, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("VAT").ToString
                            .Item(13, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("TVAT").ToString)
                            ' Values are strings, so they are converted to numbers before
                            ' subtracting. When Inv_Rec.Check(27) is true, column 14 holds Total
                            ' minus TVAT rounded to Users_Digits (Total 115, TVAT 15 gives 100);
                            ' otherwise it holds Total. Column 15 always holds Total.
                            If Inv_Rec.Check(27) = True Then
                                .Item(14, RCSQL).Value = Math.Round(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString - DS.Tables("Stock_G").Rows(RCSQL)("TVAT").ToString, Users_Digits)
                            Else
                                .Item(14, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString)
                            End If
                            .Item(15, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString)
                            .Item(16, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Note").ToString
                            ' Dates are shown as text in yyyy/MM/dd form. For example, a Date1 of
                            ' 5 March 2024 becomes "2024/03/05".
                            .Item(17, RCSQL).Value = Format(CDate(DS.Tables("Stock_G").Rows(RCSQL)("Date1").ToString), "yyyy/MM/dd")
                            .Item(18, RCSQL).Value = Format(CDate(DS.Tables("Stock_G").Rows(RCSQL)("Date2").ToString), "yyyy/MM/dd")
                            ' Column 19 uses the QtyNow field whose Type1, Type2 or Type3 matches
                            ' the unit in column 9, checked in that order, rounded to 3 decimals.
                            ' If the unit is "Box" and only Type2 is "Box", QtyNow2 is used. If
                            ' none match, the cell stays empty.
                            If DS.Tables("Stock_G").Rows(RCSQL)("Type1").ToString = .Item(9, RCSQL).Value Then
                                .Item(19, RCSQL).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(RCSQL)("QtyNow1").ToString), 3)
                            ElseIf DS.Tables("Stock_G").Rows(RCSQL)("Type2").ToString = .Item(9, RCSQL).Value Then
                                .Item(19, RCSQL).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(RCSQL)("QtyNow2").ToString), 3)
                            ElseIf DS.Tables("Stock_G").Rows(RCSQL)("Type3").ToString = .Item(9, RCSQL).Value Then
                                .Item(19, RCSQL).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(RCSQL)("QtyNow3").ToString), 3)
                            End If
                            ' Read_NameE is given the code from column 2 and the unit from column
                            ' 9, which are already filled for this row.
                            .Item(20, RCSQL).Value = Read_NameE(.Item(2, RCSQL).Value, .Item(9, RCSQL).Value)
                            .Item(22, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("SolRet").ToString
                            .Item(23, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("TypeE").ToString
                            ' The Gather text is converted to Boolean. When it is true, the TypeE
                            ' just written is replaced with "X", so a row can show "X" even though
                            ' the query left out rows stored with TypeE 'X'.
                            If DS.Tables("Stock_G").Rows(RCSQL)("Gather").ToString = True Then
                                .Item(23, RCSQL).Value = "X"
                            End If
                            ' Column 21 takes whatever tKg holds at this point, which is read
                            ' after Read_NameE has run for this row.
                            .Item(21, RCSQL).Value = tKg
                            ' Called with the row index once every cell of the row is filled.
                            Colors_DG(RCSQL)
                        Else
                            ' Compact layout for any DG1_Type other than 0 or 1. Columns 8 and 9
                            ' follow the same net and gross pattern as layout 1, but the switch is
                            ' Sum_Rec.Check(14).
                            .Item(0, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Name").ToString
                            .Item(1, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Mensure").ToString
                            .Item(2, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Color").ToString
                            .Item(3, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Qty").ToString
                            .Item(4, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Type").ToString
                            .Item(5, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("UPrice").ToString
                            .Item(6, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("VAT").ToString
                            .Item(7, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("TVAT").ToString)
                            If Sum_Rec.Check(14) = True Then
                                .Item(8, RCSQL).Value = Math.Round(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString - DS.Tables("Stock_G").Rows(RCSQL)("TVAT").ToString, Users_Digits)
                            Else
                                .Item(8, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString)
                            End If
                            .Item(9, RCSQL).Value = Val(DS.Tables("Stock_G").Rows(RCSQL)("Total").ToString)
                            .Item(10, RCSQL).Value = DS.Tables("Stock_G").Rows(RCSQL)("Note").ToString
                        End If
                    Next
                    DS.Tables("Stock_G").Clear()
                End If
                ' Fifty blank rows are added after the loaded rows. The DG1 copy under Index 4
                ' skips these rows because their column 2 is empty.
                .RowCount += 50
            End With
        ElseIf Index = 2 Then
            With DG2
                ICSQL = .RowCount - 1
                For RCSQL = 0 To ICSQL
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                ' Same three-way source choice as DG1. The UUID and history queries leave out
                ' ACC_E rows whose RMoney is 'Expenses'.
                If OpenHistory = False And UUID <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                ElseIf OpenHistory = False And UUID = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                End If

                ICSQL = DS.Tables("ACC_E").Rows.Count - 1
                For RCSQL = 0 To ICSQL
                    .RowCount += 1
                    .Rows(RCSQL).HeaderCell.Value = (RCSQL + 1).ToString
                    ' Columns 0 and 1 go through Val, so they hold numbers, and an empty field
                    ' becomes 0.
                    .Item(0, RCSQL).Value = Val(DS.Tables("ACC_E").Rows(RCSQL)("Maden").ToString)
                    .Item(1, RCSQL).Value = Val(DS.Tables("ACC_E").Rows(RCSQL)("Daen").ToString)
                    .Item(2, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Code").ToString
                    .Item(3, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Name").ToString
                    .Item(4, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("CCode").ToString
                    .Item(5, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Customer").ToString
                    .Item(6, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Note").ToString
                    .Item(7, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Money").ToString
                    .Item(8, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("SolM").ToString
                    .Item(9, RCSQL).Value = Format(CDate(DS.Tables("ACC_E").Rows(RCSQL)("Date").ToString), "yyyy/MM/dd")
                    .Item(10, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("SNumDoc").ToString
                    .Item(11, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("NumDoc").ToString
                    .Item(12, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("Type").ToString
                    .Item(13, RCSQL).Value = DS.Tables("ACC_E").Rows(RCSQL)("RMoney").ToString
                Next
                ' The blank rows are appended before the table is cleared. The order does not
                ' matter here, because the loop has already copied every row.
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
            'IN CON
        ElseIf Index = 3 Or Index = 4 Then
            ' DB_NameF starts at the current DataName, so the loop below calls Check_DatabaseName
            ' only when a Stock_I row names a different database. NAddDB_NameF records that such a
            ' call was made.
            Dim DB_NameF As String = DataName
            Dim NAddDB_NameF As Boolean = False
            If Index = 3 Then
                With DG3
                    ICSQL = .RowCount - 1
                    For RCSQL = 0 To ICSQL
                        .Rows.RemoveAt(0)
                    Next
                End With
            Else
                With DG4
                    ICSQL = .RowCount - 1
                    For RCSQL = 0 To ICSQL
                        .Rows.RemoveAt(0)
                    Next
                End With
                With DG5
                    ICSQL = .RowCount - 1
                    For RCSQL = 0 To ICSQL
                        .Rows.RemoveAt(0)
                    Next
                End With
                DG_Size(5)
                ' Index 4 resets the running totals and their text boxes to 0 before any invoice
                ' is added.
                SPTotal = 0
                SSTotal = 0
                SProfit = 0
                PTotal.Text = 0
                STotal.Text = 0
                Profit.Text = 0
                ' Only DG1 layout 1 is copied into DG5. DG1 must already be loaded by Ref(1), or
                ' DG5 stays empty.
                If DG1_Type = 1 Then
                    With DG1
                        For I = 0 To .RowCount - 1
                            ' Rows with an empty column 2 are skipped, which includes the 50
                            ' padding rows. Each copied row takes columns 1, 2, 3, 8 and 9, with 0
                            ' in DG5 column 5 and a copy of the quantity in column 6.
                            If .Item(2, I).Value <> "" Then
                                DG5.RowCount += 1
                                DG5.Rows(DG5.RowCount - 1).HeaderCell.Value = DG5.RowCount.ToString
                                DG5.Item(0, DG5.RowCount - 1).Value = .Item(1, I).Value
                                DG5.Item(1, DG5.RowCount - 1).Value = .Item(2, I).Value
                                DG5.Item(2, DG5.RowCount - 1).Value = .Item(3, I).Value
                                DG5.Item(3, DG5.RowCount - 1).Value = .Item(8, I).Value
                                DG5.Item(4, DG5.RowCount - 1).Value = .Item(9, I).Value
                                DG5.Item(5, DG5.RowCount - 1).Value = 0
                                DG5.Item(6, DG5.RowCount - 1).Value = .Item(8, I).Value
                            End If
                        Next
                    End With
                End If
            End If
            ' For Index 4, DG5 was already sized above, so this call sizes DG4.
            DG_Size(Index)
            ' The rows are sorted by Note first, so rows that name the same database sit next to
            ' each other. With Notes A, A, B, Check_DatabaseName runs at the first A (if A differs
            ' from DataName) and again at B. SDesc holds the UUID of a Stock_F row.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -8 And I_UUID = '" & Replace(UUID, "'", "''") & "' Order By [Note], [SDesc]", "Stock_I", DS)
            For I = 0 To DS.Tables("Stock_I").Rows.Count - 1
                If DB_NameF <> DS.Tables("Stock_I").Rows(I)("Note").ToString Then
                    DB_NameF = DS.Tables("Stock_I").Rows(I)("Note").ToString
                    Check_DatabaseName(DB_NameF, True)
                    NAddDB_NameF = True
                End If
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(DS.Tables("Stock_I").Rows(I)("SDesc").ToString, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' When the form's invoice-number box is not empty, only invoices whose NoInv
                    ' matches it are kept. The table is cleared before Continue For because the
                    ' Clear at the end of the loop body is skipped.
                    If Index = 3 And ArONoInv.Text <> "" And ArONoInv.Text <> DS.Tables("Stock_F").Rows(0)("NoInv").ToString Then
                        DS.Tables("Stock_F").Clear()
                        Continue For
                    ElseIf Index = 4 And ArINoInv.Text <> "" And ArINoInv.Text <> DS.Tables("Stock_F").Rows(0)("NoInv").ToString Then
                        DS.Tables("Stock_F").Clear()
                        Continue For
                    End If
                    If Index = 3 Then
                        ' The first Stock_F row's CodeInv decides whether it is added. DG3 takes
                        ' codes 11 to 15 and 27 to 31; for example, 29 is added and 20 is not.
                        If (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 11 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 15) Or (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 27 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 31) Then
                            Add_To_Contract_DG34(DG3, DG5, DS, 1, DB_NameF, PTotal.Text, STotal.Text, SPTotal, SSTotal, SProfit, CodeInv)
                        End If
                    Else
                        ' DG4 takes codes 0 to 8, 23 to 26 and 33 to 37. Val gives 0 for an empty
                        ' CodeInv, so such a row passes the 0 to 8 test.
                        If (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 0 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 8) Or (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 23 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 26) Or (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 33 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 37) Then
                            Add_To_Contract_DG34(DG4, DG5, DS, 2, DB_NameF, PTotal.Text, STotal.Text, SPTotal, SSTotal, SProfit, CodeInv)
                        End If
                    End If
                End If
                DS.Tables("Stock_F").Clear()

            Next
            DS.Tables("Stock_I").Clear()
            ' Check_DatabaseName is called with MyDataName if any switch happened in the loop, or
            ' if DataName already differed from MyDataName before it.
            If NAddDB_NameF = True Or MyDataName <> DataName Then
                Check_DatabaseName(MyDataName, True)
            End If
            If Index = 3 Then
                ' DG3 gets no padding rows, so a count of 0 means no invoice was added. Print and
                ' export are then disabled; otherwise both follow Users_EmpChk(85).
                If DG3.RowCount = 0 Then
                    OCmdPrint.Enabled = False
                    OCmdXls.Enabled = False
                Else
                    OCmdPrint.Enabled = Users_EmpChk(85)
                    OCmdXls.Enabled = Users_EmpChk(85)
                End If
                ' New is disabled when there is no invoice number, the form's Tag is "Freeze", or
                ' there is no UUID. Otherwise OLCodeInv picks the rights check: 12 uses
                ' Users_CheckL(113), and 27 or more uses 123.
                If ONoInv.Text = "" Or Me.Tag = "Freeze" Or UUID = "" Then
                    OCmdNew.Enabled = False
                Else
                    If Val(OLCodeInv.Text) < 27 Then
                        OCmdNew.Enabled = Users_CheckL(113)
                    Else
                        OCmdNew.Enabled = Users_CheckL(123)
                    End If
                End If
            Else
                If DG4.RowCount = 0 Then
                    ICmdPrint.Enabled = False
                    ICmdXls.Enabled = False
                Else
                    ICmdPrint.Enabled = Users_EmpChk(85)
                    ICmdXls.Enabled = Users_EmpChk(85)
                End If
                If DG5.RowCount = 0 Then
                    I_CmdPrint.Enabled = False
                    I_CmdXls.Enabled = False
                Else
                    I_CmdPrint.Enabled = Users_EmpChk(85)
                    I_CmdXls.Enabled = Users_EmpChk(85)
                End If
                If INoInv.Text = "" Or Me.Tag = "Freeze" Or UUID = "" Then
                    ICmdNew.Enabled = False
                Else
                    ' ILCodeInv 0 or 2 uses Users_CheckL(53), 1 or 3 uses 63, values above 3 and
                    ' below 7 use 73, and anything else uses 123. For example, 5 maps to 73 and 8
                    ' maps to 123.
                    If Val(ILCodeInv.Text) = 0 Or Val(ILCodeInv.Text) = 2 Then
                        ICmdNew.Enabled = Users_CheckL(53)
                    ElseIf Val(ILCodeInv.Text) = 1 Or Val(ILCodeInv.Text) = 3 Then
                        ICmdNew.Enabled = Users_CheckL(63)
                    ElseIf Val(ILCodeInv.Text) > 3 And Val(ILCodeInv.Text) < 7 Then
                        ICmdNew.Enabled = Users_CheckL(73)
                    Else
                        ICmdNew.Enabled = Users_CheckL(123)
                    End If
                End If
                ' Each total is the box's current value read with Val, plus the sum built up in
                ' the loop.
                PTotal.Text = Val(PTotal.Text) + SPTotal
                STotal.Text = Val(STotal.Text) + SSTotal
                If Users_Check(33) = True Then
                    ' Users_Check(33) decides whether the totals are divided or multiplied by
                    ' SolM. A total of 200 with SolM 4 gives 50 when dividing and 800 when
                    ' multiplying.
                    PTotal.Text = Math.Round(Val(PTotal.Text) / Val(SolM.Text), Users_Digits)
                    STotal.Text = Math.Round(Val(STotal.Text) / Val(SolM.Text), Users_Digits)
                Else
                    PTotal.Text = Math.Round(Val(PTotal.Text) * Val(SolM.Text), Users_Digits)
                    STotal.Text = Math.Round(Val(STotal.Text) * Val(SolM.Text), Users_Digits)
                End If
                ' Profit uses the loop sums, not the box values: (SProfit + SSTotal - SPTotal)
                ' converted by SolM, minus SolH. When Con_Rec.Check(7) is false, Discount is
                ' subtracted as well. For example, 10 + 300 - 200 = 110, with SolM 1 and SolH 5,
                ' gives 105; with Discount 3 and the check false, it gives 102.
                If Users_Check(33) = True And Con_Rec.Check(7) = True Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                ElseIf Users_Check(33) = False And Con_Rec.Check(7) = True Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                ElseIf Users_Check(33) = True And Con_Rec.Check(7) = False Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                ElseIf Users_Check(33) = False And Con_Rec.Check(7) = False Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                End If
            End If
        End If

    End Sub
End Class
