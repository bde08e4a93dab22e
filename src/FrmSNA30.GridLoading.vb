' Fills the form's grids from query results. Ref(0) loads DG0 with ACC_E entries. Ref(1), Ref(2)
' and Ref(3) load the grid named "DG" plus the index, either from TempDG rows (when the form's Tag
' is "FrmSN40") or from Stock_G0/Stock_G1 rows filtered by VAT. Each branch empties the grid,
' calls DG_Size, chooses a query by OpenHistory and UUID, copies every result row into a numbered
' grid row, appends 50 blank rows and clears the shared DS table. Users_Check(11) decides which
' stock table is read, how Serial is shown and whether TempDG column 21 is copied.
Partial Public Class FrmSNA30
    Inherits Form

    Private Sub Ref(Index As Integer)
        ' Any failing statement, such as CDate on empty or unparsable text or a missing column, is
        ' skipped and execution continues, so a bad field leaves its cell unchanged instead of
        ' stopping the load.
        On Error Resume Next
        Dim TG As DataGridView
        If Index = 0 Then
            TG = DG0
            ' The loop bound is evaluated once, before the loop starts, so removing row 0 that
            ' many times empties the grid even though RowCount shrinks on each pass.
            For I = 0 To TG.RowCount - 1
                TG.Rows.RemoveAt(0)
            Next
            DG_Size(0)
            ' There are three cases. When not in history and UUID is set, it reads that UUID's
            ' entries except RMoney 'Expenses', ordered by Num. When UUID is empty, it reads
            ' Stock_V rows with Number 0 into the ACC_E table. Otherwise it reads every
            ' non-Expenses ACC_E row through Read_To_His_DataSet with no UUID filter. Single
            ' quotes in UUID are doubled so the value stays inside its SQL literal.
            If OpenHistory = False And UUID <> "" Then Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID.Replace("'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS) Else If OpenHistory = False And UUID = "" Then Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS) Else Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                With TG
                    .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    ' Val turns the Maden and Daen text into numbers, reading leading digits and
                    ' giving 0 for text without them; "12.5abc" becomes 12.5 and "abc" becomes 0.
                    .Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString)
                    .Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString)
                    .Item(2, I).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
                    .Item(3, I).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
                    .Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
                    .Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
                    .Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                    .Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString
                    .Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
                    ' CDate parses the stored text using the current culture, and Format rewrites
                    ' it as four-digit year, month and day separated by slashes.
                    .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "yyyy/MM/dd")
                    .Item(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                    .Item(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                    .Item(12, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                    .Item(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
                End With
            Next
            With TG
                ' Fifty empty rows after the loaded data leave room for new entries.
                .RowCount += 50
            End With
            ' The shared DS table is emptied after copying, so a later read into ACC_E starts
            ' without these rows.
            DS.Tables("ACC_E").Clear()
            TG = Nothing
        Else
            ' The grid is found by name anywhere among nested controls and held as Object, so the
            ' With block below is late-bound; if no control matches, DGX is Nothing and each
            ' statement on it fails and is skipped.
            Dim DGX As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            With DGX
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' In this branch the rows come from TempDG instead of the stock tables. Sec counts
                ' the rows actually written and is kept apart from I, because TempDG rows with an
                ' empty code, or whose lookups find nothing, are skipped.
                If Tag = "FrmSN40" Then
                    Dim Sec As Integer = 0
                    DG_Size(Index)
                    MeTag = Tag
                    For I = 0 To TempDG.RowCount - 1
                        If TempDG.Item(2, I).Value <> "" Then
                            ' This is a two-step lookup. First it finds the StockAB row for this
                            ' code whose B_Mensure is not empty. Then it reads the StockAB row
                            ' whose Code equals that B_Mensure value. A grid row is added only
                            ' when both reads return rows, and only row 0 of each result is used.
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & TempDG.Item(2, I).Value.ToString.Replace("'", "''") & "' And B_Mensure <> ''", "StockAB", DS)
                            If DS.Tables("StockAB").Rows.Count > 0 Then
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DS.Tables("StockAB").Rows(0).Item("B_Mensure").ToString.Replace("'", "''") & "'", "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count > 0 Then
                                    .RowCount += 1
                                    .Rows(Sec).HeaderCell.Value = (Sec + 1).ToString
                                    ' TempDG column 16 moves to column 0, and column 16 of the new
                                    ' row is set blank further down.
                                    .Item(0, Sec).Value = TempDG.Item(16, I).Value
                                    ' For Index 1, group, code and name come from the looked-up
                                    ' StockAB row and column 4 is blank. The other indexes keep
                                    ' TempDG's own values.
                                    If Index = 1 Then
                                        .Item(1, Sec).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                                        .Item(2, Sec).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                                        .Item(3, Sec).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                                        .Item(4, Sec).Value = ""
                                    Else
                                        .Item(1, Sec).Value = TempDG.Item(1, I).Value
                                        .Item(2, Sec).Value = TempDG.Item(2, I).Value
                                        .Item(3, Sec).Value = TempDG.Item(3, I).Value
                                        .Item(4, Sec).Value = TempDG.Item(4, I).Value
                                    End If
                                    .Item(5, Sec).Value = TempDG.Item(5, I).Value
                                    .Item(6, Sec).Value = TempDG.Item(6, I).Value
                                    .Item(7, Sec).Value = TempDG.Item(7, I).Value
                                    .Item(8, Sec).Value = TempDG.Item(8, I).Value
                                    .Item(9, Sec).Value = TempDG.Item(9, I).Value
                                    .Item(10, Sec).Value = TempDG.Item(10, I).Value
                                    .Item(11, Sec).Value = TempDG.Item(11, I).Value
                                    .Item(12, Sec).Value = TempDG.Item(12, I).Value
                                    .Item(13, Sec).Value = TempDG.Item(13, I).Value
                                    .Item(14, Sec).Value = TempDG.Item(14, I).Value
                                    .Item(15, Sec).Value = TempDG.Item(15, I).Value
                                    .Item(16, Sec).Value = ""
                                    ' Column 17 is derived from this row's code and column 9, so
                                    ' for Index 1 it uses the looked-up code rather than TempDG's
                                    ' code.
                                    .Item(17, Sec).Value = Read_NameE(.Item(2, Sec).Value, .Item(9, Sec).Value)
                                    .Item(18, Sec).Value = TempDG.Item(18, I).Value
                                    .Item(19, Sec).Value = ""
                                    ' From here the source columns shift by one: TempDG 19, 20 and
                                    ' 21 fill grid columns 20, 21 and 22.
                                    .Item(20, Sec).Value = TempDG.Item(19, I).Value
                                    .Item(21, Sec).Value = TempDG.Item(20, I).Value
                                    ' Column 22 is copied only when Users_Check(11) is False;
                                    ' otherwise it stays empty.
                                    If Users_Check(11) = False Then
                                        .Item(22, Sec).Value = TempDG.Item(21, I).Value
                                    End If
                                    Sec = Sec + 1
                                End If
                            End If
                            ' The table is cleared for every TempDG row that has a code, so the
                            ' next row's lookup sees only its own results.
                            DS.Tables("StockAB").Clear()
                        End If
                    Next
                    .RowCount += 50
                Else
                    ' Users_Check(11) True reads Stock_G0 and False reads Stock_G1. Index maps to
                    ' a VAT value: 1 to 1, 2 to 0 and 3 to 2. Rows with TypeE 'X' are left out.
                    ' Because each single-line If owns both statements after Then, DG_Size runs
                    ' only for a matching index.
                    If OpenHistory = False And UUID <> "" Then
                        If Users_Check(11) = True Then
                            If Index = 1 Then Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            If Index = 2 Then Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            If Index = 3 Then Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                        Else
                            If Index = 1 Then Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            If Index = 2 Then Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            If Index = 3 Then Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & UUID.Replace("'", "''") & "' And [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                        End If
                    Else
                        If OpenHistory = False And UUID = "" Then
                            ' With no UUID outside history, the grid is sized for any index and
                            ' filled from Stock_V rows with Number 0.
                            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS) : DG_Size(Index)
                        Else
                            If Users_Check(11) = True Then
                                If Index = 1 Then Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                                If Index = 2 Then Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                                If Index = 3 Then Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            Else
                                If Index = 1 Then Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                                If Index = 2 Then Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                                If Index = 3 Then Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS) : DG_Size(Index)
                            End If
                        End If
                    End If
                    For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        .RowCount += 1
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        .Item(0, I).Value = DS.Tables("Stock_G").Rows(I).Item("Stock").ToString
                        .Item(1, I).Value = DS.Tables("Stock_G").Rows(I).Item("SGroup").ToString
                        .Item(2, I).Value = DS.Tables("Stock_G").Rows(I).Item("Code").ToString
                        .Item(3, I).Value = DS.Tables("Stock_G").Rows(I).Item("Name").ToString
                        .Item(4, I).Value = DS.Tables("Stock_G").Rows(I).Item("BarCode").ToString
                        .Item(5, I).Value = DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString
                        .Item(6, I).Value = DS.Tables("Stock_G").Rows(I).Item("Color").ToString
                        If Users_Check(11) = True Then
                            .Item(7, I).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                        Else
                            ' When Users_Check(11) is False, a Serial containing "*" is split. The
                            ' text before the first star goes to column 7 and up to 30 characters
                            ' after it go to column 22. For "AB12*XY", IndexOf gives 4, Mid(s, 1,
                            ' 4) gives "AB12" and Mid(s, 6, 30) gives "XY": Mid is 1-based and
                            ' IndexOf is 0-based, so +2 steps past the star.
                            If DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") = -1 Then
                                .Item(7, I).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                            Else
                                .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*"))
                                .Item(22, I).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") + 2, 30)
                            End If
                        End If
                        .Item(8, I).Value = DS.Tables("Stock_G").Rows(I).Item("Qty").ToString
                        .Item(9, I).Value = DS.Tables("Stock_G").Rows(I).Item("Type").ToString
                        .Item(10, I).Value = DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString
                        ' Total passes through Val so the cell holds a number, with 0 for text
                        ' that has no leading digits.
                        .Item(11, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)
                        .Item(12, I).Value = DS.Tables("Stock_G").Rows(I).Item("Note").ToString
                        ' NumCode is converted by Val before it is passed to ProductStatus1; the
                        ' raw NumCode text is also kept in column 21.
                        .Item(13, I).Value = ProductStatus1(Val(DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString))
                        .Item(14, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date1").ToString), "yyyy/MM/dd")
                        .Item(15, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date2").ToString), "yyyy/MM/dd")
                        ' Column 16 takes QtyNow1, QtyNow2 or QtyNow3 from the first of Type1,
                        ' Type2 and Type3 that equals the row's Type, rounded to three decimals,
                        ' so 4.12349 becomes 4.123. If none match, the cell keeps whatever value
                        ' it already had.
                        If DS.Tables("Stock_G").Rows(I).Item("Type1").ToString = .Item(9, I).Value Then
                            .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow1").ToString), 3)
                        Else
                            If DS.Tables("Stock_G").Rows(I).Item("Type2").ToString = .Item(9, I).Value Then
                                .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow2").ToString), 3)
                            Else
                                If DS.Tables("Stock_G").Rows(I).Item("Type3").ToString = .Item(9, I).Value Then
                                    .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow3").ToString), 3)
                                End If
                            End If
                        End If
                        ' Column 17 is computed from the code just written and the Type in column
                        ' 9, so both of those cells must be filled first.
                        .Item(17, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                        .Item(19, I).Value = DS.Tables("Stock_G").Rows(I).Item("SolRet").ToString
                        .Item(20, I).Value = DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString
                        .Item(21, I).Value = DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString
                        ' When the Gather text compares equal to True, column 20 is overwritten
                        ' with "X", replacing the TypeE value written above.
                        If DS.Tables("Stock_G").Rows(I).Item("Gather").ToString = True Then
                            .Item(20, I).Value = "X"
                        End If
                        ' Every loaded row gets the current tKg value in column 18, not a value
                        ' from the query.
                        .Item(18, I).Value = tKg
                    Next
                    .RowCount += 50
                    ' The Stock_G table is emptied after copying, so the next call's read into
                    ' Stock_G starts without these rows.
                    DS.Tables("Stock_G").Clear()
                End If
            End With
        End If
    End Sub
End Class
