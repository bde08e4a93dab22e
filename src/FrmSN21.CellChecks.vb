' Turns what the user types into the grid DG1 into checked row data for FrmSN21. Activation_Item
' places either ACombo1 or Text1 over the current cell and sets bDoNotEdit. PSetCellValue later
' reads whichever editor is visible, hides it and clears the flag. Numeric columns are stored
' directly, with an optional minimum-price check, and every other column goes through Check_Wafa.
' Check_Wafa looks the value up in Stock_V, Stock_W, Stock_A or Stock_G over SQL Server or OLE DB,
' chosen by DatabaseType. All lookups share the DataSet DS, which is cleared after each use so the
' next Fill starts with empty tables.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks one typed value for cell (Col, Row) and, where it identifies an item, fills the rest
    ''' of that row from the database.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Under On Error Resume Next, a failed query or a missing table or column does not stop
        ' the method. The failing statement is skipped and the rest of the branch still runs, so a
        ' row can end up partly filled.
        On Error Resume Next
        With DG1
            ' The branch depends on the column and, for columns 1, 3, 4, 5 and 9, on whether the
            ' code cell (column 2) is already filled. Input that matches no branch falls to the
            ' final Else and is written as typed; this includes an empty TextValue in any column,
            ' so clearing an editor clears the cell.
            If Col = 0 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_V")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_V")
                End If
                ' Column 0 only accepts a value found as a Name in Stock_V; with no match the cell
                ' keeps its previous content.
                If DS.Tables.Contains("Stock_V") AndAlso DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                ' DS.Clear removes the rows of every table but keeps the tables, so a later Fill
                ' into the same table name sees no old rows.
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_W")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_W")
                End If
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                If DatabaseType Then
                    ' Appending "" turns a Nothing cell value into an empty string before it is
                    ' bound as the parameter.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", .Item(2, Row).Value & "") : Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", .Item(2, Row).Value & "") : AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value" & SSP(1), GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    ' The store cell is defaulted to Users_Stock only when blank, so a store
                    ' already chosen is kept.
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' DefType picks the unit and serial pair for columns 9 and 4: true takes
                    ' Type1/Serial1, false takes Type2/Serial2.
                    If CBool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    ' Val returns 0 for both an empty and a non-numeric quantity, so either
                    ' becomes 1. For example "abc" becomes 1, while "3" is kept.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    ' Columns 10 and 11 are filled only when flags 20 and 17 of Users_Check are
                    ' set; otherwise they keep their old values.
                    If Users_Check(20) Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_Check(17) Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    ' The price is requested only after column 9 is set, because Get_UPrice
                    ' receives the unit along with the code and the form values. Sum_Qty is called
                    ' last so it sees the completed row.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    ' With no match, DS is emptied and Activation_FrmBL1 gets the typed code, a
                    ' blank name, the row's group and the row index.
                    DS.Clear() : Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = @Value Or [NameE] = @Value" & SSP(1), GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_A")
                Else
                    ' OLE DB parameters are positional, so the value is added once for each "?".
                    ' The SQL Server query reuses @Value for both comparisons.
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = ? Or [NameE] = ?" & SSP(1), AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    If CBool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If Users_Check(20) Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_Check(17) Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    ' Here the typed text reaches Activation_FrmBL1 as the name argument instead
                    ' of the code.
                    DS.Clear() : Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    ' A serial match fills the row as a code lookup does. Column 4 is then
                    ' overwritten with the serial selected by DefType, which may differ from the
                    ' one typed.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Value Or [Serial2] = @Value" & SSP(1), GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    If CBool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If Users_Check(20) Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_Check(17) Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                Else
                    ' With no serial match, neither code nor name is passed on, only the group and
                    ' the row.
                    DS.Clear() : Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 5 And TextValue <> "" And .Item(2, Row).Value = "" Then
                If DatabaseType Then
                    ' Column 5 searches Stock_G by Serial, without SSP(1), and takes group, code,
                    ' name, barcode, unit and note from that row.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue) : Adapt.Fill(DS, "Stock_G")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue) : AAdapt.Fill(DS, "Stock_G")
                End If
                ' If Stock_G has no match nothing happens: the typed text is not stored and
                ' Activation_FrmBL1 is not called.
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Group").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Name").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_G").Rows(0).Item("BarCode").ToString
                    .Item(6, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    .Item(9, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Type").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Note").ToString
                    If DatabaseType Then
                        ' A second query reads the item's Stock_A row only for NH and VAT. DS
                        ' still holds the Stock_G rows until the Clear below.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", .Item(2, Row).Value & "") : Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", .Item(2, Row).Value & "") : AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If Users_Check(20) Then .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        If Users_Check(17) Then .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", .Item(2, Row).Value & "") : Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", .Item(2, Row).Value & "") : AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    ' A typed unit is kept only if it equals Type1 or Type2; anything else snaps
                    ' to the DefType default. For example, a unit the item lacks becomes Type1
                    ' when DefType is true, and the price is then recomputed for the resulting
                    ' unit.
                    If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                        .Item(9, Row).Value = TextValue
                    Else
                        If CBool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            Else
                ' Columns without a lookup, and entries skipped by the conditions above, are
                ' stored unchanged.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the editor opened by Activation_Item back into cell (Col, Row). Text1 is checked
    ''' before ACombo1, and only one of them is committed per call.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible = True Then
                ' Columns 8 and 10 to 14 are numeric. Val keeps only the leading number, so
                ' "12.5x" is stored as 12.5 and "x" as 0.
                If Col = 8 Or Col = 10 Or Col = 11 Or Col = 12 Or Col = 13 Or Col = 14 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' The minimum-price check runs only when Users_Check(18) is set,
                    ' Users_CheckL(0) is not, and the edited column is 10, 12 or 13. It re-reads
                    ' the item's Stock_A row by the code in column 2.
                    If Users_Check(18) And (Col = 10 Or Col = 12 Or Col = 13) And Not Users_CheckL(0) Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value" & SSP(1), GSQLConnection) : Adapt.SelectCommand.Parameters.AddWithValue("@Value", .Item(2, Row).Value & "") : Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection) : AAdapt.SelectCommand.Parameters.AddWithValue("?", .Item(2, Row).Value & "") : AAdapt.Fill(DS, "Stock_A")
                        End If
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            ' The floor depends on the unit in column 9: Sale01 applies when it
                            ' equals Type1, Sale11 when it equals Type2. For example, with the
                            ' Type1 unit, Sale01 = 5 and a price of 4, the user is warned, column
                            ' 12 is reset to 5 and Sum_Qty runs again; a price of 5 or more
                            ' passes.
                            If (DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value)) Then
                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                Sum_Qty(Col, Row)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value) Then
                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                Sum_Qty(Col, Row)
                            End If
                        End If
                        DS.Clear()
                    End If
                Else
                    ' All other columns are checked through Check_Wafa using the raw text.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' bDoNotEdit is cleared last, undoing Activation_Item, whether or not an editor was
            ' visible.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an editor over DG1's current cell: A = 1 shows ACombo1, A = 2 shows Text1. Any other
    ''' value only sets bDoNotEdit and records the cell. The editor copies the cell's size and
    ''' colours and takes focus, and PSetCellValue later writes the value back.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' The MaxLength choices below depend on LastCol, so it is recorded first.
        LastRow = DG1.CurrentCell.RowIndex : LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                Dim CellRect As System.Drawing.Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' For columns not listed, ACombo1.MaxLength keeps whatever value was set for an
                ' earlier cell.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ' Left is mirrored across the grid. With DG1.Left = 10, DG1.Width = 500, cell Left
                ' = 100 and width 80, the editor starts at 500 - 80 - 100 + 10 = 330. That makes
                ' its offset inside the grid equal the distance from the cell's right edge to the
                ' grid's right edge; Top is not mirrored.
                ACombo1.Size = DG1.CurrentCell.Size : ACombo1.Left = DG1.Width - CellRect.Width - CellRect.Left + DG1.Left
                ACombo1.Top = CellRect.Top + DG1.Top : ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor : ACombo1.Visible = True : ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1.CurrentCell
                Dim CellRect As System.Drawing.Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text1 allows 20 characters for the code, 50 for columns 3 and 15, 30 for column
                ' 4, and 12 for every other column, including the numeric ones.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 15 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size : Text1.Left = DG1.Width - CellRect.Width - CellRect.Left + DG1.Left
                Text1.Top = CellRect.Top + DG1.Top : Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor : Text1.Visible = True : Text1.Focus()
            End With
        End If
    End Sub
End Class
