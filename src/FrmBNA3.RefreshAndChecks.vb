' Loads stock lines and accounting entries from the database into the two entry grids, DG1 and
' DG2, and applies user-entered cell values back to them. Get_Fields fills the caption, order and
' width lists, and DG_Size reads those lists when it lays out DG1's columns, so Get_Fields must
' run first. Ref clears a grid, formats it through DG_Size and fills it from the shared DataSet
' DS. PSetCellValue commits whichever editor control is visible, either directly or through
' Check_Wafa. Check_Wafa looks values up, fills the row or opens a picker form, then recalculates
' totals through Sum_Qty or SumNumbers.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    Private Sub DG_Size(Index As Integer)
        ' With On Error Resume Next, a column index the grid lacks is skipped silently and the
        ' rest of the layout still runs.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Column captions, widths and order come from the three lists that Get_Fields
                ' fills; Serial_List holds 1-based positions, so a value of 1 becomes DisplayIndex
                ' 0.
                CCel_Size(DG1, Width_List)
                For i = 0 To Caption_List.Items.Count - 1
                    .Columns(i).HeaderText = Caption_List.Items(i)
                    .Columns(i).DisplayIndex = (Serial_List.Items(i) - 1)
                Next
                .Columns(15).HeaderText = TWarehouses03(28)
                .Columns(18).HeaderText = TWarehouses03(29)
                ' When flag 11 is off, column 18 is shown just after column 7, because Ref then
                ' splits a "*"-joined serial across these two columns.
                If Not Users_Check(11) Then
                    .Columns(18).Width = 55
                    .Columns(18).Visible = True
                    .Columns(18).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(10).DefaultCellStyle.Format = Users_Format
                .Columns(11).DefaultCellStyle.Format = Users_Format
                .Columns(15).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                ' The ten DG2 captions are LVoucher entries 91 to 100, in column order.
                For i = 0 To 9
                    .Columns(i).HeaderText = LVoucher(91 + i)
                Next
                .Columns(0).Width = 110 : .Columns(1).Width = 110 : .Columns(2).Width = 100
                .Columns(3).Width = 180 : .Columns(7).Width = 90 : .Columns(8).Width = 60
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                ' Columns 7 and 8 hold the currency and its rate, and are hidden unless flag 13 is
                ' on.
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' Each list is cleared first so repeated calls do not append duplicate entries; the
        ' argument 14 is passed through to Read_Flex_Records unchanged.
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 14)
    End Sub
    Private Sub Ref(Index As Integer)
        ' Under On Error Resume Next, a failing statement is skipped. For example, if CDate cannot
        ' parse an empty date, that cell stays blank and the loop goes on.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Row 0 is removed RowCount times, which empties the grid whatever its size.
                For i = 0 To (.RowCount - 1)
                    .Rows.RemoveAt(0)
                Next
                DG_Size(1)
                ' Exactly one of these three loads runs, and each fills the table named "Stock_G".
                ' A saved document is loaded by its UUID, with TypeE 'X' rows left out. A new
                ' document with an empty UUID reads Stock_V rows with Number 0. History mode reads
                ' every Stock_G row through the history loader.
                If OpenHistory = False And UUID <> vbNullString Then Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]",
                                                                                     "Stock_G", DS)
                If OpenHistory = False And UUID = vbNullString Then Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0",
                                                                                    "Stock_G", DS)
                If OpenHistory Then Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]",
                                                            "Stock_G", DS)
                For i = 0 To (DS.Tables("Stock_G").Rows.Count - 1)
                    .RowCount += 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                    .Item(0, i).Value = DS.Tables("Stock_G").Rows(i).Item("Stock").ToString
                    .Item(1, i).Value = DS.Tables("Stock_G").Rows(i).Item("SGroup").ToString
                    .Item(2, i).Value = DS.Tables("Stock_G").Rows(i).Item("Code").ToString
                    .Item(3, i).Value = DS.Tables("Stock_G").Rows(i).Item("Name").ToString
                    .Item(4, i).Value = DS.Tables("Stock_G").Rows(i).Item("BarCode").ToString
                    .Item(5, i).Value = DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString
                    .Item(6, i).Value = DS.Tables("Stock_G").Rows(i).Item("Color").ToString
                    ' When flag 11 is off and the serial holds "*", the text is split. For
                    ' "ABC*12", IndexOf gives 3, Mid(s,1,3) gives "ABC" for column 7, and
                    ' Mid(s,5,30) gives up to 30 characters after the star, here "12", for column
                    ' 18.
                    If Users_Check(11) OrElse DS.Tables("Stock_G").Rows(i).Item("Serial").ToString.IndexOf("*") < 0 Then
                        .Item(7, i).Value = DS.Tables("Stock_G").Rows(i).Item("Serial").ToString
                    Else
                        .Item(7, i).Value = Mid(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString.IndexOf("*"))
                        .Item(18, i).Value = Mid(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                    .Item(8, i).Value = DS.Tables("Stock_G").Rows(i).Item("Qty").ToString
                    .Item(9, i).Value = DS.Tables("Stock_G").Rows(i).Item("Type").ToString
                    .Item(10, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("UPrice").ToString)
                    .Item(11, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("Total").ToString)
                    .Item(12, i).Value = DS.Tables("Stock_G").Rows(i).Item("Note").ToString
                    .Item(13, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i).Item("Date2").ToString), "yyyy/MM/dd")
                    ' Column 15 is filled from the code in column 2 and the type in column 9,
                    ' which were set just above.
                    .Item(15, i).Value = Read_NameE(.Item(2, i).Value, .Item(9, i).Value)
                    .Item(17, i).Value = DS.Tables("Stock_G").Rows(i).Item("TypeE").ToString
                    ' The Gather text is converted to Boolean implicitly; a true value overrides
                    ' TypeE and marks column 17 with "X".
                    If DS.Tables("Stock_G").Rows(i).Item("Gather").ToString Then .Item(17, i).Value = "X"

                    .Item(16, i).Value = tKg
                Next
                ' Fifty empty rows are appended after the data as space for new entries.
                .RowCount += 50
                ' The table is emptied so the next Ref or lookup does not see these rows.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For i = 0 To (.RowCount - 1)
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                ' The same three-way load as for DG1, for table "ACC_E", with RMoney 'Expenses'
                ' rows left out.
                If OpenHistory = False And UUID <> vbNullString Then Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]",
                                                                                     "ACC_E", DS)
                If OpenHistory = False And UUID = vbNullString Then Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0",
                                                                                    "ACC_E", DS)
                If OpenHistory Then Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]",
                                                            "ACC_E", DS)

                For i = 0 To (DS.Tables("ACC_E").Rows.Count - 1)
                    .RowCount += 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                    ' The debit and credit amounts go through Val, so text that is empty or not
                    ' numeric becomes 0.
                    .Item(0, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString)
                    .Item(1, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString)
                    .Item(2, i).Value = DS.Tables("ACC_E").Rows(i).Item("Code").ToString
                    .Item(3, i).Value = DS.Tables("ACC_E").Rows(i).Item("Name").ToString
                    .Item(4, i).Value = DS.Tables("ACC_E").Rows(i).Item("CCode").ToString
                    .Item(5, i).Value = DS.Tables("ACC_E").Rows(i).Item("Customer").ToString
                    .Item(6, i).Value = DS.Tables("ACC_E").Rows(i).Item("Note").ToString
                    .Item(7, i).Value = DS.Tables("ACC_E").Rows(i).Item("Money").ToString
                    .Item(8, i).Value = DS.Tables("ACC_E").Rows(i).Item("SolM").ToString
                    .Item(9, i).Value = Format(CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString), "yyyy/MM/dd")
                    .Item(10, i).Value = DS.Tables("ACC_E").Rows(i).Item("SNumDoc").ToString
                    .Item(11, i).Value = DS.Tables("ACC_E").Rows(i).Item("NumDoc").ToString
                    .Item(12, i).Value = DS.Tables("ACC_E").Rows(i).Item("Type").ToString
                    .Item(13, i).Value = DS.Tables("ACC_E").Rows(i).Item("RMoney").ToString
                Next
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Validates a value typed or picked for a grid cell and decides what to store. Lookup columns
    ''' only keep the value when the database confirms it. A single match fills the whole row, while
    ''' zero or several matches open a picker form. Other columns store the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' A warehouse name is written only if it exists in Stock_V; otherwise the cell
                ' keeps its previous value.
                If Col = 0 And TextValue <> vbNullString Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then .Item(0, Row).Value = TextValue
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> vbNullString And .Item(2, Row).Value = vbNullString Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> vbNullString And .Item(2, Row).Value <> vbNullString Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> vbNullString Then
                    ' The code is matched as a substring, with SSP(1) appending a further filter.
                    ' Only a single hit fills the row; none or several open the item picker with
                    ' the typed text as its code filter.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear() : Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> vbNullString And .Item(1, Row).Value <> "*" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear() : Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> vbNullString And .Item(2, Row).Value = vbNullString Then
                    ' The value is matched exactly against Serial1, Serial2 and NoTKE. If nothing
                    ' matches, Stock_C is tried as a colour for a code with NumCode 0 and an empty
                    ' Mensure, and that code is then loaded from StockAB.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                        End If
                    End If
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' Unlike the code and name lookups, this one takes the first match even
                        ' when there are several, and passes the typed value on to
                        ' Read_From_Stock_A.
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        ' With no match, CodeInv 2 opens the picker with no filter; any other
                        ' CodeInv keeps the typed text as it is.
                        If CodeInv = 2 Then
                            DS.Clear() : Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                        Else : .Item(Col, Row).Value = TextValue.Trim
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> vbNullString And .Item(2, Row).Value <> vbNullString Then
                    ' A changed type only refreshes the row when it already has an item code. An
                    ' empty type on such a row falls into the empty branch below, which leaves the
                    ' cell unchanged.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID) : Sum_Qty(Col, Row)
                    DS.Clear()
                ElseIf Col = 9 And TextValue = vbNullString And .Item(2, Row).Value <> vbNullString Then
                ElseIf Col = 12 And TextValue <> vbNullString And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                    .Item(Col, Row).Value = TextValue.Trim
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                    Sum_Qty(Col, Row)
                Else : .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Account code or name is matched as a substring, with SSP(0) adding a filter.
                ' Only a single match is used; otherwise the account picker opens with the text in
                ' the field that matches the column.
                If (Col = 2 Or Col = 3) And TextValue <> vbNullString Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    End If

                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName flag is true is refused with a message, and the
                        ' row is not filled.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then DS.Clear() : Activation_FrmAL01(TextValue, "", Row)
                        If Col = 3 Then DS.Clear() : Activation_FrmAL01("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> vbNullString Then
                    ' Like is used without wildcards here, so the currency must match the whole
                    ' Money value. A match also copies that currency's rate, SolM, into column 8.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else : .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Writes the value from the visible editor (text box, date picker or combo) into the cell at
    ''' Col and Row, then hides the editor. Only the first visible editor is handled, and bDoNotEdit
    ''' is reset every time.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' The numeric columns depend on flag 11. With it on, quantity, price and total
                    ' (8, 10, 11) are stored with Val. With it off, the split serial columns 7 and
                    ' 18 are stored numerically as well.
                    If (Col = 8 Or Col = 10 Or Col = 11) And Users_Check(11) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    ElseIf (Col = 7 Or Col = 8 Or Col = 10 Or Col = 11 Or Col = 18) And Users_Check(11) = False Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate1.Visible = True Then
                    ' Dates are stored as "yyyy/MM/dd" text, the same format Ref uses when
                    ' loading.
                    .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd") : TDate1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Check_Wafa(1, ACombo1.Text, Col, Row) : ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Debit and credit are both zeroed first, so a row only keeps the amount just
                    ' entered on one side.
                    If Col <= 1 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Entering "=" fills in the amount that balances the voucher. SumNumbers
                        ' refreshes Betwen first, and that figure is then used.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' No conversion is done when the row has no currency or no account, or
                            ' its currency is the voucher's own SMoney.
                            If .Item(7, Row).Value = vbNullString Or .Item(2, Row).Value = vbNullString Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' Flag 33 selects the direction of conversion. With Betwen 100,
                                ' voucher rate SolM 1 and row rate 4, flag on gives 100*1/4 = 25,
                                ' and flag off gives 100*4/1 = 400.
                                If Users_Check(33) = True Then : Text2.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(8, Row).Value), Users_Digits)
                                Else : Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If

                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    Else
                        If Col = 8 Then
                            ' A rate is only accepted when the row has a currency and the rate is
                            ' not zero; otherwise the old rate stays.
                            If .Item(7, Row).Value <> vbNullString And Val(Text2.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text2.Text)
                                SumNumbers(2, False)
                            End If
                        Else : Check_Wafa(2, Text2.Text, Col, Row)
                        End If
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row) : ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
End Class
