' Builds, fills and edits the line-item grid DG1. Get_Fields copies the column layout from
' Order_Rec into three parallel list boxes, and DG_Size applies those lists to the grid. Ref
' empties the grid, reapplies the layout, and loads records into DS from a table chosen by
' OpenHistory, UUID and Users_Check(11). It then copies each record into fixed column positions
' and appends 50 blank rows. Editing works in two steps: Activation_Item sets bDoNotEdit, records
' LastRow/LastCol and lays ACombo1, Text1 or TDate1 over the current cell, and PSetCellValue later
' writes that overlay's value back (often through Check_Wafa), hides it and clears bDoNotEdit.
' Every routine except Get_Fields runs under On Error Resume Next, so a failing statement is
' skipped and execution continues with the next one.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies Width_List, Caption_List and Serial_List to DG1, so Get_Fields must fill them first.
    ''' Column indexes 7 to 24 are fixed slots that Ref, Check_Wafa and PSetCellValue also use by
    ''' number.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG1
            CCel_Size(DG1, Width_List)
            For IV As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(IV).HeaderText = CStr(Caption_List.Items(IV))
                ' Serial_List holds 1-based positions, so subtracting one gives the zero-based
                ' DisplayIndex; a serial of 3 places the column third from the left.
                .Columns(IV).DisplayIndex = CInt(Serial_List.Items(IV) - 1)
            Next

            ' Columns 13 to 15 receive TVAT, the net amount and Total in Ref, so they share the
            ' user's numeric format.
            .Columns(13).DefaultCellStyle.Format = Users_Format
            .Columns(14).DefaultCellStyle.Format = Users_Format
            .Columns(15).DefaultCellStyle.Format = Users_Format

            .Columns(20).HeaderText = TInvoices07(53)
            .Columns(24).HeaderText = TInvoices07(54)

            ' Without Users_Check(11), Ref splits Serial at "*" into columns 7 and 24. Column 24
            ' is therefore shown directly after column 7, and column 7 is left-aligned.
            If Not Users_Check(11) Then
                .Columns(24).Width = 55 : .Columns(24).Visible = True
                .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If

            .Columns(20).Visible = Order_Rec.Check(7)
            ' When TSaleE2 is checked, columns 12 to 14 are hidden. Only currently visible columns
            ' are touched, so a column the layout already hides is never switched back on.
            If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
            If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
            If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked

            ' Column 20 takes whatever width the other columns leave.
            .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub


    ''' <summary>
    ''' Builds the three parallel lists DG_Size reads. The loop stops at ItemsText.Length - 2, so
    ''' the last ItemsText entry is skipped; with 26 texts, indexes 0 to 24 are copied. ItemsWidth
    ''' and ItemsSerial are read at the same indexes.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        For IV As Integer = 0 To Order_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Order_Rec.ItemsWidth(IV))
            Caption_List.Items.Add(Order_Rec.ItemsText(IV))
            Serial_List.Items.Add(Order_Rec.ItemsSerial(IV))
        Next
    End Sub

    Private Sub Ref()
        On Error Resume Next
        With DG1
            ' The row count is read once, so removing row 0 that many times empties the grid.
            For I1 As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            ' The layout is reapplied before any values go in, so captions, visibility and order
            ' are in place.
            DG_Size()

            ' For an existing document that is not in history mode, items come from Stock_G0 or
            ' Stock_G1, chosen by Users_Check(11). An empty UUID queries Stock_V with Number 0,
            ' and history mode reads the whole table through Read_To_His_DataSet. Every source is
            ' stored under the table name Stock_G.
            If Not OpenHistory And UUID <> "" Then
                If Users_Check(11) Then
                    ' Doubling apostrophes keeps a quote inside UUID within the SQL string
                    ' literal.
                    Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            ElseIf Not OpenHistory And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                If Users_Check(11) Then
                    Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            End If

            ' Each record adds one grid row and fills cells by fixed column index; the row header
            ' shows the 1-based line number.
            For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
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
                    ' A Serial of "AB12*XY9" has "*" at index 4. Mid from 1 for 4 characters puts
                    ' "AB12" in column 7, and Mid from position 6 (up to 30 characters) puts "XY9"
                    ' in column 24.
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

                ' With TSaleE2 unchecked, column 14 is Total minus TVAT rounded to Users_Digits; a
                ' Total of 115 with TVAT 15 gives 100. When it is checked, column 14 holds the raw
                ' Total. Column 15 holds Total in both cases.
                If Not TSaleE2.Checked Then .Item(14, I).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(I).Item("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(I).Item("TVAT").ToString), Users_Digits) Else .Item(14, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)
                .Item(15, I).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)

                .Item(16, I).Value = DS.Tables("Stock_G").Rows(I).Item("Note").ToString
                ' Both dates are parsed with CDate and shown as dd/MM/yyyy.
                .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date1").ToString), "dd/MM/yyyy")
                .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date2").ToString), "dd/MM/yyyy")

                ' Column 19 takes QtyNow1, QtyNow2 or QtyNow3, whichever matching Type1, Type2 or
                ' Type3 equals the row's Type in column 9, tested in that order and rounded to 3
                ' decimals. If none match, column 19 stays unset.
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
                ' A true Gather flag overrides TypeE with "X", which makes PSetCellValue skip the
                ' quantity check for that row.
                If CBool(DS.Tables("Stock_G").Rows(I).Item("Gather").ToString) Then .Item(23, I).Value = "X"
                .Item(21, I).Value = tKg

                ' Colors_DG runs after all of the row's cells are filled.
                Colors_DG(I)

            Next
            ' Fifty blank rows are left for entry. Clearing the Stock_G table means the next load
            ' does not append to old rows.
            .RowCount += 50
            DS.Tables("Stock_G").Clear()
        End With
    End Sub


    ''' <summary>
    ''' Checks or resolves typed text for a cell according to its column; the first matching branch
    ''' wins. The final Else stores the trimmed text as typed, and each lookup branch clears DS
    ''' afterwards.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        Dim SqlValue As String = Replace(TextValue, "'", "''")
        With DG1
            ' Column 0 accepts the text only if a Stock_V row with that Name exists. It then
            ' recomputes the discount (when column 10 is visible) and the balance in column 19 for
            ' the row's code and type. If no row matches, the cell keeps its old value.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If .Columns(10).Visible Then .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate.Value, Val(.Item(10, Row).Value))
                    .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' Matches any code containing the text, plus the SSP(1) filter. Exactly one match
                ' fills the row through Read_From_Stock_A and Sum_Qty. Zero or several matches
                ' open Activation_FrmBL1 with the text as a code search.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlValue & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CByte(CodeInv), Row, DS, Order_Rec.Stock,
                                 SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text,
                                 Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CByte(CodeInv), Row, DS, Order_Rec.Stock,
                                 SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text,
                                 Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' The text is tried as Serial1, Serial2 or NoTKE first. Failing that, it is tried
                ' as a Stock_C colour with NumCode 0 and empty Mensure, and StockAB is reloaded by
                ' that colour's code. If nothing is found, CodeInv 14 keeps the raw text, while
                ' other kinds open Activation_FrmBL1.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "' Or [NoTKE] = '" & SqlValue & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlValue & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DS.Tables("Stock_C").Rows(0).Item("Code").ToString & "'" & SSP(1), "StockAB", DS)
                    End If
                End If
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_From_Stock_A(DG1, CByte(CodeInv), Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text),
                                   SMoney.Text, TSale.Text, Order_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(Col, Row)
                ElseIf CodeInv <> 14 Then
                    DS.Clear()
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And CodeInv <= 13 And Users_Check(11) Then
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlValue & "%'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count = 1 Then
                    Read_From_Stock_G(DG1, Row, DS, Order_Rec.Stock,
                                 SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text,
                                 Order_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text,
                                           Val(SolM.Text), SMoney.Text,
                                           TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then : Exit Sub
            ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                .Item(Col, Row).Value = TextValue.Trim
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)
            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" And CodeInv <= 13 Then
                .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub


    ''' <summary>
    ''' Writes back whichever overlay is visible, checking Text1, then TDate1, then ACombo1. It ends
    ''' by clearing the bDoNotEdit flag that Activation_Item set.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible Then
                ' These are the quantity columns: only column 8 when Users_Check(11) is set,
                ' otherwise columns 7, 8 and 24.
                If (Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11)) Then
                    ' The previous value is kept so the edit can be undone.
                    Dim tText As Double = Val(.Item(Col, Row).Value)
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' Undoes the edit when column 8 exceeds the balance in column 19, unless
                    ' Order_Rec.Check(3) is set, CodeInv is above 13, the row is marked "X", or
                    ' Users_CheckL(0) is set. With a balance of 5, typing 7 shows the message,
                    ' restores the old value and recomputes the totals.
                    If Not Order_Rec.Check(3) And CodeInv <= 13 And .Item(23, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) And Not Users_CheckL(0) Then
                        MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = tText
                        Sum_Qty(Col, Row)
                    End If
                ElseIf Col >= 10 And Col <= 15 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' After editing the discount, unit price or total, this enforces a minimum
                    ' unit price taken from Get_UPrice into Text1. A lower column 11 is raised to
                    ' that price and totals are recomputed. The check is skipped for CodeInv 4,
                    ' Order_Rec.Check(5), Users_CheckL(0), rows typed "G" and rows without a code.
                    If Not Order_Rec.Check(5) And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And Not CodeInv = 4 And Not Users_CheckL(0) And .Item(23, Row).Value <> "G" Then
                        Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Order_Rec.MethodOfPrice3 + 1), CDbl(SolM.Text), SMoney.Text, True, UUID)
                        If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                            MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle)
                            .Item(11, Row).Value = Text1.Text
                            Sum_Qty(11, Row)
                        End If
                    End If
                Else
                    ' All remaining columns go through Check_Wafa's per-column lookups.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate1.Visible Then
                .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                TDate1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' A selects the overlay: 1 for ACombo1, 2 for Text1 and 3 for TDate1. Any other value only
    ''' sets bDoNotEdit, LastRow and LastCol. Each overlay is placed at the cell's display rectangle
    ''' offset by DG1's position, which lines it up with the cell when it shares DG1's parent.
    ''' </summary>
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                Dim CellRectangle As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Columns not listed here leave ACombo1 with whatever MaxLength it had last.
                If LastCol = 0 Or LastCol = 1 Then ACombo1.MaxLength = 50
                If LastCol = 5 Or LastCol = 6 Then ACombo1.MaxLength = 50
                If LastCol = 7 Then ACombo1.MaxLength = 30
                If LastCol = 9 Then ACombo1.MaxLength = 10
                If LastCol = 17 Or LastCol = 18 Then ACombo1.MaxLength = 10
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = CellRectangle.Left + DG1.Left
                ACombo1.Top = CellRectangle.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1.CurrentCell
                Dim CellRectangle As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text1 allows 20 characters for codes, 50 for names and notes, 30 for barcode and
                ' serial, and 12 for everything else, which are the numeric columns.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Or LastCol = 7 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = CellRectangle.Left + DG1.Left
                Text1.Top = CellRectangle.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG1.CurrentCell
                Dim CellRectangle As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate1.Size = DG1.CurrentCell.Size
                TDate1.Left = CellRectangle.Left + DG1.Left
                TDate1.Top = CellRectangle.Top + DG1.Top
                TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                TDate1.Visible = True
                TDate1.Focus()
            End With
        End If
    End Sub
End Class
