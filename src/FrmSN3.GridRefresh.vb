' Reloads one of three DataGridViews with the Stock_G lines for record NumRec, picked by Index: 1
' fills DG1 with VAT = 0 rows, 2 fills DG2 with VAT = 1 rows, 3 fills DG3 with VAT = 2 rows. Each
' branch sets the 15 headers from Caption2_List and empties the grid. It then builds a SQL Server
' or OleDb adapter depending on DatabaseType and fills the shared DataSet DS table "Stock_G".
' After calling DG_Size it copies the table into the grid cell by cell, adds spare blank rows and
' clears the table. Adapt, AAdapt, DS and NumRec are form-level state shared with the rest of the
' class.
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub Ref(ByVal Index As Integer)
        ' Any statement that raises an error is skipped and execution resumes at the next one. For
        ' example, an empty Date1 makes CDate fail, so only that cell stays unset and the refresh
        ' still finishes.
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim N As Integer
        Dim X As Integer
        Dim Y As Integer
        ' Z starts at -1 so the first increment yields 0. Z is used both as the grid row index and
        ' as the DataTable row index, so grid row Z always mirrors table row Z.
        Dim Z As Integer = -1
        Dim AA As Integer
        ' Any Index other than 1, 2 or 3 matches no branch and the call does nothing.
        If Index = 1 Then
            With DG1
                ' Columns 0 to 14 take the first 15 items of Caption2_List in order, so the list
                ' order must match the column order.
                For I = 0 To 14
                    .Columns.Item(I).HeaderText = Caption2_List.Items(I)
                Next
                ' The upper bound is evaluated once at loop start, and row 0 is removed that many
                ' times. A grid holding 53 rows gets 53 removals.
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If DatabaseType Then
                    ' Only lines of record NumRec with VAT = 0 and an empty TypeE are selected.
                    ' NumRec is placed into the SQL text as-is, and Order By Num fixes the display
                    ' order.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 0 And [TypeE] = '' Order By [Num]", GSQLConnection)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 0 And [TypeE] = '' Order By [Num]", AccessConnection)
                End If
                If DatabaseType Then
                    ' Fill adds rows to the "Stock_G" table of DS. The table holds only this
                    ' query's rows because every branch clears it before returning.
                    Adapt.Fill(DS, "Stock_G")
                    DG_Size(1)
                Else
                    AAdapt.Fill(DS, "Stock_G")
                    DG_Size(1)
                End If
                ' The counter only sets how many times the loop runs; Z does the indexing. With 3
                ' fetched rows, Z goes 0, 1, 2, and RowCount is raised before each write so that
                ' row Z exists.
                For I = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    Z = Z + 1
                    .Item(0, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Stock").ToString
                    .Item(1, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Group").ToString
                    .Item(2, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Code").ToString
                    .Item(3, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Name").ToString
                    .Item(4, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("BarCode").ToString
                    .Item(5, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Serial").ToString
                    .Item(6, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Mensure").ToString
                    .Item(7, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Color").ToString
                    .Item(8, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Qty").ToString
                    .Item(9, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Type").ToString
                    .Item(10, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("UPrice").ToString
                    .Item(11, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Total").ToString
                    .Item(12, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Note").ToString
                    ' The date is read as text, parsed by CDate and re-formatted as year/month/day
                    ' with four-digit year and two-digit month and day, regardless of how the
                    ' database returned it.
                    .Item(13, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date2").ToString), "yyyy/MM/dd")
                    ' DoEvents lets the form repaint and process input between rows, so other
                    ' event handlers can run while the grid is only partly filled.
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Adds 50 empty rows after the data. Three fetched rows leave the grid with 53
                ' rows.
                .RowCount += +50
                ' Emptying the table keeps the next Fill from appending to stale rows, which would
                ' shift the table rows that Z points at.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            ' Same steps as the first branch, but on DG2 with VAT = 1 rows, and DG_Size receives
            ' 2.
            With DG2
                For J = 0 To 14
                    .Columns.Item(J).HeaderText = Caption2_List.Items(J)
                Next
                For J = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If DatabaseType Then
                    ' Differs from the first query only in VAT = 1.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 1 And [TypeE] = '' Order By [Num]", GSQLConnection)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 1 And [TypeE] = '' Order By [Num]", AccessConnection)
                End If
                If DatabaseType Then
                    Adapt.Fill(DS, "Stock_G")
                    DG_Size(2)
                Else
                    AAdapt.Fill(DS, "Stock_G")
                    DG_Size(2)
                End If
                For J = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    Z = Z + 1
                    .Item(0, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Stock").ToString
                    .Item(1, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Group").ToString
                    .Item(2, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Code").ToString
                    .Item(3, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Name").ToString
                    .Item(4, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("BarCode").ToString
                    .Item(5, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Serial").ToString
                    .Item(6, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Mensure").ToString
                    .Item(7, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Color").ToString
                    .Item(8, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Qty").ToString
                    .Item(9, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Type").ToString
                    .Item(10, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("UPrice").ToString
                    .Item(11, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Total").ToString
                    .Item(12, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Note").ToString
                    .Item(13, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date2").ToString), "yyyy/MM/dd")
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Same 50-row padding as DG1.
                .RowCount += +50
                ' Clears the shared table for the next refresh, as in the first branch.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 3 Then
            ' Same steps again, on DG3 with VAT = 2 rows, and DG_Size receives 3.
            With DG3
                For K = 0 To 14
                    .Columns.Item(K).HeaderText = Caption2_List.Items(K)
                Next
                For K = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If DatabaseType Then
                    ' Differs from the first query only in VAT = 2.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 2 And [TypeE] = '' Order By [Num]", GSQLConnection)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 2 And [TypeE] = '' Order By [Num]", AccessConnection)
                End If
                If DatabaseType Then
                    Adapt.Fill(DS, "Stock_G")
                    DG_Size(3)
                Else
                    AAdapt.Fill(DS, "Stock_G")
                    DG_Size(3)
                End If
                For K = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    Z = Z + 1
                    .Item(0, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Stock").ToString
                    .Item(1, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Group").ToString
                    .Item(2, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Code").ToString
                    .Item(3, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Name").ToString
                    .Item(4, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("BarCode").ToString
                    .Item(5, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Serial").ToString
                    .Item(6, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Mensure").ToString
                    .Item(7, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Color").ToString
                    .Item(8, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Qty").ToString
                    .Item(9, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Type").ToString
                    .Item(10, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("UPrice").ToString
                    .Item(11, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Total").ToString
                    .Item(12, Z).Value = DS.Tables("Stock_G").Rows(Z).Item("Note").ToString
                    .Item(13, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, Z).Value = Format(CDate(DS.Tables("Stock_G").Rows(Z).Item("Date2").ToString), "yyyy/MM/dd")
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Same 50-row padding as the other grids.
                .RowCount += +50
                ' Leaves "Stock_G" empty so any later Fill, from any branch, starts from row 0.
                DS.Tables("Stock_G").Clear()
            End With
        End If
    End Sub

End Class
