' Refreshes the form's grids from database tables through one routine, Ref, which is chosen by an
' index. Index 1 fills DG1 with one of three column layouts and Index 2 fills DG2 with entry
' lines. Indexes 3 and 4 gather linked invoice items into DG3 or DG4 and can switch databases
' along the way. Index 4 also rebuilds DG5 from DG1 and computes the purchase, sale and profit
' totals. Each branch pulls rows into a named table of the shared DataSet DS, copies them cell by
' cell, and then clears that table.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1, 2, 3 or 4 selects the grid to rebuild, and any other value does nothing. The mode
    ''' flags OpenHistory, UUID and DG1_Type decide where the rows come from: with OpenHistory False
    ''' and a UUID, rows are filtered by that UUID; with OpenHistory False and no UUID, the Stock_V
    ''' query with Number = 0 is used; otherwise the history reader loads the whole table without a
    ''' UUID filter.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' Any runtime error, such as a CDate on a date string that cannot be parsed, makes
        ' execution go on with the next statement, so that cell or step is skipped and the loops
        ' keep running.
        On Error Resume Next
        Dim I As Integer

        With DG1
            If Index = 1 Then
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next I
                ' Runs after the grid is emptied and before any row is added.
                DG_Size(1)

                ' DG1_Type 0 loads Stock_M into a five-column layout. Any other value loads stock
                ' lines, and DG1_Type 1 then chooses the wide layout below, while other values
                ' choose the compact one.
                If DG1_Type = 0 Then
                    If OpenHistory = False And UUID <> "" Then
                        ' Single quotes in UUID are doubled so that the value stays inside the SQL
                        ' string literal.
                        Read_To_DataSet("SELECT * FROM [Stock_M] Where M_UUID = '" & Replace(UUID, "'", "''") & "' And [Num] > 0 Order By [Num]", "Stock_M", DS)
                    ElseIf OpenHistory = False And UUID = "" Then
                        ' Whatever this query returns goes into the table named Stock_M, so the
                        ' loop below reads it in the same way.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_M", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [Stock_M] Where [Num] > 0 Order By [Num]", "Stock_M", DS)
                    End If


                    For I = 0 To DS.Tables("Stock_M").Rows.Count - 1
                        .RowCount += 1
                        ' Row headers show 1-based line numbers, for example "1" for row 0.
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        .Item(0, I).Value = DS.Tables("Stock_M").Rows(I)("Name").ToString
                        .Item(1, I).Value = DS.Tables("Stock_M").Rows(I)("Qty").ToString
                        .Item(2, I).Value = DS.Tables("Stock_M").Rows(I)("UPrice").ToString
                        ' Val turns Total into a number, so a blank or non-numeric value becomes
                        ' 0.
                        .Item(3, I).Value = Val(DS.Tables("Stock_M").Rows(I)("Total").ToString)
                        .Item(4, I).Value = DS.Tables("Stock_M").Rows(I)("Note").ToString
                    Next I
                    ' DS is shared between branches and calls, so the named table is emptied once
                    ' it has been copied.
                    DS.Tables("Stock_M").Clear()
                Else


                    If OpenHistory = False And UUID <> "" Then
                        ' Users_Check(11) chooses between Stock_G0 and Stock_G1. Both are loaded
                        ' into the same table name Stock_G, so the copy loop does not depend on
                        ' which one was read.
                        If Users_Check(11) Then
                            Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    ElseIf OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        If Users_Check(11) Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    End If

                    For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        .RowCount += 1
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        ' This wide layout uses columns 0 to 24 and is the only one that fills DG5
                        ' later, in Index 4.
                        If DG1_Type = 1 Then
                            .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                            .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                            .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                            .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                            .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                            .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                            .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                            ' When Users_Check(11) is False, a Serial holding "*" is split. For
                            ' "ABC*XYZ", IndexOf gives 3, so Mid(s, 1, 3) puts "ABC" in column 7,
                            ' and Mid(s, 3 + 2, 30) starts at 1-based position 5 and puts "XYZ",
                            ' up to 30 characters, in column 24.
                            If Users_Check(11) Then
                                .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                            Else
                                If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                                    .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                                Else
                                    .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                                    .Item(24, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2, 30)
                                End If
                            End If
                            .Item(8, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                            .Item(9, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                            .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("Discount").ToString
                            .Item(11, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                            .Item(12, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                            .Item(13, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                            ' When Inv_Rec.Check(27) is set, column 14 shows Total minus TVAT,
                            ' rounded to Users_Digits. The strings are converted implicitly, so
                            ' Total 115 and TVAT 15 give 100. Otherwise column 14 equals Total,
                            ' which column 15 always shows.
                            If Inv_Rec.Check(27) Then
                                .Item(14, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits)
                            Else
                                .Item(14, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                            End If
                            .Item(15, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                            .Item(16, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                            .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "dd/MM/yyyy")
                            .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "dd/MM/yyyy")
                            ' The row's Type value in column 9 is matched against Type1, Type2 and
                            ' Type3 in that order, and the first match supplies QtyNow1, QtyNow2
                            ' or QtyNow3, rounded to 3 decimals. When nothing matches, column 19
                            ' stays empty.
                            If DS.Tables("Stock_G").Rows(I)("Type1").ToString = .Item(9, I).Value Then
                                .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3)
                            ElseIf DS.Tables("Stock_G").Rows(I)("Type2").ToString = .Item(9, I).Value Then
                                .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3)
                            ElseIf DS.Tables("Stock_G").Rows(I)("Type3").ToString = .Item(9, I).Value Then
                                .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
                            End If
                            ' Looks up the name using the code in column 2 and the type in column
                            ' 9, so both must already be set.
                            .Item(20, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                            .Item(22, I).Value = DS.Tables("Stock_G").Rows(I)("SolRet").ToString
                            .Item(23, I).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                            ' Gather is converted to Boolean, and a true value replaces the TypeE
                            ' text in column 23 with "X".
                            If DS.Tables("Stock_G").Rows(I)("Gather").ToString Then .Item(23, I).Value = "X"
                            ' Column 21 takes whatever tKg holds after this row's Read_NameE call.
                            .Item(21, I).Value = tKg
                            Colors_DG(I)
                        Else
                            .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                            .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                            .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                            .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                            .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                            .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                            .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                            .Item(7, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                            ' The compact layout uses the same net-of-VAT rule, but under
                            ' Sum_Rec.Check(14).
                            If Sum_Rec.Check(14) Then
                                .Item(8, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits)
                            Else
                                .Item(8, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                            End If
                            .Item(9, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                            .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                        End If
                    Next I
                    DS.Tables("Stock_G").Clear()
                End If


                ' Adds 50 blank rows after the loaded lines. Rows with an empty code are skipped
                ' later when DG5 is built.
                .RowCount += 50
            ElseIf Index = 2 Then
                With DG2
                    For I = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next I
                    DG_Size(2)

                    If OpenHistory = False And UUID <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    ElseIf OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                    For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        .RowCount += 1
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        ' Maden and Daen are stored as numbers, so blanks become 0.
                        .Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString)
                        .Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString)
                        .Item(2, I).Value = DS.Tables("ACC_E").Rows(I)("Code").ToString
                        .Item(3, I).Value = DS.Tables("ACC_E").Rows(I)("Name").ToString
                        .Item(4, I).Value = DS.Tables("ACC_E").Rows(I)("CCode").ToString
                        .Item(5, I).Value = DS.Tables("ACC_E").Rows(I)("Customer").ToString
                        .Item(6, I).Value = DS.Tables("ACC_E").Rows(I)("Note").ToString
                        .Item(7, I).Value = DS.Tables("ACC_E").Rows(I)("Money").ToString
                        .Item(8, I).Value = DS.Tables("ACC_E").Rows(I)("SolM").ToString
                        ' CDate reads the stored text using the current culture and then displays
                        ' it as day/month/year.
                        .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "dd/MM/yyyy")
                        .Item(10, I).Value = DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString
                        .Item(11, I).Value = DS.Tables("ACC_E").Rows(I)("NumDoc").ToString
                        .Item(12, I).Value = DS.Tables("ACC_E").Rows(I)("Type").ToString
                        .Item(13, I).Value = DS.Tables("ACC_E").Rows(I)("RMoney").ToString
                    Next I
                    ' As in DG1, 50 blank rows follow the loaded lines.
                    .RowCount += 50
                    DS.Tables("ACC_E").Clear()
                End With
            ElseIf Index = 3 Or Index = 4 Then
                ' DBName tracks which database is currently selected, starting from DataName.
                ' NextData records whether the loop below switched to another one.
                Dim DBName As String = DataName
                Dim NextData As Boolean = False
                If Index = 3 Then
                    For I = 0 To DG3.RowCount - 1
                        DG3.Rows.RemoveAt(0)
                    Next I
                Else
                    For I = 0 To DG4.RowCount - 1
                        DG4.Rows.RemoveAt(0)
                    Next I
                    For I = 0 To DG5.RowCount - 1
                        DG5.Rows.RemoveAt(0)
                    Next I
                    ' Index 4 also resets DG5 and the three accumulators and shows 0 in the total
                    ' boxes, because the loop below and the sums at the end build them up again.
                    DG_Size(5)
                    SPTotal = 0
                    SSTotal = 0
                    SProfit = 0
                    PTotal.Text = 0
                    STotal.Text = 0
                    Profit.Text = 0
                    If DG1_Type = 1 Then
                        ' Only the wide DG1 layout is copied. DG5 receives group, code, name,
                        ' quantity, type, 0 and quantity again. Blank rows, including the 50
                        ' padding rows, are skipped because an empty cell compares equal to "".
                        For I = 0 To DG1.RowCount - 1
                            If DG1.Item(2, I).Value <> "" Then
                                DG5.RowCount += 1
                                ' The header is read after the increment, so the first copied row
                                ' is labelled "1".
                                DG5.Rows(DG5.RowCount - 1).HeaderCell.Value = DG5.RowCount.ToString
                                DG5.Item(0, DG5.RowCount - 1).Value = DG1.Item(1, I).Value
                                DG5.Item(1, DG5.RowCount - 1).Value = DG1.Item(2, I).Value
                                DG5.Item(2, DG5.RowCount - 1).Value = DG1.Item(3, I).Value
                                DG5.Item(3, DG5.RowCount - 1).Value = DG1.Item(8, I).Value
                                DG5.Item(4, DG5.RowCount - 1).Value = DG1.Item(9, I).Value
                                DG5.Item(5, DG5.RowCount - 1).Value = 0
                                DG5.Item(6, DG5.RowCount - 1).Value = DG1.Item(8, I).Value
                            End If
                        Next I
                    End If
                End If

                DG_Size(Index)
                ' Ordering by Note keeps the links that point to the same database together, so
                ' Check_DatabaseName runs only when Note changes. For example, notes A, A, B cause
                ' two switches, not three.
                Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -8 And I_UUID = '" & Replace(UUID, "'", "''") & "' Order By [Note], [SDesc]", "Stock_I", DS)

                For I = 0 To DS.Tables("Stock_I").Rows.Count - 1
                    If DBName <> DS.Tables("Stock_I").Rows(I)("Note").ToString Then
                        DBName = DS.Tables("Stock_I").Rows(I)("Note").ToString
                        Check_DatabaseName(DBName, True)
                        NextData = True
                    End If

                    ' SDesc of the link row is used as the UUID of the Stock_F header to read.
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(DS.Tables("Stock_I").Rows(I)("SDesc").ToString, "'", "''") & "'", "Stock_F", DS)

                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        ' A non-empty ArONoInv or ArINoInv limits the results to the invoice with
                        ' that NoInv. Stock_F is cleared before Continue For because the Clear at
                        ' the end of the loop is skipped.
                        If Index = 3 And ArONoInv.Text <> "" And ArONoInv.Text <> DS.Tables("Stock_F").Rows(0)("NoInv").ToString Then
                            DS.Tables("Stock_F").Clear()
                            Continue For
                        ElseIf Index = 4 And ArINoInv.Text <> "" And ArINoInv.Text <> DS.Tables("Stock_F").Rows(0)("NoInv").ToString Then
                            DS.Tables("Stock_F").Clear()
                            Continue For
                        End If
                        If Index = 3 Then
                            ' DG3 accepts only headers whose CodeInv is in 11 to 15 or 27 to 31.
                            ' The call passes 1 together with the target grid, DG5, DS, the
                            ' current DBName, the total fields and the accumulators.
                            If (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 11 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 15) Or
                                                     (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 27 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 31) Then
                                Add_To_Contract_DG34(DG3, DG5, DS, 1, DBName, PTotal.Text, STotal.Text, SPTotal, SSTotal, SProfit, CodeInv)
                            End If
                        Else
                            ' DG4 accepts CodeInv values in 0 to 8, 23 to 26 or 33 to 37, and
                            ' passes 2 instead of 1.
                            If (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 0 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 8) Or
                                                      (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 23 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 26) Or
                                                      (Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 33 And Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) <= 37) Then
                                Add_To_Contract_DG34(DG4, DG5, DS, 2, DBName, PTotal.Text, STotal.Text, SPTotal, SSTotal, SProfit, CodeInv)
                            End If
                        End If
                    End If
                    DS.Tables("Stock_F").Clear()
                Next I
                DS.Tables("Stock_I").Clear()

                ' Switches back to MyDataName when the loop changed databases or when MyDataName
                ' already differed from DataName at entry.
                If NextData Or MyDataName <> DataName Then
                    Check_DatabaseName(MyDataName, True)
                End If

                If Index = 3 Then
                    ' Print and export are enabled only when the grid has rows, and then only if
                    ' Users_EmpChk(85) allows it.
                    If DG3.RowCount = 0 Then
                        OCmdPrint.Enabled = False
                        OCmdXls.Enabled = False
                    Else
                        OCmdPrint.Enabled = Users_EmpChk(85)
                        OCmdXls.Enabled = Users_EmpChk(85)
                    End If
                    ' New is disabled while there is no invoice number, the form's Tag is
                    ' "Freeze", or no UUID is set. Otherwise OLCodeInv below 27 uses permission
                    ' 113, and 27 or above uses 123.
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
                        ' The permission follows ILCodeInv: 0 or 2 uses 53, 1 or 3 uses 63, 4 to 6
                        ' uses 73, and any other value uses 123. For example, 5 gives 73.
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
                    ' Whatever the total boxes hold after the loop is added to the accumulated
                    ' sums. The sum is then divided by SolM when Users_Check(33) is set and
                    ' multiplied by it otherwise. With a sum of 200 and SolM 4, that gives 50 or
                    ' 800.
                    PTotal.Text = Val(PTotal.Text) + SPTotal
                    STotal.Text = Val(STotal.Text) + SSTotal
                    If Users_Check(33) Then
                        PTotal.Text = Math.Round(Val(PTotal.Text) / Val(SolM.Text), Users_Digits)
                        STotal.Text = Math.Round(Val(STotal.Text) / Val(SolM.Text), Users_Digits)
                    Else
                        PTotal.Text = Math.Round(Val(PTotal.Text) * Val(SolM.Text), Users_Digits)
                        STotal.Text = Math.Round(Val(STotal.Text) * Val(SolM.Text), Users_Digits)
                    End If
                    ' Profit is built from the accumulators, not the boxes: SProfit + SSTotal -
                    ' SPTotal, converted with SolM in the same direction as the totals, minus
                    ' SolH. When Con_Rec.Check(7) is not set, Discount is subtracted as well. For
                    ' example, 10 + 100 - 70 = 40, then with SolM 1 and SolH 5 the result is 35,
                    ' or 32 with a Discount of 3.
                    If Users_Check(33) And Con_Rec.Check(7) Then
                        Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                    ElseIf Not Users_Check(33) And Con_Rec.Check(7) Then
                        Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                    ElseIf Users_Check(33) And Not Con_Rec.Check(7) Then
                        Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                    ElseIf Not Users_Check(33) And Not Con_Rec.Check(7) Then
                        Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                    End If

                End If
            End If
        End With
    End Sub
End Class
