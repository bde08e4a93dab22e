' Shows and edits the line items of the form in grid DG1. Get_Fields copies column widths,
' captions and positions from Order_Rec into three lists, which DG_Size then reads by column
' index. Ref empties the grid, calls DG_Size, and fills one row per Stock_G0, Stock_G1 or Stock_V
' record. Editing uses Text1, ACombo1 or TDate1 laid over a cell: Activation_Item places the
' editor and sets bDoNotEdit, and PSetCellValue writes the value back, sends lookups to
' Check_Wafa, hides the editor and clears bDoNotEdit. Each procedure uses On Error Resume Next, so
' a failing step is skipped and the rest still runs.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    Private Sub DG_Size()
        On Error Resume Next
        With DG1
            Call CCel_Size(DG1, Width_List)
            ' Width_List, Caption_List and Serial_List are read at the same index I, so the three
            ' lists filled by Get_Fields must stay aligned. Serial values are 1-based, hence the
            ' -1: a serial of 3 puts the column at display position 2.
            For I As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(I).HeaderText = Caption_List.Items(I)
                .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
            Next
            ' Columns 13 to 15 receive TVAT, net amount and Total in Ref, so they take the user's
            ' number format.
            .Columns(13).DefaultCellStyle.Format = Users_Format
            .Columns(14).DefaultCellStyle.Format = Users_Format
            .Columns(15).DefaultCellStyle.Format = Users_Format
            .Columns(20).HeaderText = TInvoices07(53)
            .Columns(24).HeaderText = TInvoices07(54)
            ' When Users_Check(11) is false, Ref splits Serial at "*" into columns 7 and 24.
            ' Column 24 is then shown just after column 7 at width 55, and column 7 is
            ' left-aligned.
            If Not Users_Check(11) Then
                .Columns(24).Width = 55
                .Columns(24).Visible = True
                .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If
            ' Column 20 holds the Read_NameE result, and Order_Rec.Check(7) decides whether it is
            ' shown.
            .Columns(20).Visible = Order_Rec.Check(7)
            ' These lines can only hide columns 12 to 14: a column that is already hidden stays
            ' hidden, and a visible one is hidden when TSaleE2 is checked.
            If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
            If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
            If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked
            ' Column 20 takes whatever width the other columns leave.
            .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    Private Sub Get_Fields()

        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        For I As Integer = 0 To Order_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Order_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Order_Rec.ItemsText(I))
            Serial_List.Items.Add(Order_Rec.ItemsSerial(I))
        Next
    End Sub
    Private Sub Ref()
        On Error Resume Next
        With DG1
            ' The For bound is evaluated once, so the loop runs once per existing row, and
            ' removing index 0 each time empties the grid.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            Call DG_Size()
            ' An open document with a UUID reads its own lines, excluding TypeE 'X'. With no UUID,
            ' the Stock_V query with Number = 0 is read instead. Otherwise the history reader
            ' loads all non-'X' lines. Users_Check(11) selects Stock_G0 or Stock_G1. Every branch
            ' loads into the table name "Stock_G" so that the fill loop below serves all cases.
            If Not OpenHistory And UUID <> "" Then
                If Users_Check(11) Then
                    ' Single quotes in UUID are doubled so that it stays inside the SQL string
                    ' literal.
                    Call Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            Else
                If Not OpenHistory And UUID = "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                Else
                    If Users_Check(11) Then
                        Call Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Call Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                End If
            End If
            ' Each source record adds one grid row, and its header shows a 1-based row number.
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
                If Users_Check(11) Then
                    .Item(7, I).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                Else
                    ' A Serial holding "*" is split in two. For "AB12*X9", IndexOf gives 4, so
                    ' column 7 gets Mid(s, 1, 4) = "AB12" and column 24 gets Mid(s, 6, 30) = "X9".
                    ' The +2 turns the 0-based index into the 1-based Mid position just past the
                    ' "*".
                    If DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") = -1 Then
                        .Item(7, I).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                    Else
                        .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*"))
                        .Item(24, I).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                End If
                .Item(8, I).Value = DS.Tables("Stock_G").Rows(I).Item("Qty").ToString
                .Item(9, I).Value = DS.Tables("Stock_G").Rows(I).Item("Type").ToString
                .Item(10, I).Value = DS.Tables("Stock_G").Rows(I).Item("Discount").ToString
                .Item(11, I).Value = DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString
                .Item(12, I).Value = DS.Tables("Stock_G").Rows(I).Item("VAT").ToString
                .Item(13, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("TVAT").ToString)
                ' When TSaleE2 is unchecked, column 14 is the net amount Total - TVAT, rounded to
                ' Users_Digits; for example 115 - 15 gives 100. When it is checked, column 14
                ' repeats Total, and DG_Size hides columns 12 to 14.
                If Not TSaleE2.Checked Then
                    .Item(14, I).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(I).Item("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(I).Item("TVAT").ToString), Users_Digits)
                Else
                    .Item(14, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)
                End If
                .Item(15, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)
                .Item(16, I).Value = DS.Tables("Stock_G").Rows(I).Item("Note").ToString
                .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date1").ToString), "yyyy/MM/dd")
                .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date2").ToString), "yyyy/MM/dd")
                ' Column 19 takes QtyNow1, QtyNow2 or QtyNow3, whichever matches the row's unit in
                ' column 9 against Type1, Type2 or Type3, rounded to 3 decimals. If no unit
                ' matches, the cell stays empty.
                If DS.Tables("Stock_G").Rows(I).Item("Type1").ToString = .Item(9, I).Value Then
                    .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow1").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I).Item("Type2").ToString = .Item(9, I).Value Then
                    .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow2").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I).Item("Type3").ToString = .Item(9, I).Value Then
                    .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow3").ToString), 3)
                End If
                .Item(20, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                .Item(22, I).Value = DS.Tables("Stock_G").Rows(I).Item("SolRet").ToString
                .Item(23, I).Value = DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString
                ' The Gather text is converted implicitly to Boolean. When it is true, column 23
                ' is set to "X", which PSetCellValue reads to skip the stock-balance check.
                If DS.Tables("Stock_G").Rows(I).Item("Gather").ToString Then .Item(23, I).Value = "X"
                .Item(21, I).Value = tKg
                Call Colors_DG(I)
            Next
            ' Fifty blank rows are added for new entries. The table is then cleared so the next
            ' read starts empty.
            .RowCount += 50
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            ' Column 0 keeps the typed name only if Stock_V has a matching Name. Discount (when
            ' column 10 is visible) and balance are then recomputed for the row. If there is no
            ' match, the cell keeps its earlier value.
            If Col = 0 And TextValue <> "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If .Columns(10).Visible Then .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate.Value, Val(.Item(10, Row).Value))
                    .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' Code search is a partial LIKE match, with SSP(1) appended to the WHERE clause.
                ' Exactly one hit fills the row through Read_From_Stock_A and then Sum_Qty. No
                ' hit, or several, opens Activation_FrmBL1 with the text as the code filter.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Call Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                ' Name search works like the code search but matches NameA or NameE. It does not
                ' run when column 1 holds "*".
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Call Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' The barcode is matched exactly against Serial1, Serial2 or NoTKE. If that fails,
                ' a Stock_C color entry with NumCode 0 and an empty Mensure supplies a Code to
                ' look up in StockAB. When nothing is found, CodeInv 14 keeps the typed text, and
                ' other values open Activation_FrmBL1 with no filter.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    End If
                End If
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Call Sum_Qty(Col, Row)
                Else
                    If CodeInv <> 14 Then
                        DS.Clear()
                        Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                    Else
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And CodeInv <= 13 And Users_Check(11) Then
                ' The serial search runs only for a row without a code, with CodeInv up to 13 and
                ' Users_Check(11) set, and only a single match is used.
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count = 1 Then
                    Call Read_From_Stock_G(DG1, Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Call Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' A new unit on a row that has a code re-reads that item and updates it through
                ' Type_Update_From_Stock_A. An empty unit on such a row matches the empty branch
                ' that follows, so the cell is left unchanged.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Call Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                    Call Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
            ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                ' A note such as "3*4" on a row with zero quantity sets the quantity to a product.
                ' Val("3*4") gives 3, the text after "*" gives 4, so quantity is 12, rounded to
                ' Users_Digits.
                .Item(Col, Row).Value = TextValue.Trim
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Call Sum_Qty(Col, Row)
            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" And CodeInv <= 13 Then
                ' Date columns are stored as yyyy/MM/dd, but only when CodeInv is up to 13.
                .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
            Else
                ' Any other column, or input that fails a branch's conditions, is stored as
                ' trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            ' Only the first visible editor is committed, checked in the order Text1, TDate1,
            ' ACombo1.
            If Text1.Visible Then
                ' And binds tighter than Or, so the quantity columns are column 8 when
                ' Users_Check(11) is set, and columns 7, 8 and 24 when it is not.
                If Col = 8 And Users_Check(11) Or (Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11) Then
                    ' The previous value is kept so that the edit can be undone if the stock check
                    ' below rejects it.
                    Dim tVal As Double = Val(.Item(Col, Row).Value)
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call Sum_Qty(Col, Row)
                    ' If quantity exceeds the balance in column 19, the edit is reverted and
                    ' totals are recomputed. This check is skipped when Order_Rec.Check(3) or
                    ' Users_CheckL(0) is set, when CodeInv is above 13, or when the row is marked
                    ' "X".
                    If Not Order_Rec.Check(3) And CodeInv <= 13 And .Item(23, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) And Not Users_CheckL(0) Then
                        MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = tVal
                        Call Sum_Qty(Col, Row)
                    End If
                ElseIf Col >= 10 And Col <= 15 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call Sum_Qty(Col, Row)
                    ' The price floor comes back from Get_UPrice into Text1. If the unit price in
                    ' column 11 is lower, the user is warned and column 11 is raised to that
                    ' floor. It is skipped for CodeInv 4, for TypeE "G", for rows without a code,
                    ' and when Order_Rec.Check(5) or Users_CheckL(0) is set.
                    If Not Order_Rec.Check(5) And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And CodeInv <> 4 And Not Users_CheckL(0) And .Item(23, Row).Value <> "G" Then
                        Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Order_Rec.MethodOfPrice3 + 1), CDbl(SolM.Text), SMoney.Text, True, UUID)
                        If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                            MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle)
                            .Item(11, Row).Value = Text1.Text
                            Call Sum_Qty(11, Row)
                        End If
                    End If
                Else
                    ' Columns that are neither quantity nor price are resolved through the lookups
                    ' in Check_Wafa.
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate1.Visible Then
                .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                TDate1.Visible = False
            ElseIf ACombo1.Visible Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        ' Clearing bDoNotEdit here pairs with Activation_Item setting it, and it happens even when
        ' no editor was visible.
        bDoNotEdit = False
    End Sub
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' A selects the editor: 1 is ACombo1, 2 is Text1 and 3 is TDate1. The current cell is
        ' recorded in LastRow and LastCol first.
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1
                ' The cell rectangle is relative to the grid, so adding the grid's Left and Top
                ' places the editor over the cell within the grid's container.
                Dim rect As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                ' Columns not listed here keep whatever MaxLength ACombo1 had from its previous
                ' use.
                If LastCol = 0 Or LastCol = 1 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Or LastCol = 6 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 7 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                ElseIf LastCol = 17 Or LastCol = 18 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = .CurrentCell.Size
                ACombo1.Left = rect.Left + .Left
                ACombo1.Top = rect.Top + .Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1
                Dim rect As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                ' Text1 length limits are 20 for the code column, 50 for name, mensure, color and
                ' note, 30 for barcode and serial, and 12 for any other column.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Or LastCol = 7 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = .CurrentCell.Size
                Text1.Left = rect.Left + .Left
                Text1.Top = rect.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG1
                Dim rect As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, True)
                ' The date picker takes only size, position and colors from the cell; it has no
                ' length limit.
                TDate1.Size = .CurrentCell.Size
                TDate1.Left = rect.Left + .Left
                TDate1.Top = rect.Top + .Top
                TDate1.BackColor = .CurrentCell.Style.BackColor
                TDate1.ForeColor = .CurrentCell.Style.ForeColor
                TDate1.Visible = True
                TDate1.Focus()
            End With
        End If
    End Sub
End Class
