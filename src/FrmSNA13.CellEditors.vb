' Provides in-place cell editing for the grids DG1 and DG2. A floating combo box, text box or date
' picker is placed over the current cell, and its text is written back when editing ends.
' Activation_Item positions and shows the editor, records LastRow and LastCol, and sets
' bDoNotEdit. PSetCellValue later reads whichever editor is visible, stores the value, hides the
' editor and clears bDoNotEdit. Text that is not a plain number goes through Check_Wafa, which
' matches it against database tables and then fills the row, passes it to a search routine, or
' stores it as typed. Every lookup reuses DS and clears it afterwards.
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Interprets TextValue typed into cell (Col, Row) of DG1 when Index is 1, or of DG2 when Index
    ''' is 2; any other Index does nothing. Each recognised column runs a lookup and, on success,
    ''' fills the cell or the whole row. Text that matches no branch falls through to storing the
    ''' trimmed text. Under On Error Resume Next, a failing statement is skipped and the following
    ''' ones still run.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        ' Single quotes are doubled so the text can sit inside the quoted SQL literals built
        ' below; for example, 5'X becomes 5''X.
        Dim SqlText As String = Replace(TextValue, "'", "''")
        If Index = 1 Then
            With DG1
                ' In column 0, the text is accepted only if it matches a Name in Stock_V;
                ' otherwise the cell keeps its old value. On a match, column 10 is recomputed only
                ' while that column is visible, and column 19 is refreshed through Read_Balance
                ' from the code in column 2 and the value in column 9.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        If .Columns(10).Visible Then
                            .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate.Value, Val(.Item(10, Row).Value))
                        End If
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value.ToString(), "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText & "%' Or [NameE] like '%" & SqlText & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText & "' Or [Serial2] = '" & SqlText & "' Or [NoTKE] = '" & SqlText & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                        End If
                    End If
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        ' With no hit at all, CodeInv 4 keeps the raw text in the cell, while
                        ' other values call Activation_FrmBL1 with empty filters.
                        If CodeInv <> 4 Then
                            DS.Clear()
                            Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                        Else
                            .Item(Col, Row).Value = TextValue.Trim()
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And CodeInv <> 4 And Users_Check(11) Then
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlText & "%'", "Stock_G", DS)
                    If DS.Tables("Stock_G").Rows.Count = 1 Then
                        Read_From_Stock_G(DG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value.ToString(), "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                    Exit Sub
                ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                    .Item(Col, Row).Value = TextValue.Trim()
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                    Sum_Qty(Col, Row)
                ElseIf (Col = 17 Or Col = 18) And TextValue <> "" And CodeInv <> 4 Then
                    .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
                Else
                    .Item(Col, Row).Value = TextValue.Trim()
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Columns 2 and 3 search ACC_A by partial Code or Name. A single match whose
                ' NoName field is true is rejected with LMessage(125); otherwise Read_From_ACC_A
                ' fills the row and SumNumbers refreshes totals. Zero or several matches go to
                ' Activation_FrmAL01, with the text as its first or second argument.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                            MsgBox(LMessage(125), vbExclamation, STitle)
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
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) Then
                            MsgBox(LMessage(126), vbExclamation, STitle)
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
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue.Trim()
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' Commits the visible editor of grid Index into cell (Col, Row). The text box is checked
    ''' first, then the date picker, then the combo, and only the first visible one is read. The
    ''' method then hides that editor and, for either grid, clears bDoNotEdit, which Activation_Item
    ''' set.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' These are the numeric quantity-style columns: only column 8 while
                    ' Users_Check(11) holds, otherwise columns 7, 8 and 24. Val reads the leading
                    ' number, so "12kg" stores 12 and non-numeric text stores 0.
                    If (Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11)) Then
                        ' The old value is kept so the edit can be rolled back below.
                        Dim Prev As Double = Val(.Item(Col, Row).Value)
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' The check applies when CodeInv is 5, Inv_Rec.Check(4) and
                        ' Users_CheckL(0) are false, and column 23 is not "X". Column 8 may then
                        ' not exceed column 19, which Check_Wafa fills from Read_Balance. For
                        ' example, 12 against 10 shows LMessage(147), restores Prev and re-totals
                        ' so the sums follow the restored value.
                        If Not Inv_Rec.Check(4) And CodeInv = 5 And .Item(23, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) And Not Users_CheckL(0) Then
                            MsgBox(LMessage(147), vbExclamation, STitle)
                            .Item(Col, Row).Value = Prev
                            Sum_Qty(Col, Row)
                        End If
                    ElseIf Col >= 10 And Col <= 15 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' This check runs after editing column 10, 11 or 15 on a coded row, unless
                        ' Inv_Rec.Check(8), Users_CheckL(0), CodeInv 4 or a "G" in column 23
                        ' applies. Get_UPrice puts a price into Text1, and column 11 is compared
                        ' with it whichever of the three columns was edited. If column 11 is
                        ' lower, a warning shows and it is raised; for example, 8 against 10
                        ' becomes 10.
                        If Not Inv_Rec.Check(8) And .Item(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And CodeInv <> 4 And Not Users_CheckL(0) And .Item(23, Row).Value <> "G" Then
                            Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), SolM.Text, SMoney.Text, True, UUID)
                            If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                                MsgBox(LMessage(148), vbExclamation, STitle)
                                .Item(11, Row).Value = Text1.Text
                                Sum_Qty(11, Row)
                            End If
                        End If
                    Else
                        ' Non-numeric columns go through Check_Wafa for their lookups.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate1.Visible = True Then
                    ' Dates are stored as yyyy/MM/dd text, the same format Check_Wafa uses for
                    ' columns 17 and 18.
                    .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                    TDate1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' Cleared whichever editor, if any, was visible, ending the edit started by
                ' Activation_Item.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 are both zeroed first, so only the edited one keeps a value.
                    ' Typing "=" fills in Betwen after SumNumbers runs. Betwen is used as is when
                    ' column 7 or column 2 is empty or column 7 equals SMoney; otherwise it is
                    ' scaled by column 8 and SolM. For example, with Betwen 100, SolM 1 and column
                    ' 8 = 4, the result is 25 when Users_Check(33) holds and 400 when it does not.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            ElseIf Users_Check(33) Then
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible = True Then
                    ' When Check_For_Quarter returns true for the chosen date, today's date is
                    ' stored instead.
                    If Check_For_Quarter(TDate2.Value) Then TDate2.Value = Now.Date
                    .Item(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens an in-cell editor over the current cell of DG1 (Index 1) or DG2 (Index 2). A = 1 shows
    ''' the combo, 2 the text box and 3 the date picker. bDoNotEdit is set and the cell position is
    ''' recorded before any editor appears.
    ''' </summary>
    Private Sub Activation_Item(Index As Integer, A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim Combo As DataGridViewCell = DG1.CurrentCell
                Dim CellDispRect As Rectangle = DG1.GetCellDisplayRectangle(Combo.ColumnIndex, Combo.RowIndex, True)
                ' MaxLength is set per column. Unlisted columns keep whatever limit the combo last
                ' had, since there is no Else.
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
                ACombo1.Size = DG1.CurrentCell.Size
                ' The display rectangle is relative to the grid. Adding the grid's Left and Top
                ' converts it to the coordinates of the grid's container, where the editor is
                ' placed.
                ACombo1.Left = CellDispRect.Left + DG1.Left
                ACombo1.Top = CellDispRect.Top + DG1.Top
                ' The cell's colours are copied so the overlay looks like the cell it covers.
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim TextB As DataGridViewCell = DG1.CurrentCell
                Dim CellDispRect As Rectangle = DG1.GetCellDisplayRectangle(TextB.ColumnIndex, TextB.RowIndex, True)
                ' The text box has an Else branch, so unlisted columns, including the numeric
                ' ones, are limited to 12 characters.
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
                Text1.Left = CellDispRect.Left + DG1.Left
                Text1.Top = CellDispRect.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            ElseIf A = 3 Then
                Dim TextB As DataGridViewCell = DG1.CurrentCell
                Dim CellDispRect As Rectangle = DG1.GetCellDisplayRectangle(TextB.ColumnIndex, TextB.RowIndex, True)
                TDate1.Size = DG1.CurrentCell.Size
                TDate1.Left = CellDispRect.Left + DG1.Left
                TDate1.Top = CellDispRect.Top + DG1.Top
                TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                TDate1.Visible = True
                TDate1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim Combo As DataGridViewCell = DG2.CurrentCell
                Dim CellDispRect As Rectangle = DG2.GetCellDisplayRectangle(Combo.ColumnIndex, Combo.RowIndex, True)
                ' Only columns 6 and 7 set a limit for ACombo2; other columns keep the previous
                ' one.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = CellDispRect.Left + DG2.Left
                ACombo2.Top = CellDispRect.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then
                Dim TextB As DataGridViewCell = DG2.CurrentCell
                Dim CellDispRect As Rectangle = DG2.GetCellDisplayRectangle(TextB.ColumnIndex, TextB.RowIndex, True)
                ' Unlisted DG2 columns, such as the amount columns 0, 1 and 8, default to 12
                ' characters.
                If LastCol = 2 Then
                    Text2.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text2.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text2.MaxLength = 20
                ElseIf LastCol = 5 Then
                    Text2.MaxLength = 255
                Else
                    Text2.MaxLength = 12
                End If
                Text2.Size = DG2.CurrentCell.Size
                Text2.Left = CellDispRect.Left + DG2.Left
                Text2.Top = CellDispRect.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            ElseIf A = 3 Then
                Dim TextB As DataGridViewCell = DG2.CurrentCell
                Dim CellDispRect As Rectangle = DG2.GetCellDisplayRectangle(TextB.ColumnIndex, TextB.RowIndex, True)
                TDate2.Size = DG2.CurrentCell.Size
                TDate2.Left = CellDispRect.Left + DG2.Left
                TDate2.Top = CellDispRect.Top + DG2.Top
                TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                TDate2.Visible = True
                TDate2.Focus()
            End If
        End If
    End Sub
End Class
