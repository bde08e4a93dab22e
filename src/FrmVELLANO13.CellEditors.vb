' Provides in-place cell editing for the two grids DG1 and DG2 by laying an overlay control over
' the current cell and then validating and storing what was typed. Activation_Item picks the
' overlay by A (combo, text box or date picker), sizes and places it on the cell, records
' LastRow/LastCol and sets bDoNotEdit. PSetCellValue later reads whichever overlay is visible,
' writes simple values itself or passes the text to Check_Wafa, hides the overlay and clears
' bDoNotEdit. Check_Wafa looks the text up in the database by column, fills the row through the
' Read_From_* helpers when a match is found, and opens a picker form when a search is not unique.
' Every lookup goes through the shared DataSet DS, which is cleared after each query.
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Routes a typed value by grid (Index) and column: lookup columns are checked against database
    ''' tables and may fill the whole row, while other columns receive the trimmed text. Each branch
    ''' ends with DS.Clear(), so the next lookup starts from empty tables.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, _
                           ByVal Row As Integer)
        ' Any runtime error, such as a failed query or a bad date conversion, skips only the
        ' failing statement, and processing goes on with the next one.
        On Error Resume Next
        Dim DGV As DataGridView
        ' Single quotes are doubled so the typed text can sit inside the quoted SQL literals built
        ' below.
        Dim SqlText As String = Replace(TextValue, "'", "''")
        If Index = 1 Then 'DG1 الاصناف
            DGV = DG1
            ' Column 0 is accepted only if the name exists in Stock_V. If it does not, the cell is
            ' left unchanged, so the typed text is discarded.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    DGV.Item(0, Row).Value = TextValue
                    ' The discount is recomputed only when column 10 is shown. It uses the name,
                    ' the code in column 2, the invoice date and the current column 10 value.
                    If DGV.Columns.Item(10).Visible Then DGV.Item(10, Row).Value = Read_Discount(DGV.Item(0, Row).Value, DGV.Item(2, Row).Value, SDate.Value, Val(DGV.Item(10, Row).Value))
                    ' Column 19 receives the value from Read_Balance for this code, name, column 9
                    ' value and SSend choice. PSetCellValue compares the quantity in column 8
                    ' against it.
                    DGV.Item(19, Row).Value = Read_Balance(DGV.Item(2, Row).Value, DGV.Item(0, Row).Value, DGV.Item(9, Row).Value, SSend.SelectedIndex)
                End If
                DS.Clear()
            Else
                ' In VB a cell that was never filled holds Nothing, and Nothing compares equal to
                ' "". So "no code yet" covers both new and cleared rows.
                If Col = 1 And TextValue <> "" And DGV.Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        DGV.Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                Else
                    ' When the row already has a code, the typed text is not stored. Column 1 is
                    ' overwritten with the item's SGroup from StockAB instead.
                    If Col = 1 And TextValue <> "" And DGV.Item(2, Row).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(DGV.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            DGV.Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                        End If
                        DS.Clear()
                    Else
                        If Col = 2 And TextValue <> "" Then
                            ' The code search is a substring LIKE, so typing "12" also matches
                            ' codes such as "A120". SSP(1) is appended as further query text.
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText & "%'" & SSP(1), "StockAB", DS)
                            ' The row is filled only on exactly one match. Zero or several matches
                            ' open the picker form with the text as the code filter, and the
                            ' picker takes over filling the row.
                            If DS.Tables("StockAB").Rows.Count = 1 Then
                                Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                Sum_Qty(Col, Row)
                            Else
                                DS.Clear()
                                Activation_FrmBL1(TextValue, "", DGV.Item(1, Row).Value, Row, 0)
                            End If
                            ' This clear also runs after a successful fill, so Read_From_Stock_A
                            ' must finish using DS before returning.
                            DS.Clear()
                        Else
                            ' When column 1 holds "*", this test fails, and so does every later
                            ' column test. The text then falls through to the final branch and is
                            ' stored unchanged as a free-text name, with no lookup.
                            If Col = 3 And TextValue <> "" And DGV.Item(1, Row).Value <> "*" Then
                                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText & "%' Or [NameE] like '%" & SqlText & "%')" & SSP(1), "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count = 1 Then
                                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                    Sum_Qty(Col, Row)
                                Else
                                    DS.Clear()
                                    Activation_FrmBL1("", TextValue, DGV.Item(1, Row).Value, Row, 0)
                                End If
                                DS.Clear()
                            Else
                                If Col = 4 And TextValue <> "" And DGV.Item(2, Row).Value = "" Then
                                    ' The serial search is an exact match on either serial field
                                    ' or NoTKE, unlike the substring searches on code and name.
                                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText & "' Or [Serial2] = '" & SqlText & "' Or [NoTKE] = '" & SqlText & "')" & SSP(1), "StockAB", DS)
                                    If DS.Tables("StockAB").Rows.Count = 0 Then
                                        ' Fallback: the text is looked up as a Color in Stock_C
                                        ' for rows with NumCode 0 and an empty Mensure. The first
                                        ' hit's Code is then used to reload StockAB.
                                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                                        End If
                                    End If
                                    ' The StockAB table exists from the first query even when it
                                    ' is empty. After the fallback it holds either the re-queried
                                    ' item or no rows.
                                    If DS.Tables("StockAB").Rows.Count > 0 Then
                                        ' Only this path passes the typed text into
                                        ' Read_From_Stock_A, so the scanned serial can be kept
                                        ' with the row.
                                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                        Sum_Qty(Col, Row)
                                    Else
                                        ' With no match, the picker opens with empty filters. The
                                        ' exception is CodeInv 4, where the text is kept in the
                                        ' cell as typed.
                                        If CodeInv <> 4 Then
                                            DS.Clear()
                                            Activation_FrmBL1("", "", DGV.Item(1, Row).Value, Row, 0)
                                        Else
                                            DGV.Item(Col, Row).Value = TextValue.Trim
                                        End If
                                    End If
                                    DS.Clear()
                                Else
                                    ' A column 7 serial search runs only on a row with no code,
                                    ' when CodeInv is not 4 and Users_Check(11) is set.
                                    If Col = 7 And TextValue <> "" And DGV.Item(2, Row).Value = "" And CodeInv <> 4 _
                                                    And Users_Check(11) = True Then
                                        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlText & "%'", "Stock_G", DS)
                                        ' Only a single Stock_G match fills the row. With zero or
                                        ' several matches nothing is written, and the typed serial
                                        ' is dropped.
                                        If DS.Tables("Stock_G").Rows.Count = 1 Then
                                            Read_From_Stock_G(DG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                            Sum_Qty(Col, Row)
                                        End If
                                        DS.Clear()
                                    Else
                                        ' On a row with a code, the column 9 text is passed to
                                        ' Type_Update_From_Stock_A together with the item's
                                        ' StockAB record. The totals are then recomputed.
                                        If Col = 9 And TextValue <> "" And DGV.Item(2, Row).Value <> "" Then
                                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(DGV.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                                            If DS.Tables("StockAB").Rows.Count > 0 Then
                                                Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                                                Sum_Qty(Col, Row)
                                            End If
                                            DS.Clear()
                                        Else
                                            ' An empty column 9 on a row with a code leaves the
                                            ' existing value in place.
                                            If Col = 9 And TextValue = "" And DGV.Item(2, Row).Value <> "" Then
                                                Exit Sub
                                            Else
                                                ' Column 16 takes a "a*b" expression only while the
                                                ' quantity in column 8 is still zero and
                                                ' Users_Check(11) is set. Otherwise the text is
                                                ' stored as plain text below.
                                                If Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(DGV.Item(8, Row).Value) = 0 And Users_Check(11) = True Then
                                                    DGV.Item(Col, Row).Value = TextValue.Trim
                                                    ' Val reads up to the first non-numeric character,
                                                    ' and Remove drops everything through the "*". For
                                                    ' example, "3*4" gives 3 × 4 = 12 in column 8,
                                                    ' rounded to Users_Digits places.
                                                    DGV.Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                                                    Sum_Qty(Col, Row)
                                                Else
                                                    ' Date columns are normalised to dd/MM/yyyy. If
                                                    ' CDate cannot parse the text, the assignment is
                                                    ' skipped and the cell keeps its previous value.
                                                    If (Col = 17 Or Col = 18) And TextValue <> "" And CodeInv <> 4 Then
                                                        DGV.Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
                                                    Else
                                                        DGV.Item(Col, Row).Value = TextValue.Trim
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            DGV = Nothing
        ElseIf Index = 2 Then 'DG2 اصحاب الحق
            With DG2
                ' For DG2, columns 2 and 3 search ACC_A by code or by name with a substring LIKE,
                ' and SSP(0) is appended to the query.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    ' As with items, only a single match fills the row. Otherwise
                    ' Activation_FrmAL01 opens with the text as the code or the name filter.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName flag is true is refused with a message, and the
                        ' row is not filled.
                        If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) = True Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            ' After the account is read into the row, SumNumbers(2, False)
                            ' recalculates the DG2 figures.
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
                Else
                    ' Columns 4 and 5 do the same search against ACC_B with SSP(16) appended. A
                    ' non-unique result goes to Activation_FrmAL04.
                    If (Col = 4 Or Col = 5) And TextValue <> "" Then
                        If Col = 4 Then
                            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                        End If
                        If DS.Tables("ACC_B").Rows.Count = 1 Then
                            If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = True Then
                                MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                            Else
                                ' Unlike the ACC_A branch, no SumNumbers call follows this fill.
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
                    Else
                        If Col = 7 And TextValue <> "" Then
                            ' The currency lookup uses LIKE without added wildcards, so plain text
                            ' must match a Money value exactly. The first hit sets both the
                            ' currency (column 7) and its SolM value (column 8).
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                SumNumbers(2, False)
                            End If
                            DS.Clear()
                        Else
                            ' All other DG2 columns store the trimmed text with no check.
                            .Item(Col, Row).Value = TextValue.Trim
                        End If
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Commits the visible overlay editor's value into cell (Col, Row) of the chosen grid, then
    ''' hides the overlay. It checks the overlays in order text box, date picker, combo, and acts on
    ''' the first visible one.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim ATDA As Double
        If Index = 1 Then 'DG1 الاصناف
            With DG1
                If Text1.Visible = True Then
                    ' Quantity columns depend on Users_Check(11): when it is set, only column 8 is
                    ' treated this way; when it is not, columns 7, 8 and 24 are.
                    If (Col = 8 And Users_Check(11) = True) Or ((Col = 7 Or Col = 8 Or Col = 24) And Users_Check(11) = False) Then
                        ' The old value is saved so the edit can be rolled back if the stock check
                        ' below rejects it.
                        ATDA = Val(.Item(Col, Row).Value)
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' The check compares column 8 with the column 19 value that Check_Wafa
                        ' filled. For example, with 5 in column 19 and 8 typed, the message is
                        ' shown and the old value is restored. It applies only when CodeInv is 5,
                        ' column 23 is not "X", and both Inv_Rec.Check(4) and Users_CheckL(0) are
                        ' false.
                        If Inv_Rec.Check(4) = False And CodeInv = 5 And .Item(23, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) _
                                        And Users_CheckL(0) = False Then
                            MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                            .Item(Col, Row).Value = ATDA
                            Sum_Qty(Col, Row)
                        End If
                    Else
                        ' Columns 10 to 15 are numeric. Text that is not a number becomes 0
                        ' through Val.
                        If Col >= 10 And Col <= 15 Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            Sum_Qty(Col, Row)
                            ' After an edit to column 10, 11 or 15, the price in column 11 is
                            ' compared with the value from Get_UPrice. This is skipped for rows
                            ' without a code, for CodeInv 4, for column 23 "G", and when
                            ' Inv_Rec.Check(8) or Users_CheckL(0) is set.
                            If Inv_Rec.Check(8) = False And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And _
                                            CodeInv <> 4 And Users_CheckL(0) = False And .Item(23, Row).Value <> "G" Then
                                ' Text1 is reused here to hold the price returned by Get_UPrice.
                                ' This is safe only because the overlay is hidden immediately
                                ' afterwards.
                                Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), CDbl(SolM.Text), SMoney.Text, True, UUID)
                                ' If column 11 is below that price, it is raised to the price and
                                ' the totals are recomputed from column 11. For example, 15
                                ' becomes 20 when Get_UPrice returns 20.
                                If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                                    MsgBox(LMessage(148), MsgBoxStyle.Exclamation, STitle)
                                    .Item(11, Row).Value = Text1.Text
                                    Sum_Qty(11, Row)
                                End If
                            End If
                        Else
                            Check_Wafa(1, Text1.Text, Col, Row)
                        End If
                    End If
                    ' Hiding the overlay here, after all processing, ensures the first branch is
                    ' not taken again on a later commit.
                    Text1.Visible = False
                Else
                    If TDate1.Visible = True Then
                        ' The date picker's value is stored as dd/MM/yyyy text, the same format
                        ' Check_Wafa produces for columns 17 and 18.
                        .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                        TDate1.Visible = False
                    Else
                        If ACombo1.Visible = True Then
                            Check_Wafa(1, ACombo1.Text, Col, Row)
                            ACombo1.Visible = False
                        End If
                    End If
                End If
                ' This re-enables normal grid editing, which Activation_Item turned off when the
                ' overlay was opened.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then 'DG2 اصحاب الحق
            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 are the two amount sides. Both are zeroed first, so only the
                    ' side being edited keeps a value.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                        ' Typing "=" fills in the balancing amount. SumNumbers runs first so that
                        ' Betwen reflects the grid with this row's amounts zeroed.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' When the row has no currency, no account code, or the invoice
                            ' currency SMoney, the balancing amount from Betwen is used without
                            ' conversion.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' Otherwise the amount is converted between SolM and the row's
                                ' column 8 value. For example, with Betwen 150, SolM 1 and column
                                ' 8 equal to 0.5, the result is 150 × 1 / 0.5 = 300 when
                                ' Users_Check(33) is set, and 150 × 0.5 / 1 = 75 when it is not.
                                If Users_Check(33) = True Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        ' After any "=" substitution the text is numeric. Other text becomes its
                        ' Val value, and an empty entry becomes 0.
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    Else
                        If Col = 8 Then
                            ' Column 8 takes a value only when the row has a currency and the
                            ' value is nonzero. Otherwise the entry is ignored and the old value
                            ' stays.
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
                    If TDate2.Visible = True Then
                        ' When Check_For_Quarter returns true for the chosen date, the date is
                        ' replaced with today's date before it is stored.
                        If Check_For_Quarter(TDate2.Value) = True Then TDate2.Value = Now.Date
                        .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy")
                        TDate2.Visible = False
                    Else
                        If ACombo2.Visible = True Then
                            Check_Wafa(2, ACombo2.Text, Col, Row)
                            ACombo2.Visible = False
                        End If
                    End If
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens an overlay editor on the current cell of grid Index: A = 1 gives the combo, 2 the text
    ''' box, 3 the date picker. Any other A only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' bDoNotEdit stays true until PSetCellValue commits the overlay's value and resets it.
        bDoNotEdit = True
        If Index = 1 Then 'DG1 الاصناف
            ' LastRow and LastCol are updated for every value of A, before an overlay is chosen.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    Dim rect As Rectangle = _
                        DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' MaxLength is set only for the listed columns. Any other column keeps the
                    ' limit left over from the previous edit.
                    If LastCol = 0 Or LastCol = 1 Then
                        ACombo1.MaxLength = 50
                    Else
                        If LastCol = 5 Or LastCol = 6 Then
                            ACombo1.MaxLength = 50
                        Else
                            If LastCol = 7 Then
                                ACombo1.MaxLength = 30
                            Else
                                If LastCol = 9 Then
                                    ACombo1.MaxLength = 10
                                Else
                                    If LastCol = 17 Or LastCol = 18 Then
                                        ACombo1.MaxLength = 10
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The size comes from the whole cell, while the position comes from its
                    ' display rectangle, which is relative to the grid. Adding DG1's Left and Top
                    ' gives coordinates in the grid's parent container.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = rect.Left + DG1.Left
                    ACombo1.Top = rect.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            Else
                If A = 2 Then
                    With DG1.CurrentCell
                        Dim rect As Rectangle = _
                            DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        ' Text lengths by column: 20 for the code, 50 for the name-like columns,
                        ' 30 for columns 4 and 7, and 12 for the remaining (numeric) columns.
                        If LastCol = 2 Then
                            Text1.MaxLength = 20
                        Else
                            If LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                                Text1.MaxLength = 50
                            Else
                                If LastCol = 4 Or LastCol = 7 Then
                                    Text1.MaxLength = 30
                                Else
                                    Text1.MaxLength = 12
                                End If
                            End If
                        End If
                        Text1.Size = DG1.CurrentCell.Size
                        Text1.Left = rect.Left + DG1.Left
                        Text1.Top = rect.Top + DG1.Top
                        Text1.BackColor = DG1.CurrentCell.Style.BackColor
                        Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                        Text1.Visible = True
                        Text1.Focus()
                    End With
                Else
                    ' The date picker gets no length limit. Its value is formatted when
                    ' PSetCellValue commits it.
                    If A = 3 Then
                        With DG1.CurrentCell
                            Dim rect As Rectangle = _
                                DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                            TDate1.Size = DG1.CurrentCell.Size
                            TDate1.Left = rect.Left + DG1.Left
                            TDate1.Top = rect.Top + DG1.Top
                            TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                            TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                            TDate1.Visible = True
                            TDate1.Focus()
                        End With
                    End If
                End If
            End If
        ElseIf Index = 2 Then 'DG2 اصحاب الحق
            ' DG2 follows the same scheme, with its own overlays ACombo2, Text2 and TDate2.
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim rect As Rectangle = _
                        DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 6 and 7 set the combo length. Other columns keep whatever limit
                    ' was set before.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    Else
                        If LastCol = 7 Then
                            ACombo2.MaxLength = 25
                        End If
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = rect.Left + DG2.Left
                    ACombo2.Top = rect.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            Else
                If A = 2 Then
                    With DG2.CurrentCell
                        Dim rect As Rectangle = _
                            DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        ' Text2 lengths: 9 for the account code, 50 for the name, 20 for column 4,
                        ' 255 for column 5, and 12 for the amount columns.
                        If LastCol = 2 Then
                            Text2.MaxLength = 9
                        Else
                            If LastCol = 3 Then
                                Text2.MaxLength = 50
                            Else
                                If LastCol = 4 Then
                                    Text2.MaxLength = 20
                                Else
                                    If LastCol = 5 Then
                                        Text2.MaxLength = 255
                                    Else
                                        Text2.MaxLength = 12
                                    End If
                                End If
                            End If
                        End If
                        Text2.Size = DG2.CurrentCell.Size
                        Text2.Left = rect.Left + DG2.Left
                        Text2.Top = rect.Top + DG2.Top
                        Text2.BackColor = DG2.CurrentCell.Style.BackColor
                        Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                        Text2.Visible = True
                        Text2.Focus()
                    End With
                Else
                    ' The date picker is positioned like the other overlays. PSetCellValue may
                    ' replace its value with today's date when it is committed.
                    If A = 3 Then
                        With DG2.CurrentCell
                            Dim rect As Rectangle = _
                                DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                            TDate2.Size = DG2.CurrentCell.Size
                            TDate2.Left = rect.Left + DG2.Left
                            TDate2.Top = rect.Top + DG2.Top
                            TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                            TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                            TDate2.Visible = True
                            TDate2.Focus()
                        End With
                    End If
                End If
            End If
        End If
    End Sub
End Class
