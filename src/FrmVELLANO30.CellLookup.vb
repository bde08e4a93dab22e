' Checks a value typed into a grid cell against database tables and fills that cell, or cells in
' the same row, from the match. Index 0 works on the DG0 grid with account and money columns. Any
' other index finds the grid named "DG" plus the index and handles stock columns. Each lookup
' loads rows into the shared DS through Read_To_DataSet, acts on the row count, and then clears DS
' so the next lookup starts empty. A single match fills the row through the Read_From_* helpers
' and recalculates totals, while zero or several matches open a picker form that gets the typed
' text as a filter.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Col and Row locate the edited cell and TextValue is the raw typed text; a column that no
    ''' branch matches, or an empty entry in most columns, simply takes the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        ' A runtime error, such as a failed lookup or text that CDate cannot parse, stops the
        ' routine at LookupFailed: it is shown and the typed value is not taken.
        On Error GoTo LookupFailed
        ' Doubling single quotes keeps a typed quote inside the SQL string literal, so O'Neil is
        ' sent as O''Neil.
        Dim SqlText As String = Replace(TextValue, "'", "''")

        If Index = 0 Then '--------------------------------------------- Vouchers 
            With DG0
                If (Col = 2 Or Col = 3) And TextValue <> "" Then '=== (CID-CName)
                    If Col = 2 Then
                        ' The like '%text%' pattern matches the text anywhere in the field, so a
                        ' short entry can hit several accounts and end up in the picker; SSP(0) is
                        ' appended as extra query text.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    ' Only exactly one row counts as a match; zero rows and many rows both go to
                    ' the picker.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' A matched row whose NoName value reads as true is refused with a message
                        ' and nothing is copied into the row.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            ' The row is filled from the matched account, and SumNumbers(0) then
                            ' recalculates the grid totals.
                            Read_From_ACC_A(DG0, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(0)
                        End If
                    Else
                        ' DS is emptied before the picker opens; the code column passes the text
                        ' as the first filter and the name column passes it as the second.
                        If Col = 2 Then
                            DS.Clear()
                            Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    ' The second clear runs after every path, so DS never carries this lookup's
                    ' rows into the next one.
                    DS.Clear()
                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then '=== (AID-AName)
                    ' Columns 4 and 5 repeat the same pattern against ACC_B, with SSP(16) and
                    ' picker FrmAL04.
                    If Col = 4 Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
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
                ElseIf (Col = 7) And TextValue <> "" Then '=== Money
                    ' The pattern has no wildcards, so the typed text must equal the stored Money
                    ' value unless it contains % or _. The first row gives the canonical Money
                    ' text for column 7 and its SolM for column 8.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText & "'", "ACC_Y", DS)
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
        Else '-------------------------------------------------------------- BLs 1, 2 
            ' The grid is found by name through a recursive search of child controls and held as
            ' Object, so its .Item calls bind at run time.
            Dim DGV As Object = Controls.Find("DG" & Index, True).FirstOrDefault
            With DGV
                If (Col = 0) And TextValue <> "" Then '--------------------------------------------- Mat_A
                    ' The material name must match exactly; only then is the cell set and column
                    ' 19 given Read_Balance of columns 2, 0, 9 and the unit index in 21.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Val(.Item(21, Row).Value))
                    End If
                    DS.Clear()
                ElseIf (Col = 1) And TextValue <> "" And .Item(2, Row).Value = "" Then '--------------------------------------------- Mat_B
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf (Col = 1) And TextValue <> "" And .Item(2, Row).Value <> "" Then '=== Type_ID
                    ' Appending "" turns a Nothing cell into an empty string before Replace runs.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf (Col = 2) And TextValue <> "" Then '=== Code
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        ' Index 2 passes Coll_Rec.Stock1 and skips Add_Remove_Gather. Other
                        ' indexes call Add_Remove_Gather first and pass Stock2. Sum_Qty then
                        ' updates the row quantities.
                        If Index = 2 Then
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, DGV, Col, Row, True)
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf (Col = 3) And TextValue <> "" And .Item(1, Row).Value <> "*" Then '--------------------------------------------- ID_Name
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText & "%' Or [NameE] like '%" & SqlText & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        If Index = 2 Then
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, DGV, Col, Row, True)
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, "", -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf (Col = 4) And TextValue <> "" And .Item(2, Row).Value = "" Then '--------------------------------------------- Serial
                    ' A serial is first matched exactly against Serial1, Serial2 or NoTKE. Failing
                    ' that, a Stock_C color entry with NumCode 0 and an empty Mensure supplies a
                    ' code, which is looked up in StockAB, so the check below covers both paths.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText & "' Or [Serial2] = '" & SqlText & "' Or [NoTKE] = '" & SqlText & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                        End If
                    End If
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        If Index = 2 Then
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock1, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, TextValue, -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        Else
                            Add_Remove_Gather(Index, DGV, Col, Row, True)
                            Read_From_Stock_A(DGV, CodeInv, Row, DS, Coll_Rec.Stock2, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Index, TextValue, -1, SDate.Value, Val(.Item(21, Row).Value), 0, UUID)
                        End If
                        Sum_Qty(Index, Col, Row)
                    ElseIf Index <> 1 Then
                        DS.Clear()
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row, 0)
                    Else
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                    DS.Clear()
                ElseIf (Col = 9) And TextValue <> "" And .Item(2, Row).Value <> "" Then '--------------------------------------------- NoTR
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' The NoTR value applies only to a row that already has a code, and it
                        ' updates the row from that stock record.
                        Add_Remove_Gather(Index, DGV, Col, Row, True)
                        Type_Update_From_Stock_A(DGV, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, Val(.Item(21, Row).Value), 0, UUID)
                        Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()
                ElseIf (Col = 9) And TextValue = "" And .Item(2, Row).Value <> "" Then '--------------------------------------------- NoTR
                    Exit Sub
                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                    .Item(Col, Row).Value = TextValue.Trim
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, (TextValue.IndexOf("*") + 1))), Users_Digits)
                    Sum_Qty(Index, Col, Row)
                ElseIf Col = 13 Then 'Unit
                    ' FindString matches the unit by prefix, and unknown text falls back to the
                    ' first item. Column 21 then stores the index of the chosen unit, which the
                    ' other branches read back through Val.
                    Dim Combo As Object = Controls.Find("ACombo" & Index, True).FirstOrDefault
                    If Combo.FindString(TextValue) > -1 Then
                        .Item(13, Row).Value = Combo.Items(Combo.FindString(TextValue))
                    Else
                        .Item(13, Row).Value = Combo.Items(0)
                    End If
                    .Item(21, Row).Value = Combo.FindString(.Item(13, Row).Value)
                ElseIf (Col = 14 Or Col = 15) And TextValue <> "" And Index <> 1 Then
                    ' Columns 14 and 15 are rewritten as dd/MM/yyyy except on index 1; text that
                    ' CDate cannot parse jumps to LookupFailed.
                    .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
        ' Exit Sub keeps the normal path from falling into the handler.
        Exit Sub
LookupFailed:
        ' DS is cleared so rows from a lookup that stopped partway are not left behind.
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
