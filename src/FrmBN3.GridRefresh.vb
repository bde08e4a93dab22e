' Reloads one of two grids, DG1 or DG2, from the database rows of the current record, using SQL
' Server when DatabaseType is true and OleDb otherwise. Ref empties the chosen grid, fills a table
' of the shared DataSet DS through an adapter and calls DG_Size. It then copies each row's fields
' into the grid cells as text, adds 50 blank rows and clears the DataSet table, so rows never pile
' up across calls.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub Ref(ByVal Index As Integer)
        ' Any failing statement is skipped silently, so the Err checks after each fill are the
        ' only place a refresh stops.
        On Error Resume Next
        ' i indexes both the grid row and the DataTable row; starting at -1 makes the first
        ' increment land on row 0.
        Dim i As Integer = -1
        If Index = 1 Then
            With DG1
                For j As Integer = 0 To 14
                    ' The 15 header texts come from the first 15 entries of Caption2_List, in
                    ' order.
                    .Columns.Item(j).HeaderText = Caption2_List.Items(j)
                Next
                ' The bound is taken once at loop entry, so removing row 0 that many times empties
                ' the grid; for example, 53 rows means 53 removals.
                For Row As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' This discards errors raised while setting headers, so the check below reports
                ' only adapter or DG_Size errors.
                Err.Clear()
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '" & "" & "' " & "Order By [Num]", GSQLConnection)
                    ' Fill adds rows to any rows already in DS's "Stock_G" table, so the Clear
                    ' after the copy loop keeps each refresh separate.
                    Adapt.Fill(DS, "Stock_G")
                    DG_Size(1)
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '" & "" & "' " & "Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                    DG_Size(1)
                End If
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' K only counts iterations, and the grid grows by one row before each copy so cell
                ' (column, i) exists.
                For K As Integer = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    i = i + 1
                    .Item(0, i).Value = DS.Tables("Stock_G").Rows(i).Item("Stock").ToString
                    .Item(1, i).Value = DS.Tables("Stock_G").Rows(i).Item("Group").ToString
                    .Item(2, i).Value = DS.Tables("Stock_G").Rows(i).Item("Code").ToString
                    .Item(3, i).Value = DS.Tables("Stock_G").Rows(i).Item("Name").ToString
                    .Item(4, i).Value = DS.Tables("Stock_G").Rows(i).Item("BarCode").ToString
                    .Item(5, i).Value = DS.Tables("Stock_G").Rows(i).Item("Serial").ToString
                    .Item(6, i).Value = DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString
                    .Item(7, i).Value = DS.Tables("Stock_G").Rows(i).Item("Color").ToString
                    .Item(8, i).Value = DS.Tables("Stock_G").Rows(i).Item("Qty").ToString
                    .Item(9, i).Value = DS.Tables("Stock_G").Rows(i).Item("Type").ToString
                    .Item(10, i).Value = DS.Tables("Stock_G").Rows(i).Item("UPrice").ToString
                    .Item(11, i).Value = DS.Tables("Stock_G").Rows(i).Item("Total").ToString
                    .Item(12, i).Value = DS.Tables("Stock_G").Rows(i).Item("Note").ToString
                    ' The dates are parsed from text by CDate and shown as year/month/day.
                    .Item(13, i).Value = Format(CDate((DS.Tables("Stock_G").Rows(i).Item("Date1").ToString)), "yyyy/MM/dd")
                    .Item(14, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i).Item("Date2").ToString), "yyyy/MM/dd")
                    ' This lets the form repaint and respond while a long result set is copied.
                    Application.DoEvents()
                Next
                ' The 50 extra empty rows follow the loaded data.
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For Row As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                Err.Clear()
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                    DG_Size(2)
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                    DG_Size(2)
                End If
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical)
                    Exit Sub
                End If
                For K As Integer = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount = .RowCount + 1
                    i = i + 1
                    .Item(0, i).Value = DS.Tables("ACC_E").Rows(i).Item("Maden").ToString
                    .Item(1, i).Value = DS.Tables("ACC_E").Rows(i).Item("Daen").ToString
                    .Item(2, i).Value = DS.Tables("ACC_E").Rows(i).Item("Code").ToString
                    .Item(3, i).Value = DS.Tables("ACC_E").Rows(i).Item("Name").ToString
                    .Item(4, i).Value = DS.Tables("ACC_E").Rows(i).Item("Note").ToString
                    .Item(5, i).Value = DS.Tables("ACC_E").Rows(i).Item("SNumDoc").ToString
                    ' Money and SolM are shown only when Money differs from the text of SMoney;
                    ' otherwise both cells are left blank.
                    If DS.Tables("ACC_E").Rows(i).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, i).Value = DS.Tables("ACC_E").Rows(i).Item("Money").ToString
                        .Item(7, i).Value = DS.Tables("ACC_E").Rows(i).Item("SolM").ToString
                    Else
                        .Item(6, i).Value = ""
                        .Item(7, i).Value = ""
                    End If
                    .Item(8, i).Value = DS.Tables("ACC_E").Rows(i).Item("RMoney").ToString
                    .Item(9, i).Value = DS.Tables("ACC_E").Rows(i).Item("NumDoc").ToString
                    Application.DoEvents()
                Next
                .RowCount = .RowCount + 50
                ' This clears the loaded rows so the next Fill of "ACC_E" starts from an empty
                ' table.
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
