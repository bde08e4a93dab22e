' Loads an invoice's item lines and account entries into the grids DG1 and DG2, and resolves what
' a user types into a grid cell against lookup tables. Ref clears a grid, reads the matching rows
' into the shared DataSet DS, copies them cell by cell and adds 50 blank rows. Check_Wafa handles
' one edited cell. It queries by the typed text, fills the row through helper routines when
' exactly one match is found, and otherwise opens a picker form. Both use On Error Resume Next, so
' a failing statement is skipped and the next one runs.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    Private Sub Get_Fields()
        Width_List.Items.Clear() : Serial_List.Items.Clear() : Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last ItemsText entry is never listed: with five
        ' captions, indices 0 to 3 give four items. ItemsWidth and ItemsSerial must have at least
        ' as many entries.
        For I = 0 To Inv_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Inv_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Inv_Rec.ItemsText(I))
            Serial_List.Items.Add(Inv_Rec.ItemsSerial(I))
        Next
    End Sub
    ''' <summary>
    ''' Index 1 refills the item grid DG1 and Index 2 refills the account grid DG2. Any other value
    ''' does nothing.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' With Resume Next, a failing conversion such as CDate on an empty date leaves that cell
        ' unset and the loop goes on with the next cell.
        On Error Resume Next : Dim O As DataGridView
        If Index = 1 Then
            ' RowCount is read once when the loop starts, so removing row 0 that many times
            ' empties the grid.
            O = DG1 : For u = 0 To O.RowCount - 1 : O.Rows.RemoveAt(0) : Next : DG_Size(1)
            ' There are three sources. With a UUID, live rows are filtered by G_UUID. With no
            ' UUID, a Stock_V query for Number 0 is stored under the table name Stock_G. Otherwise
            ' the history reader takes all rows. Users_Check(11) picks Stock_G0 or Stock_G1, rows
            ' with TypeE 'X' are left out, and quotes in UUID are doubled.
            If OpenHistory = False And UUID <> "" Then
                If Users_Check(11) Then
                    Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                If Users_Check(11) Then
                    Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            End If
            ' Each record adds one grid row, and its header shows the 1-based position.
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1 : O.RowCount += 1 : O.Rows(I).HeaderCell.Value = (I + 1).ToString
                O(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                O(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                O(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                O(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                O(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                O(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                O(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                If Users_Check(11) Then
                    O(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                Else
                    ' Serial is split at the first "*": "ABC*12" gives "ABC" here and "12" in
                    ' column 24. With no "*" the whole serial goes here and column 24 is left blank.
                    If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                        O(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                    Else
                        ' IndexOf is 0-based and Mid is 1-based. For "ABC*12", IndexOf gives 3, so
                        ' Mid(s, 1, 3) takes the part before the star and Mid(s, 5, 30) takes at
                        ' most 30 characters after it.
                        O(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                        O(24, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                End If
                O(8, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                O(9, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                O(10, I).Value = DS.Tables("Stock_G").Rows(I)("Discount").ToString
                O(11, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                O(12, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                O(13, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                ' When TSaleE2 is unchecked, column 14 shows Total minus TVAT, both converted from
                ' text and rounded to Users_Digits. For example, 115 - 15 gives 100. When it is
                ' checked, the gross Total is shown.
                If TSaleE2.Checked = False Then O(14, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits) Else O(14, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                O(15, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                O(16, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                O(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "yyyy/MM/dd")
                O(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "yyyy/MM/dd")
                ' Column 19 takes the QtyNow field whose Type1, Type2 or Type3 equals the row's
                ' unit in column 9, rounded to 3 places. GoTo 10 makes the first match win, and
                ' with no match the cell stays empty.
                If DS.Tables("Stock_G").Rows(I)("Type1").ToString = O(9, I).Value Then O(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3) : GoTo 10
                If DS.Tables("Stock_G").Rows(I)("Type2").ToString = O(9, I).Value Then O(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3) : GoTo 10
                If DS.Tables("Stock_G").Rows(I)("Type3").ToString = O(9, I).Value Then O(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
10:             O(20, I).Value = Read_NameE(O(2, I).Value, O(9, I).Value)
                O(22, I).Value = DS.Tables("Stock_G").Rows(I)("SolRet").ToString
                O(23, I).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                ' Gather is converted from text to Boolean. True overwrites column 23 with "X",
                ' the same mark the queries above exclude.
                If DS.Tables("Stock_G").Rows(I)("Gather").ToString Then O(23, I).Value = "X"
                O(21, I).Value = tKg : Next
            ' The 50 blank rows leave room for new entries. The table is cleared so the next fill
            ' of Stock_G starts from the new query.
            O.RowCount += 50 : DS.Tables("Stock_G").Clear() : O = Nothing
        ElseIf Index = 2 Then
            O = DG2 : For u = 0 To O.RowCount - 1 : O.Rows.RemoveAt(0) : Next : DG_Size(2)
            If OpenHistory = False And UUID <> "" Then
                ' Entries whose RMoney is 'Expenses' are excluded in both the live and the history
                ' query.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1 : O.RowCount += 1 : O.Rows(I).HeaderCell.Value = (I + 1).ToString
                O(0, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString)
                O(1, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString)
                O(2, I).Value = DS.Tables("ACC_E").Rows(I)("Code").ToString
                O(3, I).Value = DS.Tables("ACC_E").Rows(I)("Name").ToString
                O(4, I).Value = DS.Tables("ACC_E").Rows(I)("CCode").ToString
                O(5, I).Value = DS.Tables("ACC_E").Rows(I)("Customer").ToString
                O(6, I).Value = DS.Tables("ACC_E").Rows(I)("Note").ToString
                O(7, I).Value = DS.Tables("ACC_E").Rows(I)("Money").ToString
                O(8, I).Value = DS.Tables("ACC_E").Rows(I)("SolM").ToString
                O(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "yyyy/MM/dd")
                O(10, I).Value = DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString
                O(11, I).Value = DS.Tables("ACC_E").Rows(I)("NumDoc").ToString
                O(12, I).Value = DS.Tables("ACC_E").Rows(I)("Type").ToString
                O(13, I).Value = DS.Tables("ACC_E").Rows(I)("RMoney").ToString
                ' Only for rows marked "Invoice" whose account code differs from SCode is
                ' Find_Inv_Account given Inv_Rec with the row's code, name and note.
                If O(2, I).Value <> SCode.Text And O(13, I).Value = "Invoice" Then Find_Inv_Account(Inv_Rec, O(2, I).Value, O(3, I).Value, O(6, I).Value)
            Next
            O.RowCount += 50 : DS.Tables("ACC_E").Clear() : O = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Index selects the grid, and Col and Row locate the edited cell. The first matching branch
    ''' runs. When no branch matches, the trimmed text is stored as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next : Dim O, DGT As DataGridView
        If Index = 1 Then
            O = DG1
            If Col = 0 And TextValue <> "" Then
                ' The typed name is written only when Stock_V has exactly that name. Then the
                ' discount is recalculated if column 10 is visible, and the balance in column 19
                ' is read again.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    O(0, Row).Value = TextValue : If O.Columns(10).Visible Then O(10, Row).Value = Read_Discount(O(0, Row).Value, O(2, Row).Value, SDate.Value, Val(O(10, Row).Value))
                    O(19, Row).Value = Read_Balance(O(2, Row).Value, O(0, Row).Value, O(9, Row).Value, SSend.SelectedIndex)
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And O(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then O(1, Row).Value = TextValue
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And O(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(O(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then O(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' The code is matched anywhere in Code with LIKE and narrowed by SSP(1). Exactly
                ' one hit fills the row through Read_From_Stock_A, with DG1 passed through DGT and
                ' assigned back. Zero or several hits open the picker with the text as a code
                ' filter.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    DGT = DG1 : Read_From_Stock_A(DGT, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID) : DG1 = DGT : Sum_Qty(Col, Row)
                Else : DS.Clear() : Activation_FrmBL1(TextValue, "", O(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And O(1, Row).Value <> "*" Then
                ' The name is searched in NameA or NameE. When the group cell holds "*", this
                ' branch is skipped and the text is stored as typed.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    DGT = DG1 : Read_From_Stock_A(DGT, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID) : DG1 = DGT : Sum_Qty(Col, Row)
                Else : DS.Clear() : Activation_FrmBL1("", TextValue, O(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And O(2, Row).Value = "" Then
                ' The barcode must equal Serial1, Serial2 or NoTKE exactly. With no hit, a Stock_C
                ' row with that Color, NumCode 0 and an empty Mensure supplies a code to load from
                ' StockAB. TextValue is then passed on to Read_From_Stock_A.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DS.Tables("Stock_C").Rows(0)("Code").ToString & "'" & SSP(1), "StockAB", DS)
                End If
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    DGT = DG1 : Read_From_Stock_A(DGT, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID) : DG1 = DGT : Sum_Qty(Col, Row)
                Else : If CodeInv = 2 Then DS.Clear() : Activation_FrmBL1("", "", O(1, Row).Value, Row, 0) Else O(Col, Row).Value = TextValue.Trim
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" And O(2, Row).Value = "" And CodeInv = 2 And Users_Check(11) Then
                ' Serial lookup runs only when the row has no code, CodeInv is 2 and
                ' Users_Check(11) holds. Unless exactly one Stock_G row matches, the cell is left
                ' unchanged.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count = 1 Then DGT = DG1 : Read_From_Stock_G(DGT, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID) : DG1 = DGT : Sum_Qty(Col, Row)
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And O(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(O(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                ' Changing the unit of a coded row makes Type_Update_From_Stock_A re-read the
                ' prices for that unit, and then quantities are summed.
                If DS.Tables("StockAB").Rows.Count > 0 Then DGT = DG1 : Type_Update_From_Stock_A(DGT, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID) : DG1 = DGT : Sum_Qty(Col, Row)
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And O(2, Row).Value <> "" Then
                ' A blank unit on a coded row returns at once, so the previous unit stays.
                Return
            ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(O(8, Row).Value) = 0 And Users_Check(11) Then
                O(Col, Row).Value = TextValue.Trim
                ' Typing "3*4" into the note while the quantity is zero sets the quantity to 12.
                ' Val reads 3 and stops at the star, and the text after the star gives 4. The
                ' product is rounded to Users_Digits.
                O(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)
            Else : O(Col, Row).Value = TextValue.Trim
            End If
            O = Nothing
        ElseIf Index = 2 Then
            O = DG2
            ' Account code or name is matched with LIKE under SSP(0). A single hit flagged NoName
            ' shows message 125 and leaves the row unfilled. Otherwise Read_From_ACC_A fills it
            ' and the totals are recomputed.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
                    Else
                        DGT = DG2 : Read_From_ACC_A(DGT, Row, DS, SMoney.Text, 0, 0) : DG2 = DGT : SumNumbers(2, False)
                    End If
                Else : If Col = 2 Then DS.Clear() : Activation_FrmAL01(TextValue, "", Row) Else DS.Clear() : Activation_FrmAL01("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    ' The second account pair works the same way, using ACC_B, SSP(16), message
                    ' 126 and picker FrmAL04. It does not call SumNumbers.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(126), vbExclamation, STitle)
                    Else
                        DGT = DG2 : Read_From_ACC_B(DGT, Row, DS, 0, 0) : DG2 = DGT
                    End If
                Else : If Col = 4 Then DS.Clear() : Activation_FrmAL04(TextValue, "", Row) Else DS.Clear() : Activation_FrmAL04("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' LIKE without wildcards matches the text as a pattern. The first row's Money and
                ' SolM are copied and the totals are recomputed. With no match the cell keeps its
                ' old value.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    O(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    O(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString : SumNumbers(2, False)
                End If
                DS.Clear()
            Else : O(Col, Row).Value = TextValue.Trim
            End If
            O = Nothing
        End If
    End Sub
End Class
