' Rebuilds one of several grids on the form from the database, chosen by an index. Each branch
' turns control values (SCode, Stock, P_Status, the option buttons) into SQL text and loads the
' result into a named table held in DS with Read_To_DataSet or Read_To_His_DataSet. It then copies
' the rows into grid cells or text boxes and empties that table again. The branches share DS,
' UUID, US, OpenHistory and the Users_Check / Users_CheckL flags. Index 3 filters on the text in
' Stock, whose list Index 1 fills. Index 5 reads row 0 of the StockAB table in DS.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlMain
Imports ZXing
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Partial Public Class FrmBNA1
    Inherits Form

    ''' <summary>
    ''' Index 1 fills DG1, DG6, the Stock list and the total text boxes. Index 2 fills DG2, 3 fills
    ''' DG3, 4 fills DG4 and 5 fills DG5; any other value changes nothing. Each branch first empties
    ''' its grid by removing row 0 over and over.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' Under On Error Resume Next, a failing statement is skipped and the method goes on with
        ' the next one. Examples are a missing column, CInt on empty text, or Rows(0) on an empty
        ' table. The visible result is a partly filled grid rather than an exception.
        On Error Resume Next
        Dim i, j, MaxRow As Integer
        Dim AS1, AS2, S As String
        If Index = 1 Then

            ' The list is cleared so that after the loop below it holds only the Stock names
            ' returned for the current code.
            Stock.Items.Clear()
            ' MaxRow is read once, before the loop. With 5 rows, MaxRow is 4 and RemoveAt(0) runs
            ' five times. Testing RowCount inside the loop would end it early, because the count
            ' drops with each removal.
            MaxRow = DG1.RowCount - 1
            For j = 0 To MaxRow
                DG1.Rows.RemoveAt(0)
            Next
            MaxRow = DG6.RowCount - 1
            For j = 0 To MaxRow
                DG6.Rows.RemoveAt(0)
            Next
            ' With OpenHistory False, only the StockAB rows for the current UUID are read. With
            ' True, Read_To_His_DataSet reads StockAB with no UUID filter.
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM StockAB Where [UUID] = '" & UUID & "'", "StockAB", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM StockAB", "StockAB", DS)
            End If
            ' Column 13 is set to Fill so it takes whatever width the twelve number columns leave.
            ' It holds the Stock name in DG1 and the date in DG6.
            DG1.Columns(13).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DG6.Columns(13).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' Everything below needs at least one StockAB row. With none, both grids stay empty
            ' and the text boxes keep their earlier values.
            If DS.Tables("StockAB").Rows.Count > 0 Then
                AS1 = "" : AS2 = ""
                S = ""
                ' Each column name is built by putting US in front of the base name, and "B_" in
                ' front of that for the second set. With US empty, the boxes read FNum1 and
                ' B_FNum1. Only row 0 is used.
                FNum1.Text = DS.Tables("StockAB").Rows(0)(US & "FNum1").ToString
                FNum2.Text = DS.Tables("StockAB").Rows(0)(US & "FNum2").ToString
                NumIn1.Text = DS.Tables("StockAB").Rows(0)(US & "NumIn1").ToString
                NumIn2.Text = DS.Tables("StockAB").Rows(0)(US & "NumIn2").ToString
                NumOut1.Text = DS.Tables("StockAB").Rows(0)(US & "NumOut1").ToString
                NumOut2.Text = DS.Tables("StockAB").Rows(0)(US & "NumOut2").ToString
                NumNow1.Text = DS.Tables("StockAB").Rows(0)(US & "NumNow1").ToString
                NumNow2.Text = DS.Tables("StockAB").Rows(0)(US & "NumNow2").ToString
                B_FNum1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "FNum1").ToString
                B_NumIn1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumIn1").ToString
                B_NumOut1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumOut1").ToString
                B_NumNow1.Text = DS.Tables("StockAB").Rows(0)("B_" & US & "NumNow1").ToString

                ' With Users_Check(11) True, the S-prefixed columns are read from Stock0 or
                ' Stock2; otherwise the plain columns come from Stock1 or Stock3. Within each
                ' pair, the table depends on whether US is empty. Both queries alias the sums to
                ' the same QtyF1..QtyNow3 names, so the fill loop needs no branch.
                If Users_Check(11) = True Then
                    If US = "" Then AS1 = "Stock0" Else AS1 = "Stock2"
                    ' Grouping by Stock and then G_NumCode gives one row per stock and status pair
                    ' for the code in SCode. Quotes in the code are doubled so that a value like
                    ' O'Neil stays one SQL literal.
                    Read_To_DataSet("Select [Stock], [G_NumCode], Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [" & AS1 & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By [Stock], [G_NumCode] Order By [Stock], [G_NumCode]", "Stock", DS)
                Else
                    If US = "" Then AS1 = "Stock1" Else AS1 = "Stock3"
                    Read_To_DataSet("Select [Stock], [G_NumCode], Sum([FQty1]) AS QtyF1, Sum([FQty2]) AS QtyF2, Sum([FQty3]) AS QtyF3, Sum([InQty1]) AS QtyIn1, Sum([InQty2]) AS QtyIn2, Sum([InQty3]) AS QtyIn3, Sum([OutQty1]) AS QtyOut1, Sum([OutQty2]) AS QtyOut2, Sum([OutQty3]) AS QtyOut3, Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [" & AS1 & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By [Stock], [G_NumCode] Order By [Stock], [G_NumCode]", "Stock", DS)
                End If
                ' Each result row becomes DG1 row i. The grid grows by one before the cells are
                ' written, so row i exists.
                For i = 0 To DS.Tables("Stock").Rows.Count - 1
                    DG1.RowCount = DG1.RowCount + 1
                    ' The rows come ordered by Stock, so equal names arrive together. Comparing
                    ' each name with the previous one, kept in AS2, adds each distinct name once:
                    ' rows A, A, B give items A and B.
                    If Not DS.Tables("Stock").Rows(i)("Stock").ToString = AS2 Then
                        AS2 = DS.Tables("Stock").Rows(i)("Stock").ToString
                        Stock.Items.Add(DS.Tables("Stock").Rows(i)("Stock").ToString)
                    End If
                    ' Twelve number cells in groups of three: the F sums go in columns 0-2, In in
                    ' 3-5, Out in 6-8 and Now in 9-11. Val turns a NULL sum, which reads as empty
                    ' text, into 0.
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


                    ' G_NumCode goes through CInt into ProductStatus1, whose result fills column
                    ' 12. Column 13 repeats the Stock name of the row.
                    DG1.Item(12, i).Value = ProductStatus1(CInt(DS.Tables("Stock").Rows(i)("G_NumCode").ToString))
                    DG1.Item(13, i).Value = DS.Tables("Stock").Rows(i)("Stock").ToString
                Next
                ' Users_Check(8) picks whether the second breakdown groups by Date2 or by Date.
                ' The DG6 header comes from TWarehouses01 entry 54 or 71 to match. S is spliced
                ' into the select, group by and order by clauses, so all three use the same
                ' column.
                If Users_Check(8) = True Then
                    S = "[Date2]"
                    DG6.Columns(13).HeaderText = TWarehouses01(54)
                Else
                    S = "[Date]"
                    DG6.Columns(13).HeaderText = TWarehouses01(71)
                End If
                If Users_Check(11) = True Then
                    If US = "" Then AS1 = "Stock0" Else AS1 = "Stock2"
                    ' These are the same sums and table choice as above, grouped by date and
                    ' status instead of by stock. The result goes under the same "Stock" table
                    ' name.
                    Read_To_DataSet("Select " & S & ", G_NumCode, Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [" & AS1 & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By " & S & ", G_NumCode Order By " & S & ", G_NumCode", "Stock", DS)
                Else
                    If US = "" Then AS1 = "Stock1" Else AS1 = "Stock3"
                    Read_To_DataSet("Select " & S & ", G_NumCode, Sum([FQty1]) AS QtyF1, Sum([FQty2]) AS QtyF2, Sum([FQty3]) AS QtyF3, Sum([InQty1]) AS QtyIn1, Sum([InQty2]) AS QtyIn2, Sum([InQty3]) AS QtyIn3, Sum([OutQty1]) AS QtyOut1, Sum([OutQty2]) AS QtyOut2, Sum([OutQty3]) AS QtyOut3, Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [" & AS1 & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Group By " & S & ", G_NumCode Order By " & S & ", G_NumCode", "Stock", DS)
                End If
                ' DG6 gets one row per date and status pair, in date order.
                For i = 0 To DS.Tables("Stock").Rows.Count - 1
                    DG6.RowCount = DG6.RowCount + 1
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


                    ' Status text is built the same way as in DG1. The date is read back from the
                    ' same column that S chose for the query.
                    DG6.Item(12, i).Value = ProductStatus1(CInt(DS.Tables("Stock").Rows(i)("G_NumCode").ToString))
                    If Users_Check(8) = True Then
                        ' CDate parses the stored value and Format writes it as yyyy/MM/dd:
                        ' four-digit year, then two-digit month and day.
                        DG6.Item(13, i).Value = Format(CDate(DS.Tables("Stock").Rows(i)("Date2").ToString), "yyyy/MM/dd")
                    Else
                        DG6.Item(13, i).Value = Format(CDate(DS.Tables("Stock").Rows(i)("Date").ToString), "yyyy/MM/dd")
                    End If
                Next
                ' Once the grids hold the values, the rows kept in DS under these names are
                ' emptied.
                DS.Tables("Stock").Clear()
            End If
            DS.Tables("StockAB").Clear()
        ElseIf Index = 2 Then
            ' Index 2 lists the Stock_C rows with NumCode > 0, ordered by Code. The headers of
            ' columns 2 and 3 come from TWarehouses01 entries 13 and 17.
            With DG2
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows.RemoveAt(0)
                Next
                .Columns(2).HeaderText = TWarehouses01(13)
                .Columns(3).HeaderText = TWarehouses01(17)
                If OpenHistory = False Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & UUID & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_C] Where [NumCode] > 0 Order By [Code]", "Stock_C", DS)
                End If
                ' Read_TSale runs before the loop because the loop indexes ACombo2.Items by
                ' TPrice, so the list must already be filled.
                DG_Size(2)
                Read_TSale(ACombo2, False)
                For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    .RowCount = .RowCount + 1
                    .Item(0, i).Value = DS.Tables("Stock_C").Rows(i)("Code").ToString
                    .Item(1, i).Value = DS.Tables("Stock_C").Rows(i)("Name").ToString
                    .Item(2, i).Value = DS.Tables("Stock_C").Rows(i)("Mensure").ToString
                    .Item(3, i).Value = DS.Tables("Stock_C").Rows(i)("Color").ToString
                    ' A TPrice of -1 leaves the cell blank. Any other value is a position in
                    ' ACombo2; 2, for example, shows the third item.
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
                ' Fifty blank rows are appended after the data, then every row header is numbered
                ' from 1. With 3 data rows, the headers run 1 to 53.
                .RowCount = .RowCount + 50
                DS.Tables("Stock_C").Clear()
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
            End With

        ElseIf Index = 3 Then
            ' Index 3 builds a cross table from Stock_G for the code in SCode and the name in
            ' Stock. There is one column per Color and one row per Mensure. Each cell then gets
            ' the sums for its Color and Mensure pair.
            Dim TS As String = ""
            With DG3
                Dim S2 As String
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows.RemoveAt(0)
                Next
                S2 = ""
                ' A P_Status index of 0 or -1 adds no filter. Otherwise the status is the index
                ' minus one, so index 3 adds " And [NumCode] = 2".
                If Not P_Status.SelectedIndex <= 0 Then S2 = " And [NumCode] = " & P_Status.SelectedIndex - 1
                .TopLeftHeaderCell.Value = TWarehouses01(17) & vbCrLf & TWarehouses01(13)
                Read_To_DataSet("SELECT [Color] FROM [Stock_G] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & S2 & " Group By [Color]", "Color", DS)
                Read_To_DataSet("SELECT [Mensure] FROM [Stock_G] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & S2 & " Group By [Mensure]", "Mensure", DS)
                ' When both lists are empty, the column count drops to zero and no cell is
                ' queried. Otherwise there is one column per color, and the rows grow by one per
                ' Mensure value.
                If DS.Tables("Color").Rows.Count = 0 And DS.Tables("Mensure").Rows.Count = 0 Then
                    .ColumnCount = 0
                Else
                    .ColumnCount = DS.Tables("Color").Rows.Count
                    .RowCount = .RowCount + DS.Tables("Mensure").Rows.Count
                End If
                ' The headers take the color and Mensure texts in query order. Later queries read
                ' these header texts back as filter values, which keeps each cell tied to its own
                ' row and column.
                For i = 0 To DS.Tables("Color").Rows.Count - 1
                    .Columns(i).HeaderText = DS.Tables("Color").Rows(i)("Color").ToString
                Next
                For i = 0 To DS.Tables("Mensure").Rows.Count - 1
                    .Rows(i).HeaderCell.Value = DS.Tables("Mensure").Rows(i)("Mensure").ToString
                Next
                DS.Tables("Color").Clear()
                DS.Tables("Mensure").Clear()

                ' The filter is rebuilt with G_NumCode because the stock tables name the status
                ' column differently from Stock_G. With no status chosen, S2 stays the empty text
                ' set above.
                If Not P_Status.SelectedIndex <= 0 Then S2 = " And G_NumCode = " & P_Status.SelectedIndex - 1

                ' One query runs per cell, so 3 colors by 4 Mensure values means 12 round trips.
                ' Header texts have their quotes doubled before being spliced in.
                For i = 0 To .RowCount - 1
                    For j = 0 To .ColumnCount - 1
                        ' Table and column choice follow Users_Check(11) and US, as in Index 1.
                        ' There is no GROUP BY, so each query returns exactly one row of sums for
                        ' Rows(0) below. When nothing matches, the sums are NULL and Val turns
                        ' them into 0.
                        If Users_Check(11) = True Then
                            If US = "" Then TS = "Stock0" Else TS = "Stock2"
                            Read_To_DataSet("Select " & _
"Sum([SFQty1]) AS QtyF1, Sum([SFQty2]) AS QtyF2, Sum([SFQty3]) AS QtyF3, " & _
"Sum([SInQty1]) AS QtyIn1, Sum([SInQty2]) AS QtyIn2, Sum([SInQty3]) AS QtyIn3, " & _
"Sum([SOutQty1]) AS QtyOut1, Sum([SOutQty2]) AS QtyOut2, Sum([SOutQty3]) AS QtyOut3, " & _
"Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 " & _
"From [" & TS & "] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'" & _
" And G_Color = '" & Replace(.Columns(j).HeaderText, "'", "''") & "' And G_Mensure = '" & Replace(CStr(.Rows(i).HeaderCell.Value), "'", "''") & "' " & _
"And [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & S2, "SStock", DS)
                        Else
                            If US = "" Then TS = "Stock1" Else TS = "Stock3"
                            Read_To_DataSet("Select " & _
"Sum([FQty1]) As QtyF1, Sum([FQty2]) As QtyF2, Sum([FQty3]) As QtyF3, " & _
"Sum([InQty1]) As QtyIn1, Sum([InQty2]) As QtyIn2, Sum([InQty3]) As QtyIn3, " & _
"Sum([OutQty1]) As QtyOut1, Sum([OutQty2]) As QtyOut2, Sum([OutQty3]) As QtyOut3, " & _
"Sum([NowQty1]) As QtyNow1, Sum([NowQty2]) As QtyNow2, Sum([NowQty3]) As QtyNow3 " & _
"From [" & TS & "] Where [Code] ='" & Replace(SCode.Text, "'", "''") & "'" & " And G_Color = '" & Replace(.Columns(j).HeaderText, "'", "''") & "' And G_Mensure = '" & Replace(CStr(.Rows(i).HeaderCell.Value), "'", "''") & "' " & _
"A" & "nd [Stock] = '" & Replace(Stock.Text, "'", "''") & "'" & S2, "SStock", DS)
                        End If
                        ' Option1 to Option4 choose which sums the cell shows: F, In, Out or Now.
                        ' Three values go to Add_To_DG for the cell, each rounded to 3 decimals,
                        ' so 2.34567 becomes 2.346. If no option is checked, the cell is left as
                        ' is.
                        If Option1.Checked = True Then

                            Add_To_DG(3, i, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyF3").ToString), 3))
                        ElseIf Option2.Checked = True Then
                            Add_To_DG(3, i, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyIn3").ToString), 3))
                        ElseIf Option3.Checked = True Then
                            Add_To_DG(3, i, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyOut3").ToString), 3))
                        ElseIf Option4.Checked = True Then
                            Add_To_DG(3, i, j, Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow1").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow2").ToString), 3), Math.Round(Val(DS.Tables("SStock").Rows(0)("QtyNow3").ToString), 3))
                        End If
                        ' SStock is emptied once this cell's values have been taken.
                        DS.Tables("SStock").Clear()
                    Next
                Next
            End With
        ElseIf Index = 4 Then
            ' Index 4 lists the Stock_C rows with NumCode = 0 and a non-empty Mensure, ordered by
            ' Code. Rows are filtered by UUID unless OpenHistory is True.
            With DG4
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows.RemoveAt(0)
                Next
                If OpenHistory = False Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & UUID & "' And [NumCode] = 0 And [Mensure] <> '' Order By [Code]", "Stock_C", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_C] Where [NumCode] = 0 And [Mensure] <> '' Order By [Code]", "Stock_C", DS)
                End If
                DG_Size(4)
                For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    .RowCount = .RowCount + 1
                    .Item(0, i).Value = DS.Tables("Stock_C").Rows(i)("Mensure").ToString
                    .Item(1, i).Value = DS.Tables("Stock_C").Rows(i)("Name").ToString
                    .Item(2, i).Value = DS.Tables("Stock_C").Rows(i)("Color").ToString
                    ' Type sets the caption in column 3: 0 gives Type1.Text, 1 gives Type2.Text
                    ' and 2 gives GCode.Text. Any other value leaves the column empty. Column 5
                    ' keeps the raw Type value.
                    If Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 0 Then
                        .Item(3, i).Value = Type1.Text
                    ElseIf Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 1 Then
                        .Item(3, i).Value = Type2.Text
                    ElseIf Val(DS.Tables("Stock_C").Rows(i)("Type").ToString) = 2 Then
                        .Item(3, i).Value = GCode.Text
                    End If
                    .Item(4, i).Value = Val(DS.Tables("Stock_C").Rows(i)("UPrice").ToString)
                    .Item(5, i).Value = DS.Tables("Stock_C").Rows(i)("Type").ToString
                Next
                ' The same 50 spare rows and 1-based header numbering are applied as for DG2.
                .RowCount = .RowCount + 50
                DS.Tables("Stock_C").Clear()
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
            End With

        ElseIf Index = 5 Then
            ' Index 5 builds a fixed table of 19 rows. Each label comes from TWarehouses01 entries
            ' 73 to 91. The three values per row come from row 0 of StockAB in DS, so that table
            ' must hold a row when this runs.
            With DG5
                MaxRow = .RowCount - 1
                For i = 0 To MaxRow
                    .Rows.RemoveAt(0)
                Next
                ' Columns 1-3 show their numbers with the Users_Format format string.
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(2).DefaultCellStyle.Format = Users_Format
                .Columns(3).DefaultCellStyle.Format = Users_Format
                .RowCount = .RowCount + 1
                .Item(0, 0).Value = TWarehouses01(73)

                ' Users_CheckL(18) gates the rows read from Sale-named columns (rows 0-5) and the
                ' LSale, OSale, WSale and ASale rows (14-17). Without it, the three value cells
                ' stay empty.
                If Users_CheckL(18) = True Then
                    .Item(1, 0).Value = Val(DS.Tables("StockAB").Rows(0)("Sale01").ToString)
                    .Item(2, 0).Value = Val(DS.Tables("StockAB").Rows(0)("Sale11").ToString)
                    .Item(3, 0).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale01").ToString)
                End If
                ' Column 4 records the flag that decided whether this row's values were shown.
                .Item(4, 0).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 1).Value = TWarehouses01(74)

                If Users_CheckL(18) = True Then
                    .Item(1, 1).Value = Val(DS.Tables("StockAB").Rows(0)("Sale02").ToString)
                    .Item(2, 1).Value = Val(DS.Tables("StockAB").Rows(0)("Sale12").ToString)
                    .Item(3, 1).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale02").ToString)
                End If
                .Item(4, 1).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 2).Value = TWarehouses01(75)

                If Users_CheckL(18) = True Then
                    .Item(1, 2).Value = Val(DS.Tables("StockAB").Rows(0)("Sale03").ToString)
                    .Item(2, 2).Value = Val(DS.Tables("StockAB").Rows(0)("Sale13").ToString)
                    .Item(3, 2).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale03").ToString)
                End If
                .Item(4, 2).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 3).Value = TWarehouses01(76)
                If Users_CheckL(18) = True Then
                    .Item(1, 3).Value = Val(DS.Tables("StockAB").Rows(0)("Sale04").ToString)
                    .Item(2, 3).Value = Val(DS.Tables("StockAB").Rows(0)("Sale14").ToString)
                    .Item(3, 3).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale04").ToString)
                End If
                .Item(4, 3).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 4).Value = TWarehouses01(77)

                If Users_CheckL(18) = True Then
                    .Item(1, 4).Value = Val(DS.Tables("StockAB").Rows(0)("Sale05").ToString)
                    .Item(2, 4).Value = Val(DS.Tables("StockAB").Rows(0)("Sale15").ToString)
                    .Item(3, 4).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale05").ToString)
                End If
                .Item(4, 4).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 5).Value = TWarehouses01(78)
                If Users_CheckL(18) = True Then
                    .Item(1, 5).Value = Val(DS.Tables("StockAB").Rows(0)("Sale06").ToString)
                    .Item(2, 5).Value = Val(DS.Tables("StockAB").Rows(0)("Sale16").ToString)
                    .Item(3, 5).Value = Val(DS.Tables("StockAB").Rows(0)("B_Sale06").ToString)
                End If
                .Item(4, 5).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 6).Value = TWarehouses01(79)
                ' From row 6 to row 13 the gate is Users_CheckL(17), for the PurF- and Pur-named
                ' columns. Column 4 again stores that flag.
                If Users_CheckL(17) = True Then
                    .Item(1, 6).Value = Val(DS.Tables("StockAB").Rows(0)("PurF11").ToString)
                    .Item(2, 6).Value = Val(DS.Tables("StockAB").Rows(0)("PurF21").ToString)
                    .Item(3, 6).Value = Val(DS.Tables("StockAB").Rows(0)("B_PurF11").ToString)
                End If
                .Item(4, 6).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 7).Value = TWarehouses01(80)
                If Users_CheckL(17) = True Then
                    .Item(1, 7).Value = Val(DS.Tables("StockAB").Rows(0)("PurF12").ToString)
                    .Item(2, 7).Value = Val(DS.Tables("StockAB").Rows(0)("PurF22").ToString)
                    .Item(3, 7).Value = Val(DS.Tables("StockAB").Rows(0)("B_PurF12").ToString)
                End If
                .Item(4, 7).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 8).Value = TWarehouses01(81)
                If Users_CheckL(17) = True Then
                    .Item(1, 8).Value = Val(DS.Tables("StockAB").Rows(0)("Pur01").ToString)
                    .Item(2, 8).Value = Val(DS.Tables("StockAB").Rows(0)("Pur11").ToString)
                    .Item(3, 8).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur01").ToString)
                End If
                .Item(4, 8).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 9).Value = TWarehouses01(82)
                If Users_CheckL(17) = True Then
                    .Item(1, 9).Value = Val(DS.Tables("StockAB").Rows(0)("Pur02").ToString)
                    .Item(2, 9).Value = Val(DS.Tables("StockAB").Rows(0)("Pur12").ToString)
                    .Item(3, 9).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur02").ToString)
                End If
                .Item(4, 9).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 10).Value = TWarehouses01(83)
                If Users_CheckL(17) = True Then
                    .Item(1, 10).Value = Val(DS.Tables("StockAB").Rows(0)("Pur03").ToString)
                    .Item(2, 10).Value = Val(DS.Tables("StockAB").Rows(0)("Pur13").ToString)
                    .Item(3, 10).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur03").ToString)
                End If
                .Item(4, 10).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 11).Value = TWarehouses01(84)
                If Users_CheckL(17) = True Then
                    .Item(1, 11).Value = Val(DS.Tables("StockAB").Rows(0)("Pur04").ToString)
                    .Item(2, 11).Value = Val(DS.Tables("StockAB").Rows(0)("Pur14").ToString)
                    .Item(3, 11).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur04").ToString)
                End If
                .Item(4, 11).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 12).Value = TWarehouses01(85)
                If Users_CheckL(17) = True Then
                    .Item(1, 12).Value = Val(DS.Tables("StockAB").Rows(0)("Pur05").ToString)
                    .Item(2, 12).Value = Val(DS.Tables("StockAB").Rows(0)("Pur15").ToString)
                    .Item(3, 12).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur05").ToString)
                End If
                .Item(4, 12).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 13).Value = TWarehouses01(86)
                If Users_CheckL(17) = True Then
                    .Item(1, 13).Value = Val(DS.Tables("StockAB").Rows(0)("Pur06").ToString)
                    .Item(2, 13).Value = Val(DS.Tables("StockAB").Rows(0)("Pur16").ToString)
                    .Item(3, 13).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur06").ToString)
                End If
                .Item(4, 13).Value = Users_CheckL(17)
                .RowCount = .RowCount + 1
                .Item(0, 14).Value = TWarehouses01(87)
                ' Rows 14-17 go back to Users_CheckL(18).
                If Users_CheckL(18) = True Then
                    .Item(1, 14).Value = Val(DS.Tables("StockAB").Rows(0)("LSale1").ToString)
                    .Item(2, 14).Value = Val(DS.Tables("StockAB").Rows(0)("LSale2").ToString)
                    .Item(3, 14).Value = Val(DS.Tables("StockAB").Rows(0)("B_LSale1").ToString)
                End If
                .Item(4, 14).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 15).Value = TWarehouses01(88)
                If Users_CheckL(18) = True Then
                    .Item(1, 15).Value = Val(DS.Tables("StockAB").Rows(0)("OSale1").ToString)
                    .Item(2, 15).Value = Val(DS.Tables("StockAB").Rows(0)("OSale2").ToString)
                    .Item(3, 15).Value = Val(DS.Tables("StockAB").Rows(0)("B_OSale1").ToString)
                End If
                .Item(4, 15).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 16).Value = TWarehouses01(89)
                If Users_CheckL(18) = True Then
                    .Item(1, 16).Value = Val(DS.Tables("StockAB").Rows(0)("WSale1").ToString)
                    .Item(2, 16).Value = Val(DS.Tables("StockAB").Rows(0)("WSale2").ToString)
                    .Item(3, 16).Value = Val(DS.Tables("StockAB").Rows(0)("B_WSale1").ToString)
                End If
                .Item(4, 16).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 17).Value = TWarehouses01(90)
                If Users_CheckL(18) = True Then
                    .Item(1, 17).Value = Val(DS.Tables("StockAB").Rows(0)("ASale1").ToString)
                    .Item(2, 17).Value = Val(DS.Tables("StockAB").Rows(0)("ASale2").ToString)
                    .Item(3, 17).Value = Val(DS.Tables("StockAB").Rows(0)("B_ASale1").ToString)
                End If
                .Item(4, 17).Value = Users_CheckL(18)
                .RowCount = .RowCount + 1
                .Item(0, 18).Value = TWarehouses01(91)
                ' Row 18 has no permission check. Its values always come from B_Pur11, B_Pur12 and
                ' B_Pur13, and column 4 is set to True.
                .Item(1, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur11").ToString)
                .Item(2, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur12").ToString)
                .Item(3, 18).Value = Val(DS.Tables("StockAB").Rows(0)("B_Pur13").ToString)
                .Item(4, 18).Value = True

                ' Column 0, which holds the labels, takes the remaining grid width.
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
End Class
