' Loads the line items of one record into two grids and lays out the first grid's columns. Ref(1)
' reads Stock_G rows matching NumRec into DG1, taking headers from Caption2_List and widths from
' DG_Size; Ref(2) reads ACC_E rows matching NumQ into DG2. Both branches fill the shared DataSet
' DS through a SqlDataAdapter or an OleDbDataAdapter, chosen by DatabaseType, copy each row into
' grid cells by position, then clear the table. Get_Fields should run before Ref(1), since DG_Size
' and the header loop read Width_List and Caption2_List by index.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Width_List is read by position, so entry n sizes DG1 column n, and columns tied to a
    ''' Users_Check flag are hidden when that flag is off.
    ''' </summary>
    Private Sub DG_Size() ' Set Width Columns
        ' A missing list entry or column makes that assignment fail, and execution moves on to the
        ' next line, so the remaining columns are still sized.
        On Error Resume Next
        With DG1
            .Columns(0).Width = Width_List.Items(0)
            .Columns(1).Width = Width_List.Items(1)
            .Columns(2).Width = Width_List.Items(2)
            ' A stored width of 1 means "fill" here: column 3 stretches to take the leftover grid
            ' width instead of being 1 pixel wide.
            If Width_List.Items(3) = 1 Then
                .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                .Columns(3).Width = Width_List.Items(3)
            End If
            If Users_Check(8) = True Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
            If Users_Check(7) = True Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
            If Users_Check(25) = True Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
            If Users_Check(26) = True Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False
            .Columns(8).Width = Width_List.Items(8)
            .Columns(9).Width = Width_List.Items(9)

            If Users_Check(20) = True Then .Columns(10).Width = Width_List.Items(10) Else .Columns(10).Visible = False
            If Users_Check(17) = True Then .Columns(11).Width = Width_List.Items(11) Else .Columns(11).Visible = False
            .Columns(12).Width = Width_List.Items(12)
            .Columns(13).Width = Width_List.Items(13)
            ' Column 14 shares flag 17 with column 11, and it is also hidden when its stored width
            ' is 0.
            If Users_Check(17) = True And Width_List.Items(14) <> 0 Then .Columns(14).Width = Width_List.Items(14) Else .Columns(14).Visible = False
            If Users_Check(16) = True Then .Columns(15).Width = Width_List.Items(15) Else .Columns(15).Visible = False
        End With
    End Sub


    Private Sub Get_Fields()
        On Error Resume Next
        ' The four lists are emptied first so entries from an earlier call are not left in front
        ' of the newly read ones, which would shift every index used by DG_Size and Ref.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim STR As String = ""
        Read_Records(STR, Field_List, Caption1_List, Caption2_List, Width_List, 25)

    End Sub

    ''' <summary>
    ''' Index 1 refreshes DG1 from Stock_G and Index 2 refreshes DG2 from ACC_E; any other value
    ''' does nothing.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim i As Integer, I1 As Integer = -1
        If Index = 1 Then
            With DG1
                For i = 0 To 15
                    .Columns(i).HeaderText = Caption2_List.Items(i)
                Next
                ' The loop bound is fixed at the starting row count, and row 0 is removed each
                ' time, so the grid is emptied from the top.
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                ' Both branches run the same query against different connections; DG_Size is
                ' applied before any rows are added.
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_G")
                    Call DG_Size()
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                    Call DG_Size()
                End If
                ' i only counts passes, and I1 is the real index: it starts at -1 and is
                ' incremented before use, so with 3 fetched rows it takes 0, 1 and 2, matching
                ' both the grid row just added and the table row.
                For i = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    I1 += 1
                    .Item(0, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Stock").ToString
                    .Item(1, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Group").ToString
                    .Item(2, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Code").ToString
                    .Item(3, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Name").ToString
                    .Item(4, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("BarCode").ToString
                    .Item(5, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Serial").ToString
                    .Item(6, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Mensure").ToString
                    .Item(7, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Color").ToString
                    .Item(8, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Qty").ToString
                    .Item(9, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Type").ToString
                    .Item(10, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Discount").ToString
                    .Item(11, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("VAT").ToString
                    .Item(12, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("UPrice").ToString
                    .Item(13, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Total").ToString
                    .Item(14, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("TVAT").ToString
                    .Item(15, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Note").ToString
                    Application.DoEvents()
                Next
                ' Fifty empty rows are appended after the data, so 3 fetched rows leave RowCount
                ' at 53.
                .RowCount += 50
                ' Fill adds rows to an existing table, so clearing it here keeps the next refresh
                ' from reading the previous record's rows as well.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            ' Unlike DG1, this grid's headers and widths are not set here.
            With DG2
                For i = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                For i = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount += 1
                    I1 += 1
                    .Item(0, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Maden").ToString
                    .Item(1, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Daen").ToString
                    .Item(2, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Code").ToString
                    .Item(3, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Name").ToString
                    .Item(4, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Note").ToString
                    .Item(5, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SNumDoc").ToString
                    ' Money and SolM are shown only when the row's Money text differs from
                    ' SMoney.Text; a row whose Money equals it gets blank cells 6 and 7.
                    If DS.Tables("ACC_E").Rows(I1).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Money").ToString
                        .Item(7, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SolM").ToString
                    Else
                        .Item(6, I1).Value = ""
                        .Item(7, I1).Value = ""
                    End If
                    .Item(8, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("RMoney").ToString
                    .Item(9, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumDoc").ToString
                    .Item(10, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumInv").ToString
                    Application.DoEvents()
                Next
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
