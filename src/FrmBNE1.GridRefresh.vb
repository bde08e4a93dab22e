' Ref(Index) reloads one of the form's grids from the database, chosen by Index. Index 1 fills the
' header totals and two stock summaries, DG1 by warehouse and DG6 by date, and rebuilds the Stock
' combo that Index 3 later reads. Index 2 and Index 4 list Stock_C rows, Index 3 builds a
' colour-by-unit matrix for the selected warehouse, and Index 5 fills a fixed price table. Every
' branch shares the form-level DataSet DS: a query fills a named table, its rows are copied into
' controls, and the table is then cleared. OpenHistory switches reads to Read_To_His_DataSet and
' drops the UUID filter.
Imports ACCOUNT.MdlConnection
Imports System.Data.SQLite
Imports System.Text.Json
Imports System.Text.Json.Serialization

Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index selects the grid to refresh; only the values 1 to 5 are handled, and any other value
    ''' returns without touching a control.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' Any statement that raises an error is skipped and execution carries on with the next
        ' one. A failing conversion or lookup therefore leaves that cell or label unchanged
        ' instead of stopping the refresh.
        On Error Resume Next
        If Index = 1 Then
            ' The combo is emptied here because the loop over the per-warehouse rows below adds
            ' each warehouse name again.
            Stock.Items.Clear()
            ' The bound RowCount - 1 is fixed when the loop starts, and the loop always removes
            ' row 0, so each pass drops the current first row until that many rows are gone.
            For i = 0 To DG1.RowCount - 1
                DG1.Rows.RemoveAt(0)
            Next
            For i = 0 To DG6.RowCount - 1
                DG6.Rows.RemoveAt(0)
            Next
            ' In normal mode only the StockAB row whose UUID matches the form's UUID is read; in
            ' history mode the whole StockAB table is read through the history reader.
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM StockAB Where [UUID] = '" & UUID & "'", "StockAB", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM StockAB", "StockAB", DS)
            End If
            ' Column 13 holds the warehouse name in DG1 and the date in DG6; setting it to Fill
            ' lets it take the leftover width.
            DG1.Columns(13).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DG6.Columns(13).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            'Main
            If DS.Tables("StockAB").Rows.Count > 0 Then
                Dim tbl As String = ""
                Dim Stock_Name As String = ""
                Dim Changing As String = ""
                ' Column names are built by prefixing US. If US held "A", this reads column
                ' "AFNum1", and the B_ labels below read "B_AFNum1". Only row 0 is used, even when
                ' history mode returns several rows.
                FNum1.Text = DS.Tables("StockAB").Rows(0)(US & "FNum1").ToString
                FNum2.Text = DS.Tables("StockAB").Rows(0)(US & "FNum2").ToString
                NumIn1.Text = DS.Tables("StockAB").Rows(0)(US & "NumIn1").ToString
                NumIn2.Text = DS.Tables("StockAB").Rows(0)(US & "NumIn2").ToString
                NumOut1.Text = DS.Tables("StockAB").Rows(0)(US & "NumOut1").ToString
                NumOut2.Text = DS.Tables("StockAB").Rows(0)(US & "NumOut2").ToString
                NumNow1.Text = DS.Tables("StockAB").Rows(0)(US & "NumNow1").ToString
                NumNow2.Text = DS.Tables("StockAB").Rows(0)(US & "NumNow2").ToString
                'B_Đơn vị chính
                B_FNum1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "FNum1").ToString
                B_NumIn1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumIn1").ToString
                B_NumOut1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumOut1").ToString
                B_NumNow1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumNow1").ToString
                '___________Chi tiết________
                If Users_Check(11) = True Then
                    If US = "" Then
                        tbl = "Stock0"
                    Else
                        tbl = "Stock2"
                    End If
                    ' Each result row is one (Stock, G_NumCode) pair with twelve summed
                    ' quantities: first, in, out and now, in three units each. Single quotes in
                    ' SCode.Text are doubled so the text stays inside the SQL literal. The sum
                    ' aliases are identical in both branches, so the copy loop below does not care
                    ' which table was read.
                    Read_To_DataSet("Select [Stock], [G_NumCode], Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [" & tbl & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By [Stock], [G_NumCode] Order By [Stock], [G_NumCode]", "Stock", DS)
                Else
                    If US = "" Then
                        tbl = "Stock1"
                    Else
                        tbl = "Stock3"
                    End If

                    ' Same grouping and aliases as the other branch, so both feed the same "Stock"
                    ' table in DS.
                    Read_To_DataSet("Select [Stock], [G_NumCode], Sum([FQty1]) AS QtyF1, Sum([FQty2]) AS QtyF2, Sum([FQty3]) AS QtyF3, Sum([InQty1]) AS QtyIn1, Sum([InQty2]) AS QtyIn2, Sum([InQty3]) AS QtyIn3, Sum([OutQty1]) AS QtyOut1, Sum([OutQty2]) AS QtyOut2, Sum([OutQty3]) AS QtyOut3, Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [" & tbl & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By [Stock], [G_NumCode] Order By [Stock], [G_NumCode]", "Stock", DS)
                End If


                ' Each result row becomes one DG1 row at the same index i, which assumes DG1 held
                ' no rows after the removals above.
                For i = 0 To DS.Tables("Stock").Rows.Count - 1
                    DG1.RowCount += 1
                    ' The query orders by Stock, so equal names arrive next to each other and
                    ' comparing with the previous name adds each warehouse once. For example, rows
                    ' (K1,0), (K1,1), (K2,0) put K1 and K2 in the combo.
                    If DS.Tables("Stock").Rows(i)("Stock").ToString <> Stock_Name Then
                        Stock_Name = DS.Tables("Stock").Rows(i)("Stock").ToString
                        Stock.Items.Add(DS.Tables("Stock").Rows(i)("Stock").ToString)
                    End If
                    ' Columns 0 to 11 follow the alias order: 0–2 first quantities, 3–5 in, 6–8
                    ' out, 9–11 now. Val turns a NULL sum, read as an empty string, into 0.
                    Add_To_DG(1, i, 0, Val(DS.Tables("Stock").Rows(i)("QtyF1").ToString))
                    Add_To_DG(1, i, 1, Val(DS.Tables("Stock").Rows(i)("QtyF2").ToString))
                    Add_To_DG(1, i, 2, Val(DS.Tables("Stock").Rows(i)("QtyF3").ToString))
                    Add_To_DG(1, i, 3, Val(DS.Tables("Stock").Rows(i)("QtyIn1").ToString))
                    Add_To_DG(1, i, 4, Val(DS.Tables("Stock").Rows(i)("QtyIn2").ToString))
                    Add_To_DG(1, i, 5, Val(DS.Tables("Stock").Rows(i)("QtyIn3").ToString))
                    Add_To_DG(1, i, 6, Val(DS.Tables("Stock").Rows(i)("QtyOut1").ToString))
                    Add_To_DG(1, i, 7, Val(DS.Tables("Stock").Rows(i)("QtyOut2").ToString))
                    Add_To_DG(1, i, 8, Val(DS.Tables("Stock").Rows(i)("QtyOut3").ToString))
                    Add_To_DG(1, i, 9, Val(DS.Tables("Stock").Rows(i)("QtyNow1").ToString))
                    Add_To_DG(1, i, 10, Val(DS.Tables("Stock").Rows(i)("QtyNow2").ToString))
                    Add_To_DG(1, i, 11, Val(DS.Tables("Stock").Rows(i)("QtyNow3").ToString))
                    '___________________Trạng thái_____________________
                    DG1.Item(12, i).Value = ProductStatus2(DS.Tables("Stock").Rows(i)("G_NumCode").ToString)
                    ' Column 12, the line above, shows the status text that ProductStatus2 derives
                    ' from G_NumCode; column 13 repeats the warehouse name for the row.
                    DG1.Item(13, i).Value = DS.Tables("Stock").Rows(i)("Stock").ToString
                Next

                ' Users_Check(8) decides which date column groups the DG6 summary, [Date2] or
                ' [Date]. The same flag is tested again in the copy loop, so the column read back
                ' there matches the one grouped here.
                If Users_Check(8) Then
                    Changing = "[Date2]"
                    DG6.Columns(13).HeaderText = TWarehouses01(54)
                Else
                    Changing = "[Date]"
                    DG6.Columns(13).HeaderText = TWarehouses01(71)
                End If


                If Users_Check(11) = True Then
                    If US = "" Then
                        tbl = "Stock0"
                    Else
                        tbl = "Stock2"
                    End If

                    ' The grouping is now by date and G_NumCode instead of warehouse, giving one
                    ' row per day and status, ordered by date. Bnum is not used here, so every
                    ' status is included.
                    Read_To_DataSet("Select " & Changing & ", G_NumCode, Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [" & tbl & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By " & Changing & ", G_NumCode Order By " & Changing & ", G_NumCode", "Stock", DS)
                Else
                    If US = "" Then
                        tbl = "Stock1"
                    Else
                        tbl = "Stock3"
                    End If

                    Read_To_DataSet("Select " & Changing & ", G_NumCode, Sum([FQty1]) AS QtyF1, Sum([FQty2]) AS QtyF2, Sum([FQty3]) AS QtyF3, Sum([InQty1]) AS QtyIn1, Sum([InQty2]) AS QtyIn2, Sum([InQty3]) AS QtyIn3, Sum([OutQty1]) AS QtyOut1, Sum([OutQty2]) AS QtyOut2, Sum([OutQty3]) AS QtyOut3, Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [" & tbl & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By " & Changing & ", G_NumCode Order By " & Changing & ", G_NumCode", "Stock", DS)
                End If


                ' DG6 is filled exactly like DG1, except that column 13 gets the date instead of
                ' the warehouse name.
                For i = 0 To DS.Tables("Stock").Rows.Count - 1
                    DG6.RowCount += 1
                    Add_To_DG(6, i, 0, Val(DS.Tables("Stock").Rows(i)("QtyF1").ToString))
                    Add_To_DG(6, i, 1, Val(DS.Tables("Stock").Rows(i)("QtyF2").ToString))
                    Add_To_DG(6, i, 2, Val(DS.Tables("Stock").Rows(i)("QtyF3").ToString))
                    Add_To_DG(6, i, 3, Val(DS.Tables("Stock").Rows(i)("QtyIn1").ToString))
                    Add_To_DG(6, i, 4, Val(DS.Tables("Stock").Rows(i)("QtyIn2").ToString))
                    Add_To_DG(6, i, 5, Val(DS.Tables("Stock").Rows(i)("QtyIn3").ToString))
                    Add_To_DG(6, i, 6, Val(DS.Tables("Stock").Rows(i)("QtyOut1").ToString))
                    Add_To_DG(6, i, 7, Val(DS.Tables("Stock").Rows(i)("QtyOut2").ToString))
                    Add_To_DG(6, i, 8, Val(DS.Tables("Stock").Rows(i)("QtyOut3").ToString))
                    Add_To_DG(6, i, 9, Val(DS.Tables("Stock").Rows(i)("QtyNow1").ToString))
                    Add_To_DG(6, i, 10, Val(DS.Tables("Stock").Rows(i)("QtyNow2").ToString))
                    Add_To_DG(6, i, 11, Val(DS.Tables("Stock").Rows(i)("QtyNow3").ToString))
                    '___________________Trạng thái_____________________
                    DG6.Item(12, i).Value = ProductStatus2(DS.Tables("Stock").Rows(i)("G_NumCode").ToString)
                    ' The stored value is parsed with CDate and redisplayed as day/month/year. A
                    ' value CDate cannot parse raises an error, which is skipped, so that cell
                    ' stays empty.
                    If Users_Check(8) = True Then
                        DG6.Item(13, i).Value = Format(CDate(DS.Tables("Stock").Rows(i)("Date2").ToString), "dd/MM/yyyy")
                    Else
                        DG6.Item(13, i).Value = Format(CDate(DS.Tables("Stock").Rows(i)("Date").ToString), "dd/MM/yyyy")
                    End If
                Next
                ' Clearing leaves "Stock" empty for the next call that reads into the same table
                ' name.
                DS.Tables("Stock").Clear()
            End If
            ' StockAB is cleared even when it had no rows, so the next read of this name starts
            ' from an empty table.
            DS.Tables("StockAB").Clear()
        ElseIf Index = 2 Then
            ' DG2 lists the Stock_C rows with NumCode above 0, ordered by Code. Each keeps its
            ' code, name, unit, colour, price tier, quantity, type, unit price and total.
            With DG2
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' Columns 2 and 3 take the same unit and colour captions that label the rows and
                ' columns of the DG3 matrix.
                .Columns(2).HeaderText = TWarehouses01(13)
                .Columns(3).HeaderText = TWarehouses01(17)
                ' As with StockAB, normal mode limits rows to this form's UUID, here held in
                ' C_UUID, while history mode reads all of them.
                If OpenHistory = False Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & UUID & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_C] Where [NumCode] > 0 Order By [Code]", "Stock_C", DS)
                End If

                DG_Size(2)
                ' ACombo2 is refilled before the loop because column 4 is looked up by item index
                ' in it.
                Read_TSale(ACombo2, False)
                For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    .RowCount += 1
                    .Item(0, i).Value = DS.Tables("Stock_C").Rows(i)("Code").ToString
                    .Item(1, i).Value = DS.Tables("Stock_C").Rows(i)("Name").ToString
                    .Item(2, i).Value = DS.Tables("Stock_C").Rows(i)("Mensure").ToString
                    .Item(3, i).Value = DS.Tables("Stock_C").Rows(i)("Color").ToString
                    ' A TPrice of -1 leaves the price-tier cell blank; any other value is used as
                    ' an index into ACombo2. For example, TPrice 2 shows ACombo2's third item. An
                    ' index outside the list raises an error, which is skipped, leaving the cell
                    ' empty.
                    If Val(DS.Tables("Stock_C").Rows(i)("TPrice").ToString) = -1 Then
                        .Item(4, i).Value = ""
                    Else
                        .Item(4, i).Value = ACombo2.Items(CInt(Val(DS.Tables("Stock_C").Rows(i)("TPrice").ToString)))
                    End If
                    .Item(5, i).Value = DS.Tables("Stock_C").Rows(i)("Qty").ToString
                    .Item(6, i).Value = DS.Tables("Stock_C").Rows(i)("Type").ToString
                    .Item(7, i).Value = Val(DS.Tables("Stock_C").Rows(i)("UPrice").ToString)
                    .Item(8, i).Value = Val(DS.Tables("Stock_C").Rows(i)("Total").ToString)
                Next
                ' Fifty empty rows are appended after the loaded ones, giving free rows for new
                ' entries.
                .RowCount += 50
                DS.Tables("Stock_C").Clear()
                ' Every row, loaded or blank, gets a 1-based number in its row header.
                For i = 0 To .RowCount - 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
            End With
        ElseIf Index = 3 Then
            ' DG3 becomes a matrix for the current SCode and the warehouse in Stock.Text. Its
            ' columns are the distinct colours, its rows the distinct units, and each cell holds
            ' three rounded quantities taken from the selected summary.
            With DG3
                Dim tbl As String = ""
                Dim Bnum As String = ""
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' P_Status index 0 applies no filter; index n filters NumCode = n - 1. For
                ' example, index 2 adds " And [NumCode] = 1".
                If P_Status.SelectedIndex > 0 Then
                    Bnum = " And [NumCode] = " & P_Status.SelectedIndex - 1
                End If
                ' The corner cell labels both axes: the first line captions the columns (colours),
                ' the second the rows (units).
                DG3.TopLeftHeaderCell.Value = TWarehouses01(17) & vbNewLine & TWarehouses01(13)
                'Tạo bảng Màu
                Read_To_DataSet("SELECT [Color] FROM [Stock_G] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & Bnum & " Group By [Color]", "Color", DS)
                'Tạo bảng DVT
                Read_To_DataSet("SELECT [Mensure] FROM [Stock_G] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & Bnum & " Group By [Mensure]", "Mensure", DS)
                ' With neither colours nor units found, the column count is set to zero. Otherwise
                ' the grid gets one column per colour and one more row per unit.
                If DS.Tables("Color").Rows.Count = 0 And DS.Tables("Mensure").Rows.Count = 0 Then
                    .ColumnCount = 0
                Else
                    ' ColumnCount is set outright, but RowCount is added to, so the unit rows
                    ' follow whatever rows survived the removal loop.
                    .ColumnCount = DS.Tables("Color").Rows.Count
                    .RowCount += DS.Tables("Mensure").Rows.Count
                End If
                For i = 0 To DS.Tables("Color").Rows.Count - 1
                    .Columns(i).HeaderText = DS.Tables("Color").Rows(i)("Color").ToString
                Next
                For i = 0 To DS.Tables("Mensure").Rows.Count - 1
                    .Rows(i).HeaderCell.Value = DS.Tables("Mensure").Rows(i)("Mensure").ToString
                Next
                ' The header texts now hold the colour and unit names, so the two lookup tables
                ' are no longer needed and are cleared.
                DS.Tables("Color").Clear()
                DS.Tables("Mensure").Clear()
                ' The same status filter is rebuilt against G_NumCode, the column name used by the
                ' Stock0 to Stock3 tables, instead of NumCode in Stock_G.
                If P_Status.SelectedIndex > 0 Then
                    Bnum = " And G_NumCode = " & P_Status.SelectedIndex - 1
                End If
                'Gọi tồn kho
                For k = 0 To .RowCount - 1
                    ' One aggregate query runs per cell. For example, 4 units by 5 colours means
                    ' 20 queries. The colour comes from the column header and the unit from the
                    ' row header, so the headers must be set before this loop.
                    For j = 0 To .ColumnCount - 1
                        If Users_Check(11) = True Then
                            If US = "" Then
                                tbl = "Stock0"
                            Else
                                tbl = "Stock2"
                            End If
                            ' Appending "" turns a header value of Nothing into an empty string
                            ' before Replace. Because the query has SUMs and no GROUP BY, it
                            ' returns exactly one row even when nothing matches, which keeps
                            ' Rows(0) valid; its NULL sums come out of Val as 0.
                            Read_To_DataSet("Select Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [" & tbl & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And G_Color = '" & Replace(.Columns(j).HeaderText, "'", "''") & "' And G_Mensure = '" & Replace(.Rows(k).HeaderCell.Value & "", "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & Bnum, "SStock", DS)
                        Else
                            If US = "" Then
                                tbl = "Stock1"
                            Else
                                tbl = "Stock3"
                            End If
                            Read_To_DataSet("Select Sum([FQty1]) As QtyF1, Sum([FQty2]) As QtyF2, Sum([FQty3]) As QtyF3, Sum([InQty1]) As QtyIn1, Sum([InQty2]) As QtyIn2, Sum([InQty3]) As QtyIn3, Sum([OutQty1]) As QtyOut1, Sum([OutQty2]) As QtyOut2, Sum([OutQty3]) As QtyOut3, Sum([NowQty1]) As QtyNow1, Sum([NowQty2]) As QtyNow2, Sum([NowQty3]) As QtyNow3 From [" & tbl & "] Where [Code] ='" & Replace(SCode.Text, "'", "''") & "' And G_Color = '" & Replace(.Columns(j).HeaderText, "'", "''") & "' And G_Mensure = '" & Replace(.Rows(k).HeaderCell.Value & "", "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & Bnum, "SStock", DS)
                        End If

                        ' The checked option picks the figure shown: first, in, out or now. Each
                        ' of its three unit quantities is rounded to three decimals and passed to
                        ' Add_To_DG together. With no option checked, the cell is not written.
                        If Option1.Checked Then
                            Add_To_DG(3, k, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF3").ToString), 3))
                        ElseIf Option2.Checked Then
                            Add_To_DG(3, k, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn3").ToString), 3))
                        ElseIf Option3.Checked Then
                            Add_To_DG(3, k, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut3").ToString), 3))
                        ElseIf Option4.Checked Then
                            Add_To_DG(3, k, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow3").ToString), 3))
                        End If
                        ' SStock is cleared after every cell so the next cell's single result row
                        ' is again at index 0.
                        DS.Tables("SStock").Clear()
                    Next
                Next
            End With
        ElseIf Index = 4 Then
            ' DG4 lists the Stock_C rows with NumCode 0 and a non-empty Mensure: the unit, name,
            ' colour, a type caption, the unit price, and the raw type value.
            With DG4
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If OpenHistory = False Then
                    ' The NumCode = 0 condition separates these rows from the NumCode > 0 rows
                    ' that branch 2 shows in DG2.
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & UUID & "' And [NumCode] = 0 And [Mensure] <> '' Order By [Code]", "Stock_C", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_C] Where [NumCode] = 0 And [Mensure] <> '' Order By [Code]", "Stock_C", DS)
                End If
                DG_Size(4)
                For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    .RowCount += 1
                    .Item(0, i).Value = DS.Tables("Stock_C").Rows(i)("Mensure").ToString
                    .Item(1, i).Value = DS.Tables("Stock_C").Rows(i)("Name").ToString
                    .Item(2, i).Value = DS.Tables("Stock_C").Rows(i)("Color").ToString
                    ' Type 0, 1 and 2 show the current text of Type1, Type2 and GCode. Any other
                    ' value leaves column 3 empty, and an empty Type is read as 0 by Val, so it
                    ' shows Type1's text.
                    If Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 0 Then
                        .Item(3, i).Value = Type1.Text
                    ElseIf Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 1 Then
                        .Item(3, i).Value = Type2.Text
                    ElseIf Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 2 Then
                        .Item(3, i).Value = GCode.Text
                    End If
                    .Item(4, i).Value = Val(DS.Tables("Stock_C").Rows(i)("UPrice").ToString)
                    ' Column 5 keeps the stored Type value next to the caption in column 3.
                    .Item(5, i).Value = DS.Tables("Stock_C").Rows(i)("Type").ToString
                Next
                ' As in DG2, fifty blank rows are appended and every row is numbered from 1.
                .RowCount += 50
                DS.Tables("Stock_C").Clear()
                For i = 0 To .RowCount - 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
            End With
        ElseIf Index = 5 Then
            ' DG5 is a fixed table of 19 rows that runs no query. It reads row 0 of DS's StockAB
            ' table as it stands when this branch runs, so that table must hold a row by then.
            With DG5
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' The three value columns share the display format kept in Users_Format.
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(2).DefaultCellStyle.Format = Users_Format
                .Columns(3).DefaultCellStyle.Format = Users_Format
                '________________________________________________________________________________________________
                .RowCount += 1
                ' Each row's caption comes from TWarehouses01, index 73 for row 0 up to index 91
                ' for row 18.
                .Item(0, 0).Value = TWarehouses01(73)
                ' Value columns 1, 2 and 3 come from three related fields: here Sale01, Sale11 and
                ' B_Sale01. Rows 0 to 5 follow this pattern with the last digit 1 to 6, and they
                ' are filled only when Users_CheckL(18) is True; otherwise the new row's value
                ' cells stay empty.
                If Users_CheckL(18) = True Then
                    .Item(1, 0).Value = Val(DS.Tables("StockAB").Rows(0)("Sale01").ToString)
                    .Item(2, 0).Value = Val(DS.Tables("StockAB").Rows(0)("Sale11").ToString)
                    .Item(3, 0).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale01").ToString)
                End If
                ' Column 4 records the permission flag that gated the row, so rows shown without
                ' values carry False.
                .Item(4, 0).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 1).Value = TWarehouses01(74)
                If Users_CheckL(18) = True Then
                    .Item(1, 1).Value = Val(DS.Tables("StockAB").Rows(0)("Sale02").ToString)
                    .Item(2, 1).Value = Val(DS.Tables("StockAB").Rows(0)("Sale12").ToString)
                    .Item(3, 1).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale02").ToString)
                End If
                .Item(4, 1).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 2).Value = TWarehouses01(75)
                If Users_CheckL(18) = True Then
                    .Item(1, 2).Value = Val(DS.Tables("StockAB").Rows(0)("Sale03").ToString)
                    .Item(2, 2).Value = Val(DS.Tables("StockAB").Rows(0)("Sale13").ToString)
                    .Item(3, 2).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale03").ToString)
                End If
                .Item(4, 2).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 3).Value = TWarehouses01(76)
                If Users_CheckL(18) = True Then
                    .Item(1, 3).Value = Val(DS.Tables("StockAB").Rows(0)("Sale04").ToString)
                    .Item(2, 3).Value = Val(DS.Tables("StockAB").Rows(0)("Sale14").ToString)
                    .Item(3, 3).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale04").ToString)
                End If
                .Item(4, 3).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 4).Value = TWarehouses01(77)
                If Users_CheckL(18) = True Then
                    .Item(1, 4).Value = Val(DS.Tables("StockAB").Rows(0)("Sale05").ToString)
                    .Item(2, 4).Value = Val(DS.Tables("StockAB").Rows(0)("Sale15").ToString)
                    .Item(3, 4).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale05").ToString)
                End If
                .Item(4, 4).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 5).Value = TWarehouses01(78)
                If Users_CheckL(18) = True Then
                    .Item(1, 5).Value = Val(DS.Tables("StockAB").Rows(0)("Sale06").ToString)
                    .Item(2, 5).Value = Val(DS.Tables("StockAB").Rows(0)("Sale16").ToString)
                    .Item(3, 5).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale06").ToString)
                End If
                .Item(4, 5).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                ' Rows 6 to 13 hold purchase figures (PurF1x/PurF2x, then Pur0x/Pur1x, each with a
                ' B_ partner) and are gated by Users_CheckL(17) instead of 18.
                .Item(0, 6).Value = TWarehouses01(79)
                If Users_CheckL(17) = True Then
                    .Item(1, 6).Value = Val(DS.Tables("StockAB").Rows(0)("PurF11").ToString)
                    .Item(2, 6).Value = Val(DS.Tables("StockAB").Rows(0)("PurF21").ToString)
                    .Item(3, 6).Value = Val(DS.Tables("StockAB").Rows(0)("B_PurF11").ToString)
                End If
                .Item(4, 6).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 7).Value = TWarehouses01(80)
                If Users_CheckL(17) = True Then
                    .Item(1, 7).Value = Val(DS.Tables("StockAB").Rows(0)("PurF12").ToString)
                    .Item(2, 7).Value = Val(DS.Tables("StockAB").Rows(0)("PurF22").ToString)
                    .Item(3, 7).Value = Val(DS.Tables("StockAB").Rows(0)("B_PurF12").ToString)
                End If
                .Item(4, 7).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 8).Value = TWarehouses01(81)
                If Users_CheckL(17) = True Then
                    .Item(1, 8).Value = Val(DS.Tables("StockAB").Rows(0)("Pur01").ToString)
                    .Item(2, 8).Value = Val(DS.Tables("StockAB").Rows(0)("Pur11").ToString)
                    .Item(3, 8).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur01").ToString)
                End If
                .Item(4, 8).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 9).Value = TWarehouses01(82)
                If Users_CheckL(17) = True Then
                    .Item(1, 9).Value = Val(DS.Tables("StockAB").Rows(0)("Pur02").ToString)
                    .Item(2, 9).Value = Val(DS.Tables("StockAB").Rows(0)("Pur12").ToString)
                    .Item(3, 9).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur02").ToString)
                End If
                .Item(4, 9).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 10).Value = TWarehouses01(83)
                If Users_CheckL(17) = True Then
                    .Item(1, 10).Value = Val(DS.Tables("StockAB").Rows(0)("Pur03").ToString)
                    .Item(2, 10).Value = Val(DS.Tables("StockAB").Rows(0)("Pur13").ToString)
                    .Item(3, 10).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur03").ToString)
                End If
                .Item(4, 10).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 11).Value = TWarehouses01(84)
                If Users_CheckL(17) = True Then
                    .Item(1, 11).Value = Val(DS.Tables("StockAB").Rows(0)("Pur04").ToString)
                    .Item(2, 11).Value = Val(DS.Tables("StockAB").Rows(0)("Pur14").ToString)
                    .Item(3, 11).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur04").ToString)
                End If
                .Item(4, 11).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 12).Value = TWarehouses01(85)
                If Users_CheckL(17) = True Then
                    .Item(1, 12).Value = Val(DS.Tables("StockAB").Rows(0)("Pur05").ToString)
                    .Item(2, 12).Value = Val(DS.Tables("StockAB").Rows(0)("Pur15").ToString)
                    .Item(3, 12).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur05").ToString)
                End If
                .Item(4, 12).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 13).Value = TWarehouses01(86)
                If Users_CheckL(17) = True Then
                    .Item(1, 13).Value = Val(DS.Tables("StockAB").Rows(0)("Pur06").ToString)
                    .Item(2, 13).Value = Val(DS.Tables("StockAB").Rows(0)("Pur16").ToString)
                    .Item(3, 13).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur06").ToString)
                End If
                .Item(4, 13).Value = Users_CheckL(17)
                '________________________________________________________________________________________________
                .RowCount += 1
                ' Rows 14 to 17 return to the Users_CheckL(18) gate. Their fields pair a 1 and a 2
                ' suffix (LSale1/LSale2 and so on) with the B_ variant of the first.
                .Item(0, 14).Value = TWarehouses01(87)
                If Users_CheckL(18) = True Then
                    .Item(1, 14).Value = Val(DS.Tables("StockAB").Rows(0)("LSale1").ToString)
                    .Item(2, 14).Value = Val(DS.Tables("StockAB").Rows(0)("LSale2").ToString)
                    .Item(3, 14).Value = Val(DS.Tables("StockAB").Rows(0)("B_LSale1").ToString)
                End If
                .Item(4, 14).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 15).Value = TWarehouses01(88)
                If Users_CheckL(18) = True Then
                    .Item(1, 15).Value = Val(DS.Tables("StockAB").Rows(0)("OSale1").ToString)
                    .Item(2, 15).Value = Val(DS.Tables("StockAB").Rows(0)("OSale2").ToString)
                    .Item(3, 15).Value = Val(DS.Tables("StockAB").Rows(0)("B_OSale1").ToString)
                End If
                .Item(4, 15).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 16).Value = TWarehouses01(89)
                If Users_CheckL(18) = True Then
                    .Item(1, 16).Value = Val(DS.Tables("StockAB").Rows(0)("WSale1").ToString)
                    .Item(2, 16).Value = Val(DS.Tables("StockAB").Rows(0)("WSale2").ToString)
                    .Item(3, 16).Value = Val(DS.Tables("StockAB").Rows(0)("B_WSale1").ToString)
                End If
                .Item(4, 16).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 17).Value = TWarehouses01(90)
                If Users_CheckL(18) = True Then
                    .Item(1, 17).Value = Val(DS.Tables("StockAB").Rows(0)("ASale1").ToString)
                    .Item(2, 17).Value = Val(DS.Tables("StockAB").Rows(0)("ASale2").ToString)
                    .Item(3, 17).Value = Val(DS.Tables("StockAB").Rows(0)("B_ASale1").ToString)
                End If
                .Item(4, 17).Value = Users_CheckL(18)
                '________________________________________________________________________________________________
                .RowCount += 1
                .Item(0, 18).Value = TWarehouses01(91)
                ' The last row is not gated and takes B_Pur11, B_Pur12 and B_Pur13 across the
                ' three value columns, a different pattern from the rows above.
                .Item(1, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur11").ToString)
                .Item(2, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur12").ToString)
                .Item(3, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur13").ToString)
                ' The last row always shows its values, so its flag is set to True instead of
                ' coming from Users_CheckL.
                .Item(4, 18).Value = True
                '________________________________________________________________________________________________
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With

        End If

    End Sub

End Class
