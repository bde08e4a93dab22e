' Loads the saved lines of the current document from Stock_G into the DG grid, and checks or
' completes a grid row when a value is entered in one of its cells. Ref empties the grid, fills it
' from the query, then leaves blank rows for new entries. Check_Wafa takes the entered text with
' its column and row. It looks the text up in Stock_V, Stock_W, Stock_A or Stock_G depending on
' the column, then either fills the row from the first match and reprices it through Get_UPrice
' and Sum_Qty, or passes the value to Activation_FrmBL1. Both methods choose SQL Server or Access
' through DatabaseType and share the DS dataset and the Adapt/AAdapt adapters, so each lookup
' clears DS afterwards to let the next Fill start from an empty table.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid from the stored lines whose Number equals NumRec and whose TypeE is empty,
    ''' in Num order, mapping each field to a fixed column from 0 to 17.
    ''' </summary>
    Private Sub Ref()
        ' Any failing statement here, such as an unreadable date, is skipped and the method
        ' carries on with that cell left as it was. A failed query is reported and ends the load.
        On Error Resume Next
        ' IRow starts at -1 so its first increment gives 0, which is both the new grid row and the
        ' matching DataTable row; IRec only counts iterations.
        Dim IRow As Integer = -1, TRow As Integer, IRec As Integer
        With DG
            ' Column headers 0 to 17 come from Caption2_List in the same order, so the list needs
            ' at least 18 items; a missing item only skips that header.
            For ICol As Integer = 0 To 17
                .Columns(ICol).HeaderText = Caption2_List.Items(ICol)
            Next
            ' The For bound is read once at the start, so this runs once per existing row, and
            ' removing index 0 each time clears the grid even though the remaining rows shift up.
            For TRow = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            ' Clears any error left by the header or row-removal steps, so the check after Fill
            ' reports only a failure of the query itself.
            Err.Clear()
            If DatabaseType Then
                ' NumRec is joined into the SQL text as it is, so it has to be a plain number for
                ' the query to parse.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
                ' On a failed query the message is shown, any partial table is cleared, and 50
                ' empty rows are added so the grid can still take input before leaving.
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation) : DS.Tables("Stock_G").Clear() : .RowCount += 50 : Exit Sub
                ' DG_Size runs only after a successful fill and before any rows are added.
                DG_Size()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation) : DS.Tables("Stock_G").Clear() : .RowCount += 50 : Exit Sub
                DG_Size()
            End If
            ' IRec runs from 1 to Count while IRow tracks the 0-based index; with 3 stored lines
            ' IRec takes 1, 2, 3 and IRow takes 0, 1, 2.
            For IRec = 1 To DS.Tables("Stock_G").Rows.Count
                ' The grid grows by one row before its cells are written, so .Item(col, IRow)
                ' always refers to an existing row.
                .RowCount += 1
                IRow = IRow + 1
                ' ToString turns a DBNull field into an empty string, so missing values show as
                ' blank cells rather than raising an error.
                .Item(0, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Stock").ToString
                .Item(1, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Group").ToString
                .Item(2, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Code").ToString
                .Item(3, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Name").ToString
                .Item(4, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("BarCode").ToString
                .Item(5, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Serial").ToString
                .Item(6, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Mensure").ToString
                .Item(7, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Color").ToString
                .Item(8, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Qty").ToString
                .Item(9, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Type").ToString
                .Item(10, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Discount").ToString
                .Item(11, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("VAT").ToString
                .Item(12, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("UPrice").ToString
                .Item(13, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Total").ToString
                .Item(14, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("TVAT").ToString
                .Item(15, IRow).Value = DS.Tables("Stock_G").Rows(IRow)("Note").ToString
                ' The stored date is parsed with CDate and rewritten as yyyy/MM/dd; if it cannot
                ' be parsed, the assignment is skipped and the cell stays empty.
                .Item(16, IRow).Value = Format(CDate(DS.Tables("Stock_G").Rows(IRow)("Date1").ToString), "yyyy/MM/dd")
                .Item(17, IRow).Value = Format(CDate(DS.Tables("Stock_G").Rows(IRow)("Date2").ToString), "yyyy/MM/dd")
                ' DoEvents lets the form repaint and handle events between rows while a long
                ' document loads.
                Application.DoEvents()
            Next
            ' 50 blank rows follow the loaded lines so new lines can be typed straight in.
            .RowCount += 50
            ' Fill adds to an existing table, so Stock_G is emptied here to keep the next load or
            ' lookup from seeing these rows again.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    ''' <summary>
    ''' The column decides the branch, and for some columns so does whether the code cell, column 2,
    ''' is already filled. The first matching condition wins, and anything that matches no branch
    ''' falls to the final Else.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Errors are skipped here too, so a failed lookup leaves the row as it was instead of
        ' stopping the edit.
        On Error Resume Next
        With DG
            ' A stock name is written back only when Stock_V has a row with exactly that Name;
            ' with no match this branch writes nothing to the cell.
            If Col = 0 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Value", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                    Adapt.Fill(DS, "Stock_V")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_V")
                End If
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                ' DS.Clear empties every table in the dataset, not just Stock_V, so every later
                ' Fill starts with no rows.
                DS.Clear()

            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Column 1 without a code: the group text is kept only if Stock_W has a row with
                ' that Name.
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Value", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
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

            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' Column 1 with a code already present: the typed text is not used. The group is
                ' reset from Stock_A by the code in column 2, so the group always matches the
                ' item; with no match nothing is written.
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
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
                    ' SSP(1) is appended to the SQL after the code condition, so its text must be
                    ' valid SQL that follows a WHERE clause.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' The first matching item fills the row. Column 0 gets Users_Stock only when it is
                ' empty, so a stock already chosen is kept.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' DefType is used as a Boolean through VB's implicit string conversion; true
                    ' takes the Type1/Serial1 pair and false takes Type2/Serial2, written to
                    ' columns 9 and 4.
                    If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    ' Val returns 0 for empty or non-numeric text, so a blank or "abc" quantity
                    ' becomes 1 while an entered 3 is left alone.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    ' Columns 10 and 11 take the item's NH and VAT only when the matching
                    ' Users_Check flag is set and NoInv shows the compared caption; otherwise they
                    ' keep their current values.
                    If Users_Check(20) And NoInv.Text = "عرض سعر" Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_Check(17) And NoInv.Text = "عرض سعر" Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    ' The unit price depends on column 9, so it is computed after the type has
                    ' been set, and Sum_Qty then recalculates the row from the new price and
                    ' quantity.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    ' With no item found, DS is cleared before the typed code goes to
                    ' Activation_FrmBL1 as the first argument, with an empty name, the row's group
                    ' and the row index.
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()

            ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Column 3 without a code: the name is matched against NameA or NameE. OleDb
                ' placeholders are positional, so the Access query adds the value twice, while SQL
                ' Server reuses the named @Value.
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = @Value Or [NameE] = @Value" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = ? Or [NameE] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    ' Column 3 is rewritten with NameA, so a name entered as NameE is replaced by
                    ' the NameA form.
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
                    If Users_Check(20) And NoInv.Text = "عرض سعر" Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_Check(17) And NoInv.Text = "عرض سعر" Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    ' The typed name goes to Activation_FrmBL1 as its second argument, with the
                    ' code left empty.
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()

            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    ' Column 4 without a code: the value is matched against either Serial1 or
                    ' Serial2, again with the parameter added twice for Access.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Value Or [Serial2] = @Value" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' The serial written back follows DefType, not the field that matched;
                    ' entering a Serial2 value for an item whose DefType is true leaves Serial1 in
                    ' column 4.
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
                    If Users_Check(20) And NoInv.Text = "عرض سعر" Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_Check(17) And NoInv.Text = "عرض سعر" Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    ' Neither the serial nor a name is passed to Activation_FrmBL1 here, only the
                    ' row's group and index.
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()

            ElseIf Col = 5 And TextValue <> "" And .Item(2, Row).Value = "" And NoInv.Text = "عرض سعر" Then
                ' Column 5 is looked up only when the row has no code and NoInv shows the compared
                ' caption. The serial is searched across all stored lines in Stock_G, with no
                ' Number or TypeE filter.
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = @Value", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                    Adapt.Fill(DS, "Stock_G")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(DS, "Stock_G")
                End If
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_G").Rows(0)("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_G").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_G").Rows(0)("Name").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_G").Rows(0)("BarCode").ToString
                    .Item(6, Row).Value = DS.Tables("Stock_G").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_G").Rows(0)("Color").ToString
                    ' The quantity default is applied here, before the type is copied from the
                    ' stored line.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    .Item(9, Row).Value = DS.Tables("Stock_G").Rows(0)("Type").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_G").Rows(0)("Note").ToString
                    ' If a stored date cannot be parsed, the assignment is skipped and that cell
                    ' keeps its previous value.
                    .Item(16, Row).Value = Format(CDate(DS.Tables("Stock_G").Rows(0)("Date1").ToString), "yyyy/MM/dd")
                    .Item(17, Row).Value = Format(CDate(DS.Tables("Stock_G").Rows(0)("Date2").ToString), "yyyy/MM/dd")
                    ' The item is fetched again by the copied code for its NH and VAT; Stock_G
                    ' still holds its row in DS until the DS.Clear at the end of the branch.
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", CStr(.Item(2, Row).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If Users_Check(20) And NoInv.Text = "عرض سعر" Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                        If Users_Check(17) And NoInv.Text = "عرض سعر" Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If
                    ' The price uses the type copied from the stored line in column 9, not the
                    ' item's default type.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()

            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' Column 9 with a code: a typed type is kept only if it equals the item's Type1 or
                ' Type2. Otherwise the default chosen by DefType is used; with Type1 "A", Type2
                ' "B", a typed "C" and DefType true, the cell becomes "A".
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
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
                    ' The price is recomputed for the type that was finally kept, and totals are
                    ' refreshed.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            Else
                ' Any other column, empty text, or a case whose conditions fail, such as column 5
                ' without the caption, writes the text into the cell unchanged.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
End Class
