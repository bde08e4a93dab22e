' Ref fills the form's grids from database rows: DG0 gets account entries and DG1 to DG3 (found by
' name) get stock lines. The source depends on OpenHistory and UUID: the live database filtered by
' UUID, the history database unfiltered, or a Stock_V query when UUID is blank. When the form's
' Tag is "FrmSN40", the stock grids are built from TempDG rows through two StockAB lookups
' instead. Each load empties the grid, calls DG_Size, writes one numbered row per record, appends
' 50 blank rows and clears the table it used in the shared DS.
Partial Public Class FrmVELLANO30
    Inherits Form

    Private Sub Ref(ByVal Index As Integer)
        ' Because of On Error Resume Next, a failing statement is skipped and the loop goes on, so
        ' one bad value leaves just that cell unset rather than stopping the load.
        On Error Resume Next
        If Index = 0 Then
            With DG0
                Dim x As Integer
                ' Removing index 0 RowCount times empties the grid whatever it held before the new
                ' rows are written.
                For x = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(0)
                ' A set UUID loads only that record's account lines from the live database,
                ' without the 'Expenses' rows; the history branch loads every non-'Expenses' row
                ' unfiltered.
                If OpenHistory = False And UUID <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                ElseIf OpenHistory = False And UUID = "" Then
                    ' With no UUID the Stock_V result is still stored under the table name
                    ' "ACC_E", so the fill loop below reads it like any other load.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                End If
                Dim I As Integer
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    ' Val turns the two amount fields into numbers, giving 0 when the text does
                    ' not start with digits.
                    .Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString)
                    .Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString)
                    .Item(2, I).Value = DS.Tables("ACC_E").Rows(I)("Code").ToString
                    .Item(3, I).Value = DS.Tables("ACC_E").Rows(I)("Name").ToString
                    .Item(4, I).Value = DS.Tables("ACC_E").Rows(I)("CCode").ToString
                    .Item(5, I).Value = DS.Tables("ACC_E").Rows(I)("Customer").ToString
                    .Item(6, I).Value = DS.Tables("ACC_E").Rows(I)("Note").ToString
                    .Item(7, I).Value = DS.Tables("ACC_E").Rows(I)("Money").ToString
                    .Item(8, I).Value = DS.Tables("ACC_E").Rows(I)("SolM").ToString
                    ' The stored date is parsed with CDate and shown as day/month/year; a value
                    ' CDate cannot parse leaves this cell empty and the loop continues.
                    .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "dd/MM/yyyy")
                    .Item(10, I).Value = DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString
                    .Item(11, I).Value = DS.Tables("ACC_E").Rows(I)("NumDoc").ToString
                    .Item(12, I).Value = DS.Tables("ACC_E").Rows(I)("Type").ToString
                    .Item(13, I).Value = DS.Tables("ACC_E").Rows(I)("RMoney").ToString
                Next
                ' Fifty blank rows follow the loaded data, so the row count is always the record
                ' count plus 50.
                .RowCount += 50
                ' Emptying the table leaves no ACC_E rows in the shared DS once the grid holds
                ' them.
                DS.Tables("ACC_E").Clear()
            End With
        Else
            ' The grid is found by name, searching nested controls too, so Index 1 resolves to the
            ' control "DG1"; it is held as Object, so the member calls below are late bound.
            Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            With DG
                Dim x As Object
                For x = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' When Tag is "FrmSN40", rows are copied from TempDG rather than read from
                ' Stock_G.
                If Me.Tag = "FrmSN40" Then
                    Dim nom As Integer = 0
                    DG_Size(Index)
                    ' MeTag keeps a copy of the form's Tag at this point.
                    MeTag = Me.Tag
                    Dim I As Integer
                    For I = 0 To TempDG.RowCount - 1
                        If TempDG.Item(2, I).Value <> "" Then
                            ' First lookup: the TempDG code must have a non-empty B_Mensure in
                            ' StockAB; the second query then loads the StockAB row whose Code
                            ' equals that B_Mensure value.
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(TempDG.Item(2, I).Value), "'", "''") & "' And B_Mensure <> ''", "StockAB", DS)
                            If DS.Tables("StockAB").Rows.Count > 0 Then
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DS.Tables("StockAB").Rows(0)("B_Mensure").ToString.Replace("'", "''") & "'", "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count > 0 Then
                                    .RowCount += 1
                                    .Rows(nom).HeaderCell.Value = (nom + 1).ToString
                                    .Item(0, nom).Value = TempDG.Item(16, I).Value
                                    ' For DG1 the group, code and name come from the StockAB row
                                    ' found through B_Mensure; the other grids keep TempDG's own
                                    ' columns 1 to 4.
                                    If Index = 1 Then
                                        .Item(1, nom).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                                        .Item(2, nom).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                                        .Item(3, nom).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString
                                        .Item(4, nom).Value = ""
                                    Else
                                        .Item(1, nom).Value = TempDG.Item(1, I).Value
                                        .Item(2, nom).Value = TempDG.Item(2, I).Value
                                        .Item(3, nom).Value = TempDG.Item(3, I).Value
                                        .Item(4, nom).Value = TempDG.Item(4, I).Value

                                    End If
                                    .Item(5, nom).Value = TempDG.Item(5, I).Value
                                    .Item(6, nom).Value = TempDG.Item(6, I).Value
                                    .Item(7, nom).Value = TempDG.Item(7, I).Value
                                    .Item(8, nom).Value = TempDG.Item(8, I).Value
                                    .Item(9, nom).Value = TempDG.Item(9, I).Value
                                    .Item(10, nom).Value = TempDG.Item(10, I).Value
                                    .Item(11, nom).Value = TempDG.Item(11, I).Value
                                    .Item(12, nom).Value = TempDG.Item(12, I).Value
                                    .Item(13, nom).Value = TempDG.Item(13, I).Value
                                    .Item(14, nom).Value = TempDG.Item(14, I).Value
                                    .Item(15, nom).Value = TempDG.Item(15, I).Value
                                    .Item(16, nom).Value = ""
                                    ' Column 17 is built from the row's code and type, and for DG1
                                    ' that code is the replacement from StockAB.
                                    .Item(17, nom).Value = Read_NameE(.Item(2, nom).Value, .Item(9, nom).Value)
                                    .Item(18, nom).Value = TempDG.Item(18, I).Value
                                    .Item(19, nom).Value = ""
                                    ' From here the source column is one lower than the target:
                                    ' TempDG columns 19, 20 and 21 fill grid columns 20, 21 and
                                    ' 22.
                                    .Item(20, nom).Value = TempDG.Item(19, I).Value
                                    .Item(21, nom).Value = TempDG.Item(20, I).Value
                                    ' Column 22 is copied only when Users_Check(11) is False,
                                    ' matching the other branch, where column 22 is written only
                                    ' in that case.
                                    If Users_Check(11) = False Then .Item(22, nom).Value = TempDG.Item(21, I).Value
                                    nom += 1
                                End If
                            End If
                            ' Clearing after each TempDG row means the next row's first lookup
                            ' starts from an empty StockAB table.
                            DS.Tables("StockAB").Clear()
                        End If
                    Next
                    .RowCount += 50
                Else
                    If MdlConnection.OpenHistory = False And UUID <> "" Then
                        ' Users_Check(11) picks the source table: Stock_G0 when True, Stock_G1
                        ' when False; both skip lines whose TypeE is 'X'.
                        If Users_Check(11) = True Then
                            ' Index selects the VAT value: DG1 reads VAT 1, DG2 VAT 0, DG3 VAT 2;
                            ' for any other Index no query runs and DG_Size is not called.
                            If Index = 1 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 2 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 3 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            End If
                        Else
                            If Index = 1 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 2 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 3 Then
                                Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            End If
                        End If
                    ElseIf OpenHistory = False And UUID = "" Then
                        ' The blank-UUID query is stored as "Stock_G" so the shared fill loop
                        ' below handles it.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                        DG_Size(Index)
                    Else
                        If Users_Check(11) = True Then
                            If Index = 1 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 2 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 3 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            End If
                        Else
                            If Index = 1 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 1 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 2 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 0 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            ElseIf Index = 3 Then
                                Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [VAT] = 2 And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                                DG_Size(Index)
                            End If
                        End If
                    End If
                    Dim I As Integer
                    ' Each Stock_G record becomes one grid row at the same position, with a
                    ' 1-based header number.
                    For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        .RowCount += 1
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                        .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                        .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                        .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                        .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                        .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                        .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                        ' When Users_Check(11) is True the whole serial goes to column 7 and
                        ' column 22 is not touched.
                        If Users_Check(11) = True Then
                            .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                        Else
                            ' The serial is split at the first '*'. For example, "AB12*XY" gives
                            ' "AB12" in column 7 and "XY" in column 22, with at most 30 characters
                            ' after the '*'. With no '*', column 7 gets the whole serial and
                            ' column 22 is left blank.
                            If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                                .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                            Else
                                .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                                .Item(22, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, (DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2), 30)
                            End If
                        End If
                        .Item(8, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                        .Item(9, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                        .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                        .Item(11, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                        .Item(12, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                        ' Column 13 shows the result of ProductStatus2 for the numeric NumCode,
                        ' while column 21 below keeps NumCode as text.
                        .Item(13, I).Value = ProductStatus2(Val(DS.Tables("Stock_G").Rows(I)("NumCode").ToString))
                        .Item(14, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "dd/MM/yyyy")
                        .Item(15, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "dd/MM/yyyy")

                        ' Column 16 gets the current quantity for the line's unit: Type1, Type2
                        ' and Type3 are checked in that order against column 9 and the first match
                        ' wins. For example, Type "Box" with Type1 "Piece" and Type2 "Box" takes
                        ' QtyNow2, so 12.34567 shows as 12.346; with no match column 16 stays
                        ' empty.
                        Dim T1 As String = DS.Tables("Stock_G").Rows(I)("Type1").ToString
                        If T1 = .Item(9, I).Value Then
                            .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3)
                        Else
                            Dim T2 As String = DS.Tables("Stock_G").Rows(I)("Type2").ToString
                            If T2 = .Item(9, I).Value Then
                                .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3)
                            Else
                                Dim T3 As String = DS.Tables("Stock_G").Rows(I)("Type3").ToString
                                If T3 = .Item(9, I).Value Then
                                    .Item(16, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
                                End If
                            End If
                        End If
                        ' Column 17 is built from the code and unit already written in columns 2
                        ' and 9.
                        .Item(17, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                        .Item(19, I).Value = DS.Tables("Stock_G").Rows(I)("SolRet").ToString
                        .Item(20, I).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                        .Item(21, I).Value = DS.Tables("Stock_G").Rows(I)("NumCode").ToString
                        ' A line whose Gather field converts to True has TypeE shown as "X",
                        ' replacing the value set just above; if Gather cannot convert, the line
                        ' is skipped and TypeE remains.
                        If (CBool(DS.Tables("Stock_G").Rows(I)("Gather").ToString) = True) Then
                            .Item(20, I).Value = "X"
                        End If
                        ' Every row gets the same tKg value in column 18.
                        .Item(18, I).Value = tKg
                    Next
                    ' As with DG0, 50 blank rows follow the data, and the Stock_G table is cleared
                    ' after the grid is filled.
                    .RowCount += 50
                    DS.Tables("Stock_G").Clear()
                End If
            End With
        End If

    End Sub
End Class
