' Loads a saved document into two grids and checks each cell edit against lookup tables. Ref(1)
' fills DG1 with stock lines and Ref(2) fills DG2 with account entries, choosing the source from
' OpenHistory and UUID. Check_Wafa takes the text typed into one cell and branches on the column.
' One match fills the row through a Read_From_* or Type_Update helper and then Sum_Qty or
' SumNumbers. No match or several matches open a picker form through an Activation_Frm* call.
' Every lookup table is cleared after use, so the next read of the same table name starts empty.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 rebuilds DG1 and Index 2 rebuilds DG2; any other value changes nothing. The three
    ''' sources are: saved rows of this UUID when not in history mode, Stock_V with Number = 0 when
    ''' there is no UUID, and, in history mode, the whole table read through Read_To_His_DataSet
    ''' with no UUID filter.
    ''' </summary>
    Private Sub Ref(Index As Integer)
        ' A statement that raises an error, such as CDate on a blank date, is skipped and the loop
        ' goes on, so a row can be left partly filled instead of the load stopping.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Row 0 is removed RowCount times because the remaining rows shift up after each
                ' removal, which leaves the grid empty before DG_Size(1) runs.
                For I = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next : DG_Size(1)
                If OpenHistory = False And UUID <> "" Then
                    If Users_Check(11) = True Then
                        ' Users_Check(11) chooses between Stock_G0 and Stock_G1. Lines whose TypeE
                        ' is 'X' are left out, and Order By [Num] keeps the stored line order.
                        Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & UUID & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & UUID & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                Else
                    If OpenHistory = False And UUID = "" Then
                        ' The result is loaded under the name "Stock_G", so the loop below reads
                        ' it exactly as it reads a saved document.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        If Users_Check(11) = True Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    End If
                End If
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1 : .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                    .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                    .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                    .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                    .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                    .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                    .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                    ' With Users_Check(11) True, the whole Serial goes into column 7 and column 24
                    ' is not touched.
                    If Users_Check(11) = True Then .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                    If Users_Check(11) = False Then
                        ' Users_Check(11) being False means Serial holds "part*rest". Mid is
                        ' 1-based and IndexOf is 0-based, so "AB12*X9" gives IndexOf 4, column 7
                        ' gets Mid(s,1,4) = "AB12" and column 24 gets Mid(s,6,30) = "X9". A serial
                        ' with no "*" goes whole into column 7 and column 24 is left blank.
                        If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                            .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                        Else
                            .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                            .Item(24, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2, 30)
                        End If
                    End If
                    .Item(8, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                    .Item(9, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                    .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("Discount").ToString
                    .Item(11, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                    .Item(12, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                    ' Val turns a blank or non-numeric TVAT into 0.
                    .Item(13, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                    ' With TSaleE2 unchecked, column 14 holds the net amount: Total 115 and TVAT
                    ' 15 give 100, rounded to Users_Digits. With it checked, column 14 holds the
                    ' gross Total. Column 15 is the gross Total in both cases.
                    If TSaleE2.Checked = False Then
                        .Item(14, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits)
                    Else
                        .Item(14, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                    End If
                    .Item(15, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                    .Item(16, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                    ' CDate parses the stored text using the current culture, and the result is
                    ' shown as dd/MM/yyyy.
                    .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "dd/MM/yyyy")
                    .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "dd/MM/yyyy")
                    ' Column 19 shows the on-hand quantity for the unit in column 9. Type1, Type2
                    ' and Type3 are compared in that order and the first match wins, rounded to 3
                    ' decimals. For example, if the unit equals Type2, QtyNow2 is used. If none
                    ' match, column 19 stays empty.
                    If DS.Tables("Stock_G").Rows(I)("Type1").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(I)("Type2").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(I)("Type3").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
                    End If
                    .Item(20, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                    .Item(22, I).Value = DS.Tables("Stock_G").Rows(I)("SolRet").ToString
                    .Item(23, I).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                    ' Gather is converted from text to Boolean. When it is true, column 23 becomes
                    ' "X" whatever TypeE held.
                    If DS.Tables("Stock_G").Rows(I)("Gather").ToString Then .Item(23, I).Value = "X"
                    ' Every loaded row gets the same tKg value in column 21.
                    .Item(21, I).Value = tKg
                    ' Colors_DG runs after every cell of the row is set, so it sees the final
                    ' values.
                    Call Colors_DG(I)
                Next
                ' Fifty blank rows are appended for new entries. The Stock_G table is cleared so
                ' that later reads of that name do not see these rows.
                .RowCount += 50 : DS.Tables("Stock_G").Clear()
            End With
        End If

        ' Follows the same pattern as Index 1 with ACC_E; entries whose RMoney is 'Expenses' are
        ' never shown.
        If Index = 2 Then
            With DG2
                For I = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next : DG_Size(2)
                If OpenHistory = False And UUID <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                Else
                    If OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                End If
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1 : .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    ' Maden and Daen go through Val, so a blank becomes 0.
                    .Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString)
                    .Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString)
                    .Item(2, I).Value = DS.Tables("ACC_E").Rows(I)("Code").ToString
                    .Item(3, I).Value = DS.Tables("ACC_E").Rows(I)("Name").ToString
                    .Item(4, I).Value = DS.Tables("ACC_E").Rows(I)("CCode").ToString
                    .Item(5, I).Value = DS.Tables("ACC_E").Rows(I)("Customer").ToString
                    .Item(6, I).Value = DS.Tables("ACC_E").Rows(I)("Note").ToString
                    .Item(7, I).Value = DS.Tables("ACC_E").Rows(I)("Money").ToString
                    .Item(8, I).Value = DS.Tables("ACC_E").Rows(I)("SolM").ToString
                    .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "dd/MM/yyyy")
                    .Item(10, I).Value = DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString
                    .Item(11, I).Value = DS.Tables("ACC_E").Rows(I)("NumDoc").ToString
                    .Item(12, I).Value = DS.Tables("ACC_E").Rows(I)("Type").ToString
                    .Item(13, I).Value = DS.Tables("ACC_E").Rows(I)("RMoney").ToString
                    ' Only "Invoice" entries whose account code differs from SCode.Text are passed
                    ' to Find_Inv_Account along with Inv_Rec, the code, the name and the note.
                    ' Entries for the document's own account are skipped.
                    If .Item(2, I).Value <> SCode.Text And .Item(13, I).Value = "Invoice" Then Find_Inv_Account(Inv_Rec, .Item(2, I).Value, .Item(3, I).Value, .Item(6, I).Value)
                Next
                ' Appends 50 spare rows and clears ACC_E, for the same reason as the DG1 branch.
                .RowCount += 50 : DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Index picks the grid and Col the rule, and the first matching branch wins. When an entered
    ''' lookup value is rejected, the typed text is not written back. Only the fall-through Else
    ''' branches store the trimmed text as it is.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        ' SqlText doubles single quotes so the text can sit inside a quoted SQL literal ("A'B"
        ' becomes "A''B"). TextValue stays raw for writing into cells and for passing to pickers.
        Dim SqlText As String = Replace(TextValue, "'", "''")
        If Index = 1 Then
            With DG1
                ' A stock name is accepted only if it exists in Stock_V. The discount is
                ' recomputed only while column 10 is visible, and the column 19 balance is
                ' refreshed from the code, the stock and the unit.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        If .Columns.Item(10).Visible Then .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate.Value, Val(.Item(10, Row).Value))
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                    End If : DS.Clear()
                ElseIf (Col = 1 And TextValue <> "") And (.Item(2, Row).Value = "") Then
                    ' When the row has no item code, a group name is accepted only if Stock_W has
                    ' it. When a code is present, the next branch ignores the typed text and takes
                    ' the group from StockAB.
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue : DS.Clear() Else DS.Clear()
                ElseIf (Col = 1 And TextValue <> "") And (.Item(2, Row).Value <> "") Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' Matches a code containing the text, narrowed by SSP(1). Exactly one match
                    ' fills the row. Zero or several matches open Activation_FrmBL1 with the text
                    ' as the code filter and column 1 as the group.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear() : Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If : DS.Clear()
                ElseIf (Col = 3 And TextValue <> "") And .Item(1, Row).Value <> "*" Then
                    ' Searches both NameA and NameE. When column 1 is "*", this branch is skipped
                    ' and the Else branch stores the text as typed.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText & "%' Or [NameE] like '%" & SqlText & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear() : Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                    End If : DS.Clear()
                ElseIf (Col = 4 And TextValue <> "") And .Item(2, Row).Value = "" Then
                    ' The barcode is matched exactly against Serial1, Serial2 and NoTKE. If none
                    ' match, Stock_C is tried with NumCode 0 and an empty Mensure, and its code is
                    ' then read back from StockAB.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText & "' Or [Serial2] = '" & SqlText & "' Or [NoTKE] = '" & SqlText & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    End If
                    ' Unlike the code and name lookups, any number of matches fills the row here,
                    ' and the typed text is passed on as the barcode.
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear() : Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                    End If : DS.Clear()
                ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And Users_Check(11) = True Then
                    ' Only exactly one serial match fills the row. Zero or several matches do
                    ' nothing: no picker opens and the cell is not written.
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlText & "%'", "Stock_G", DS)
                    If DS.Tables("Stock_G").Rows.Count = 1 Then
                        Read_From_Stock_G(DG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID) : Call Sum_Qty(Col, Row)
                    End If : DS.Clear()
                ElseIf (Col = 9 And TextValue <> "") And (.Item(2, Row).Value <> "") Then
                    ' Changing the unit of a row that has a code refreshes the row through
                    ' Type_Update_From_Stock_A. Clearing the unit, in the next branch, leaves the
                    ' row untouched.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID) : Call Sum_Qty(Col, Row)
                    End If : DS.Clear()
                ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                    Exit Sub
                ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) = True Then
                    ' Typing "a*b" into the note while the quantity is 0 sets the quantity to a×b.
                    ' For example, "2.5*4" gives Val 2.5 for the leading part and "4" for the part
                    ' after "*", so the quantity is 10.
                    .Item(Col, Row).Value = TextValue.Trim : .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits) : Call Sum_Qty(Col, Row)
                ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                    ' Typed dates are normalised to dd/MM/yyyy. Text that CDate cannot parse
                    ' leaves the cell unchanged.
                    .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If

        If Index = 2 Then
            With DG2
                ' Columns 2 and 3 search ACC_A by code or by name, narrowed by SSP(0). A single
                ' match that is flagged NoName only shows LMessage(125). Any other single match
                ' fills the row and recomputes the totals, and other counts open
                ' Activation_FrmAL01.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0) : SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then DS.Clear() : Call Activation_FrmAL01(TextValue, "", Row) Else DS.Clear() : Call Activation_FrmAL01("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                    If Col = 4 Then
                        ' Columns 4 and 5 follow the same rule on ACC_B with SSP(16) and the
                        ' LMessage(126) warning. No totals are recomputed after the fill.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_B(DG2, Row, DS, 0, 0)
                        End If
                    Else
                        If Col = 4 Then DS.Clear() : Call Activation_FrmAL04(TextValue, "", Row) Else DS.Clear() : Call Activation_FrmAL04("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" Then
                    ' The LIKE has no added % wildcards. The first matching row supplies the Money
                    ' and SolM values for columns 7 and 8, and the totals are then recomputed.
                    ' With no match, the cell is left as it was.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString : .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString : SumNumbers(2, False)
                    DS.Clear()
                Else
                    ' Columns without a lookup rule store the trimmed text.
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
    End Sub
End Class
