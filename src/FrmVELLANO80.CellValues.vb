' Commits a value typed or picked in an overlay editor to a cell of one of two grids, DG1 or DG2.
' PSetCellValue reads whichever editor is visible (Text1/Text2, TDate1/TDate2 or ACombo1/ACombo2).
' It writes numeric columns straight away and recalculates with Sum_Qty or SumNumbers, and sends
' every other column to Check_Wafa. Check_Wafa looks the text up in database tables chosen by
' column, fills the row on a match or passes the text to an Activation_ routine, and stores plain
' columns as trimmed text. Both share the dataset DS, which each lookup clears afterwards, and
' both depend on the grid state fields DG1_Type, InvCodeInv and bDoNotEdit.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index chooses the grid: 1 for DG1, 2 for DG2, and any other value changes nothing. Within a
    ''' grid the first ElseIf that matches wins. For example, column 1 with an empty item code in
    ''' column 2 is checked against Stock_W, while column 1 with a code is overwritten from StockAB.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        ' A runtime error, such as a failed lookup or text that CDate cannot parse in column 17 or
        ' 18, stops the routine at LookupFailed: it is shown and the typed value is not taken.
        On Error GoTo LookupFailed
        If Index = 1 Then
            With DG1
                ' Database lookups on DG1 run only in type 1; other DG1 types store the trimmed
                ' text directly.
                If DG1_Type = 1 Then
                    ' A name is accepted only if it exists in Stock_V, otherwise the cell keeps
                    ' its old value. After it is accepted, the discount in column 10 (when
                    ' visible) and the balance in column 19 are refreshed for the row.
                    If Col = 0 And TextValue <> "" Then
                        ' Single quotes are doubled so the typed text stays inside the SQL
                        ' literal, for example O'Neil becomes O''Neil.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count > 0 Then
                            .Item(0, Row).Value = TextValue
                            If .Columns(10).Visible Then
                                .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, CStr(.Item(2, Row).Value), SDate.Value, Val(.Item(10, Row).Value))
                            End If
                            .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                        End If
                        ' DS is cleared after each lookup; the row counts tested here assume its
                        ' named tables hold only the current query's rows.
                        DS.Clear()
                    ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count > 0 Then
                            .Item(1, Row).Value = TextValue
                        End If
                        DS.Clear()
                    ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                        End If
                        DS.Clear()
                    ElseIf Col = 2 And TextValue <> "" Then
                        ' Partial code search with SSP(1) appended as an extra filter. Only
                        ' exactly one match fills the row. For example, typing 12 that matches
                        ' both 120 and 312 gives two rows, so the text goes to Activation_FrmBL1
                        ' as a code, with column 1 passed along.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count = 1 Then
                            Read_From_Stock_A(DG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(Col, Row)
                        Else
                            DS.Clear()
                            Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                        End If
                        DS.Clear()
                    ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count = 1 Then
                            Read_From_Stock_A(DG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(Col, Row)
                        Else
                            DS.Clear()
                            Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                        End If
                        DS.Clear()
                    ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                        ' Exact match on Serial1, Serial2 or NoTKE first. If that finds nothing, a
                        ' Stock_C row with this Color, NumCode 0 and empty Mensure supplies a code
                        ' for a second StockAB query.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "' Or [NoTKE] = '" & Replace(TextValue, "'", "''") & "')" & SSP(1), "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count = 0 Then
                            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                            If DS.Tables("Stock_C").Rows.Count > 0 Then
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                            End If
                        End If
                        ' This test covers both paths: if Stock_C had no row, the count is still
                        ' the zero from the first StockAB query.
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Read_From_Stock_A(DG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(Col, Row)
                        Else
                            ' With no match, InvCodeInv = 1 calls Activation_FrmBL1 with no search
                            ' text; any other value keeps the typed text.
                            If InvCodeInv = 1 Then
                                DS.Clear()
                                Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                            Else
                                .Item(Col, Row).Value = TextValue.Trim
                            End If
                        End If
                        DS.Clear()
                    ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And Users_Check(11) Then
                        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_G", DS)
                        If DS.Tables("Stock_G").Rows.Count = 1 Then
                            Read_From_Stock_G(DG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(Col, Row)
                        End If
                        DS.Clear()
                    ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                        ' The typed text is passed to Type_Update_From_Stock_A for the row's item.
                        ' If the code is no longer in StockAB, nothing changes.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(Col, Row)
                        End If
                        DS.Clear()
                    ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                    ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                        .Item(Col, Row).Value = TextValue.Trim
                        .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                        Sum_Qty(Col, Row)
                    ElseIf (Col = 17 Or Col = 18) And TextValue <> "" And InvCodeInv = 0 Then
                        ' CDate parses with the current culture, and the date is stored as
                        ' dd/MM/yyyy text. If parsing fails, the error is shown and the cell is
                        ' left unchanged.
                        .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
                    Else
                        ' Every column without a lookup rule gets the trimmed text.
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Account search in ACC_A by code (column 2) or name (column 3), filtered by
                ' SSP(0). Exactly one match fills the row unless it is flagged NoName; zero or
                ' several matches pass the text to Activation_FrmAL01 in the code or name slot.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' NoName's text is converted to Boolean by VB, so "True" or "False" work
                        ' as a condition. Any other text, such as that of an empty value, raises
                        ' an error handled at LookupFailed.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then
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
                        ' Same pattern against ACC_B with filter SSP(16) and message 126. Unlike
                        ' the ACC_A branch, no totals are recomputed here.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_B(DG2, Row, DS, 0, 0)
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
                    ' LIKE without added wildcards matches the currency exactly unless the user
                    ' typed % or _. The first row's Money and SolM go to columns 7 and 8.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
        ' Exit Sub keeps the normal path from falling into the error handler.
        Exit Sub
LookupFailed:
        ' DS is cleared so rows from a lookup that failed part way are not seen by the next one.
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' On Error Resume Next skips any failing statement, so the editor is still hidden and
    ''' bDoNotEdit still reset. Errors inside Check_Wafa are handled there instead.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible And DG1_Type = 0 Then
                    If Col >= 1 And Col <= 3 Then
                        ' Val keeps only the leading number, so "12abc" stores 12 and non-numeric
                        ' text stores 0.
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf Text1.Visible And DG1_Type = 1 Then
                    ' Quantity columns: only column 8 when Users_Check(11) is set, otherwise
                    ' columns 7, 8 and 24. The previous value is kept in nVal so a rejected edit
                    ' can be undone.
                    If ((Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11))) Then
                        Dim nVal As Double = Val(.Item(Col, Row).Value)
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' The stock check compares the recomputed quantity in column 8 with the
                        ' balance in column 19. For example, a balance of 5 and a typed 8 shows
                        ' message 147 and restores the old value. It is skipped when
                        ' Inv_Rec.Check(4) or Users_CheckL(0) is set, when InvCodeInv is not 1, or
                        ' when column 23 is "X".
                        If Not Inv_Rec.Check(4) And InvCodeInv = 1 And .Item(23, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) And Not Users_CheckL(0) Then
                            MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                            .Item(Col, Row).Value = nVal
                            Sum_Qty(Col, Row)
                        End If
                    ElseIf Col >= 10 And Col <= 15 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' For columns 10, 11 and 15 on item rows not marked "G", Text1 is reused
                        ' to hold the floor price from Get_UPrice. If column 11 is below it, for
                        ' example 40 against a floor of 50, column 11 is raised to 50 and totals
                        ' are recomputed.
                        If Not Inv_Rec.Check(8) And InvCodeInv = 1 And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And Not Users_CheckL(0) And .Item(23, Row).Value <> "G" Then
                            Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), CDbl(SolM.Text), SMoney.Text, True, UUID)
                            If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                                MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle)
                                .Item(11, Row).Value = Text1.Text
                                Sum_Qty(11, Row)
                            End If
                        End If
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf Text1.Visible And DG1_Type = 2 Then
                    ' In DG1 type 2, columns 3 and 5 to 9 take numbers; the rest go through
                    ' Check_Wafa.
                    If Col = 3 Or (Col >= 5 And Col <= 9) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                Else
                    If TDate1.Visible Then
                        ' Dates are stored as dd/MM/yyyy text, the same form Check_Wafa produces
                        ' for columns 17 and 18.
                        .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                        TDate1.Visible = False
                    ElseIf ACombo1.Visible Then
                        ' Combo choices go through Check_Wafa, so they get the same lookups as
                        ' typed text.
                        Check_Wafa(1, ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
                ' bDoNotEdit is reset after every commit, whichever editor was used.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    If Col < 2 Then
                        ' Columns 0 and 1 are both zeroed before one is written, so a row ends
                        ' with a value in at most one of them.
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' "=" fills the balancing amount. SumNumbers first refreshes Betwen, which
                        ' is converted when the row's currency differs from SMoney. With Betwen
                        ' 100, SolM 1 and a column 8 rate of 4, this gives 25 when Users_Check(33)
                        ' is set and 400 when it is not.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    Else
                        If Col = 8 Then
                            ' The rate in column 8 is accepted only on rows that have a currency
                            ' and only when it is non-zero; otherwise the old rate stays.
                            If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text2.Text)
                                SumNumbers(2, False)
                            End If
                        Else
                            Check_Wafa(2, Text2.Text, Col, Row)
                        End If
                    End If
                    Text2.Visible = False
                Else
                    If TDate2.Visible Then
                        ' When Check_For_Quarter returns True for the picked date, today's date is
                        ' stored instead.
                        If Check_For_Quarter(TDate2.Value) Then
                            TDate2.Value = Now.Date
                        End If
                        .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy")
                        TDate2.Visible = False
                    ElseIf ACombo2.Visible Then
                        Check_Wafa(2, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
End Class
