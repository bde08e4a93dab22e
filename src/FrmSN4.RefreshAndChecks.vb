' Loads, sizes and edits the line rows of one record shown in DG. Get_Fields fills four lists with
' field names, captions and widths. Ref and DG_Size read Caption2_List and Width_List, so
' Get_Fields must run first. Ref reads the Stock_G rows for NumRec into DS through a
' SqlDataAdapter or an OleDbDataAdapter, chosen by DatabaseType, and copies them into DG.
' PSetCellValue commits whichever editor control is visible into a DG cell and sends most values
' to Check_Wafa, which checks them against lookup tables and fills the rest of the row, its price
' and its total. Every method runs under On Error Resume Next, so a failing statement is skipped
' and the next one runs.
Imports System.Data.SqlClient, System.Data.OleDb

Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the widths read into Width_List, by position, to DG's columns 0 to 13. Optional
    ''' columns get a width only when their Users_Check flag is set, and are hidden otherwise.
    ''' </summary>
    Private Sub DG_Size()
        ' If Width_List holds fewer items than expected, each failing assignment is skipped and
        ' the later columns are still sized.
        On Error Resume Next
        With DG
            .Columns(0).Width = Width_List.Items(0)
            .Columns(1).Width = Width_List.Items(1)
            .Columns(2).Width = Width_List.Items(2)
            ' A stored width of exactly 1 is taken as a marker, not a width: column 3 then fills
            ' the space left over instead of being 1 pixel wide.
            If Width_List.Items(3) = 1 Then
                .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                .Columns(3).Width = Width_List.Items(3)
            End If
            ' Users_Check indexes do not run in column order. For example, flag 8 controls column
            ' 4 and flag 7 controls column 5.
            If Users_Check(8) Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
            If Users_Check(7) Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
            If Users_Check(25) Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
            If Users_Check(26) Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False
            .Columns(8).Width = Width_List.Items(8)
            .Columns(9).Width = Width_List.Items(9)
            .Columns(10).Width = Width_List.Items(10)
            If Users_Check(16) Then .Columns(11).Width = Width_List.Items(11) Else .Columns(11).Visible = False
            If Users_Check(5) Then .Columns(12).Width = Width_List.Items(12) Else .Columns(12).Visible = False
            If Users_Check(6) Then .Columns(13).Width = Width_List.Items(13) Else .Columns(13).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Clears the four lists and then refills them through Read_Records. Clearing first keeps a
    ''' second call from appending a duplicate set of entries.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' Read_Records takes an empty string as its first argument here.
        Dim Temp As String = ""
        Read_Records(Temp, Field_List, Caption1_List, Caption2_List, Width_List, 21)
    End Sub
    ''' <summary>
    ''' Rebuilds DG from the database for the current NumRec, using captions and widths that
    ''' Get_Fields has already loaded.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        ' RecIndex starts at -1 so that the first row added gets index 0.
        Dim RecIndex As Integer = -1, T As Integer, i As Integer, N As Integer
        With DG
            ' Headers come from Caption2_List items 0 to 13. Columns 14 and 15 keep their existing
            ' headers.
            For i = 0 To 13
                .Columns(i).HeaderText = Caption2_List.Items(i)
            Next i
            ' Removes index 0 once for each row counted at the start, which empties the rows
            ' before the reload.
            For T = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next T
            ' Both branches run the same query and fill the same Stock_G table in DS. Only the
            ' adapter type and connection differ.
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
                ' Widths and visibility are applied after the fill, so that they match the
                ' Users_Check flags in effect now.
                DG_Size()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
                DG_Size()
            End If
            For N = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Grows DG by one row per record and writes that record's fields into the new row,
                ' found at RecIndex.
                .RowCount = .RowCount + 1
                RecIndex = RecIndex + 1
                .Item(0, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Stock").ToString
                .Item(1, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Group").ToString
                .Item(2, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Code").ToString
                .Item(3, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Name").ToString
                .Item(4, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("BarCode").ToString
                .Item(5, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Serial").ToString
                .Item(6, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Mensure").ToString
                .Item(7, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Color").ToString
                .Item(8, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Qty").ToString
                .Item(9, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Type").ToString
                .Item(10, RecIndex).Value = DS.Tables("Stock_G").Rows(N + 1)("Stock").ToString
                .Item(11, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Note").ToString
                ' The stored dates are parsed with CDate and shown as yyyy/MM/dd. A value that
                ' does not parse makes that assignment fail, and the cell keeps its previous
                ' content.
                .Item(12, RecIndex).Value = Format(CDate(DS.Tables("Stock_G").Rows(N)("Date1").ToString), "yyyy/MM/dd")
                .Item(13, RecIndex).Value = Format(CDate(DS.Tables("Stock_G").Rows(N)("Date2").ToString), "yyyy/MM/dd")
                .Item(14, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("UPrice").ToString
                .Item(15, RecIndex).Value = DS.Tables("Stock_G").Rows(N)("Total").ToString
                ' DoEvents lets the form repaint and respond to input while many rows are being
                ' copied.
                System.Windows.Forms.Application.DoEvents()
                N = N + 1
            Next N
            ' Appends 50 empty rows after the loaded ones so that new lines can be typed in.
            .RowCount = .RowCount + 50
            ' Empties Stock_G so the next Ref does not add its fill to rows left over from this
            ' one.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Checks a value typed into cell (Col, Row) and acts on the column. For columns 0 and 1 it
    ''' keeps the text only if a matching lookup row exists. For columns 2, 3 and 4 it finds an item
    ''' in Stock_A and fills the whole row. For column 9 it checks the type against the item. Any
    ''' other column gets the text as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Column 0 is kept only when Stock_V has a row with that Name. If there is no match,
            ' the cell keeps its old value.
            If (Col = 0 And TextValue <> "") Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "Stock_V")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_V")
                End If
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                ' DS.Clear empties every table in DS, so the next lookup's Rows.Count reflects
                ' only its own fill.
                DS.Clear()
            ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "Stock_W")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_W")
                End If
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", CStr(.Item(2, Row).Value))
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", CStr(.Item(2, Row).Value))
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    ' A found item fills the row. Column 0 and column 10 get Users_Stock only when
                    ' empty, the quantity in column 8 defaults to 1, and the price and total are
                    ' recalculated.
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' DefType is converted from its string form to a Boolean. When true, Type1 and
                    ' Serial1 are used; otherwise Type2 and Serial2.
                    If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    ' Val of an empty or non-numeric cell gives 0, so a new line gets a quantity
                    ' of 1.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                    ' The total is quantity times unit price, rounded to Users_Digits places. For
                    ' example, 3 × 2.5 with 2 digits gives 7.5.
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    ' SumNumbers runs after each recalculated line total.
                    SumNumbers()
                Else
                    ' When no item matches, DS is cleared before Activation_FrmBL1 is called. The
                    ' typed code, the group in column 1 and the row are passed to it.
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf (Col = 3 And TextValue <> "") And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = @Name" & " Or [NameE] = @Name" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    ' OleDb parameters are positional, so the value is added once for each ?
                    ' placeholder. The SQL Server branch reuses the single named @Name.
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = ?" & " Or [NameE] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    ' When the name is not found, it is passed as the second argument, where the
                    ' code lookup passes the code as the first.
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf (Col = 4 And TextValue <> "") And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial" & " Or [Serial2] = @Serial" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Serial", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ?" & " Or [Serial2] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf (Col = 9 And TextValue <> "") And .Item(2, Row).Value <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", CStr(.Item(2, Row).Value))
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", CStr(.Item(2, Row).Value))
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If TextValue = DS.Tables("Stock_A").Rows(0)("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                        .Item(9, Row).Value = TextValue
                    Else
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        End If
                    End If
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                End If
                DS.Clear()
            Else
                ' Any other column, including a column-1, 3 or 4 edit whose row has no lookup
                ' match, stores the text as typed without checking it.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever editor is visible into cell (Col, Row). Because the branches are ElseIf,
    ''' Text1 is checked first, then TDate, then ACombo1. The editor is then hidden and bDoNotEdit
    ''' is reset.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Column 8 is stored as a number without a lookup. The line total and SumNumbers
                ' are then recalculated.
                If Col = 8 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' Dates are stored as yyyy/MM/dd text, the same format Ref uses when loading.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Reset even when no editor was visible, so the flag is always cleared at the end of a
            ' commit.
            bDoNotEdit = False
        End With
    End Sub
End Class
