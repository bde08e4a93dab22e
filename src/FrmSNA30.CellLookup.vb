' Validates a value typed into a cell of one of the form's grids and completes the row from the
' database. Grid DG0 resolves account codes and names against ACC_A and ACC_B, and a currency
' against ACC_Y. The grid found by the name DG plus Index resolves stock items by code, name,
' serial or color. A single match fills the row through Read_From_ACC_A, Read_From_ACC_B or
' Read_From_Stock_A, and totals are then recomputed with SumNumbers or Sum_Qty; zero or several
' matches hand the typed text to a picker form instead. Every lookup uses the shared DataSet DS,
' which is cleared after each branch so the next lookup starts from empty tables.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        ' A runtime error, such as a failed lookup or text that CDate cannot parse, stops the
        ' routine at LookupFailed: it is shown and the typed value is not taken.
        On Error GoTo LookupFailed
        ' Index 0 selects the account grid DG0; any other Index selects the stock grid named DG
        ' plus that number.
        If Index = 0 Then
            With DG0
                ' Columns 2 and 3 take an account code or name; an empty value skips the lookup
                ' and reaches the last branch, which stores the blank.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        ' Single quotes are doubled so the typed text stays inside the SQL
                        ' literal, the % wildcards make this a substring match, and SSP(0) appends
                        ' further text to the query.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    ' Only exactly one match fills the row. If codes 120 and 312 exist, typing
                    ' "12" gives two rows, so the picker opens with "12" as its code filter; no
                    ' match opens it too.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName flag is set is rejected with a warning, and the
                        ' row is left as it was.
                        If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) = True Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG0, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(0)
                        End If
                    Else
                        If Col = 2 Then
                            ' Clearing DS before the picker opens leaves it empty while the picker
                            ' is shown.
                            DS.Clear()
                            Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()

                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                    If Col = 4 Then
                        ' Same pattern for ACC_B, with SSP(16) as its suffix and FrmAL04 as its
                        ' picker; no totals are recomputed after the row is filled.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = True Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_B(DG0, Row, DS, 0, 0)
                        End If
                    Else
                        If Col = 4 Then
                            DS.Clear()
                            Activation_FrmAL04(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL04("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()

                ElseIf Col = 7 And TextValue <> "" Then
                    ' There are no wildcards here, so the text must match the whole Money value.
                    ' The first row supplies column 7 and its SolM value for column 8, and no
                    ' match leaves the cell unchanged.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        SumNumbers(0)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With

        Else
            ' The grid is found by name across nested controls and held as Object, so the cell
            ' access below is late-bound.
            Dim Grid As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            With Grid
                If Col = 0 And TextValue <> "" Then
                    ' The typed name is kept only if it exists in Stock_V. Column 19 then gets a
                    ' balance from the item code in column 2, this name, column 9 and the combo
                    ' index in column 21.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Val(.Item(21, Row).Value))
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Without an item code in column 2, column 1 accepts only a name found in
                    ' Stock_W; otherwise the cell keeps its old value.
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' With an item code present, the typed text is ignored and column 1 takes that
                    ' item's SGroup.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    DS.Clear()

                ElseIf Col = 2 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        ' Grid 2 reads with Coll_Rec.Stock1. Other grids first call
                        ' Add_Remove_Gather and read with Coll_Rec.Stock2, passing an empty string
                        ' where the serial branch passes the typed text.
                        If Index = 2 Then
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, Grid, Col, Row, True)
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                    ' The text is matched as a substring of either name column.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        If Index = 2 Then
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, Grid, Col, Row, True)
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' On a row with no item code, column 4 first tries an exact match on either
                    ' serial or NoTKE. Failing that, it looks for a Stock_C color with NumCode 0
                    ' and an empty Mensure, whose Code then selects the item.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                        End If
                    End If
                    ' Unlike the code and name searches, any number of matches above zero proceeds
                    ' here.
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        If Index = 2 Then
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, TextValue, -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, Grid, Col, Row, True)
                            Read_From_Stock_A(Grid, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, TextValue, -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    Else
                        ' With no match, grid 1 keeps the typed text, while other grids open the
                        ' picker with no filter text.
                        If Index <> 1 Then
                            DS.Clear()
                            Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row, 0)
                        Else
                            .Item(Col, Row).Value = TextValue.Trim
                        End If
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The item is found by exact code without the SSP(1) condition, and the typed
                    ' column 9 value is handed to Type_Update_From_Stock_A.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Add_Remove_Gather(Index, Grid, Col, Row, True)
                        Type_Update_From_Stock_A(Grid, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, Val(.Item(21, Row).Value), 0, UUID)
                        Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                    ' Blanking column 9 on a filled row leaves the cell and the row unchanged.
                    Exit Sub

                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                    .Item(Col, Row).Value = TextValue.Trim
                    ' Val reads the leading number and stops at "*", and Remove keeps the part
                    ' after the "*". So "3*4" gives 3 times 4 = 12 in column 8, rounded to
                    ' Users_Digits places.
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                    Sum_Qty(Index, Col, Row)

                ElseIf Col = 13 Then
                    ' FindString does a prefix match, and unmatched text falls back to the first
                    ' item. Column 21 then stores the chosen item's index, which Read_Balance and
                    ' the stock readers take from that column.
                    Dim Combo As Object = Me.Controls.Find("ACombo" & Index, True).FirstOrDefault
                    If Combo.FindString(TextValue) > -1 Then
                        .Item(13, Row).Value = Combo.Items(Combo.FindString(TextValue))
                    Else
                        .Item(13, Row).Value = Combo.Items(0)
                    End If
                    .Item(21, Row).Value = Combo.FindString(.Item(13, Row).Value)

                ElseIf (Col = 14 Or Col = 15) And TextValue <> "" And Index <> 1 Then
                    ' CDate reads the text in the current culture's date formats, and unparseable
                    ' text jumps to LookupFailed. Grid 1 skips this branch and stores dates as
                    ' typed.
                    .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With

        End If

        ' Exit Sub keeps the normal path from running into the handler.
        Exit Sub
LookupFailed:
        ' DS is cleared so tables left behind by a failed lookup do not reach the next call.
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
