' Handles in-place editing of the form's grids DG2, DG4 and DG5: an editor control is laid over
' the current cell, and when editing ends the value is written back, which can trigger lookups and
' recalculations. Activation_Item places and shows a combo box or text box, records LastRow and
' LastCol, and sets bDoNotEdit. PSetCellValue later reads whichever editor is visible, stores
' numeric columns directly, sends other columns to Check_Wafa, hides the editor and clears
' bDoNotEdit. Check_Wafa matches StockAB or ACC_A rows by code or name; a single match fills the
' row, and any other count opens a picker (Activation_FrmBL1 or Activation_FrmAL03). Every method
' runs under On Error Resume Next, so a statement that raises an error is skipped and execution
' carries on with the next one.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies a typed or picked value to cell (Col, Row) of DG2 when Index is 2 or DG4 when Index
    ''' is 4; any other Index does nothing. Lookup columns need non-empty text, otherwise the value
    ''' falls through to the final Else branch.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 2 Then
            With DG2
                If (Col = 0 Or Col = 1) And TextValue <> "" Then
                    If Col = 0 Then
                        ' LIKE '%text%' matches any code containing the text, so "12" also matches
                        ' "A120". Doubling single quotes keeps the typed text inside the SQL
                        ' literal.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" + Replace(TextValue, "'", "''") + "%'", "StockAB", DS)
                    ElseIf Col = 1 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [NameA] like '%" + Replace(TextValue, "'", "''") + "%'", "StockAB", DS)
                    End If
                    ' Only exactly one match fills the row here. Zero or several matches clear DS
                    ' and open the item picker, with the typed text as its filter.
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        ' Items whose Gather parses as True are refused with a message and the row
                        ' is left unchanged. AndAlso keeps CBool from running on an empty Gather,
                        ' which is treated as not set.
                        If DS.Tables("StockAB").Rows(0)("Gather").ToString <> "" AndAlso CBool(DS.Tables("StockAB").Rows(0)("Gather").ToString) = True Then
                            MsgBox(LMessage(93), MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(0, Row).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                            .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString
                            ' The stored RMoney number indexes the RMoney list. For example, a
                            ' stored "2" puts the third entry of RMoney into column 4.
                            .Item(4, Row).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0)("RMoney").ToString))
                            ' NumG chooses the default unit for column 6: 0 gives Type1, 1 gives
                            ' Type2 and 2 gives GCode. Any other value leaves column 6 as it was.
                            If DS.Tables("StockAB").Rows(0)("NumG").ToString = 0 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type1").ToString
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString = 1 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type2").ToString
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString = 2 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("GCode").ToString
                            End If
                            ' The unit price comes from Get_UPrice using the code, unit and column
                            ' 4 plus the LSolM and SMoney texts. The total is then quantity times
                            ' price, so 3 × 2.5 gives 7.5, rounded to Users_Digits.
                            .Item(7, Row).Value = Get_UPrice(.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                            SumNumbers()
                        End If
                    Else
                        ' Text typed in column 0 reaches the picker as a code filter, and text
                        ' typed in column 1 reaches it as a name filter.
                        If Col = 0 Then
                            DS.Clear()
                            Activation_FrmBL1(TextValue, "", Row)
                        ElseIf Col = 1 Then
                            DS.Clear()
                            Activation_FrmBL1("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" Then
                    ' An edit of column 4 on the first row is applied to every row that has a
                    ' code. An edit on any other row changes only that row.
                    If Row = 0 Then
                        For i As Integer = 0 To .RowCount - 1
                            If .Item(0, i).Value <> "" Then
                                ' Concatenating "" turns an empty cell value into a string before
                                ' Replace. This lookup is an exact code match, unlike the LIKE
                                ' searches used for columns 0 and 1.
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(0, i).Value & "", "'", "''") & "'", "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count > 0 Then
                                    ' FindStringExact ignores case and returns -1 when there is no
                                    ' match. Text that is not in ACombo2 is replaced by the item's
                                    ' stored RMoney entry.
                                    If ACombo2.FindStringExact(TextValue) > -1 Then
                                        .Item(4, i).Value = ACombo2.Items(ACombo2.FindStringExact(TextValue))
                                    Else
                                        .Item(4, i).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0)("RMoney").ToString))
                                    End If
                                    .Item(7, i).Value = Get_UPrice(.Item(0, i).Value, "", .Item(6, i).Value, .Item(4, i).Value, LSolM.Text, SMoney.Text, True, "")
                                    .Item(8, i).Value = Math.Round(Val(.Item(5, i).Value) * Val(.Item(7, i).Value), Users_Digits)
                                End If
                                DS.Clear()
                            End If
                        Next
                        ' SumNumbers runs once after the whole loop rather than once per row.
                        SumNumbers()
                    Else
                        ' For a row other than the first, the same steps are applied only to the
                        ' edited row.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(0, Row).Value & "", "'", "''") & "'", "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            If ACombo2.FindStringExact(TextValue) > -1 Then
                                .Item(4, Row).Value = ACombo2.Items(ACombo2.FindStringExact(TextValue))
                            Else
                                .Item(4, Row).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0)("RMoney").ToString))
                            End If
                            .Item(7, Row).Value = Get_UPrice(.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                            SumNumbers()
                        End If
                        DS.Clear()
                    End If
                ElseIf Col = 6 And TextValue <> "" Then
                    ' Column 6 accepts only one of the item's own units (Type1, Type2 or GCode).
                    ' Any other text is replaced by the NumG default, and the price and total are
                    ' then recomputed.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(0, Row).Value & "", "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        If TextValue = DS.Tables("StockAB").Rows(0)("Type1").ToString Or TextValue = DS.Tables("StockAB").Rows(0)("Type2").ToString Or TextValue = DS.Tables("StockAB").Rows(0)("GCode").ToString Then
                            .Item(6, Row).Value = TextValue
                        Else
                            If DS.Tables("StockAB").Rows(0)("NumG").ToString = 0 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type1").ToString
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString = 1 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type2").ToString
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString = 2 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("GCode").ToString
                            End If
                        End If
                        .Item(7, Row).Value = Get_UPrice(.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                        .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                        SumNumbers()
                    End If
                    DS.Clear()
                Else
                    ' Any other column, or empty text in a lookup column, stores the trimmed text
                    ' as typed. For example, an empty editor clears the cell.
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 4 Then
            With DG4
                If Col = 0 And TextValue <> "" Then
                    ' The account lookup is limited to rows with SNoNameE = '2', plus whatever
                    ' condition SSP(15) appends.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" + Replace(TextValue, "'", "''") + "%' And [SNoNameE] = '2'" + SSP(15), "ACC_A", DS)
                    ' As with items, a single match fills the code and name columns. Any other
                    ' count opens the account picker with the text as its filter.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        .Item(0, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    Else
                        DS.Clear()
                        Activation_FrmAL03(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" + Replace(TextValue, "'", "''") + "%' And [SNoNameE] = '2'" + SSP(15), "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        .Item(0, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    Else
                        DS.Clear()
                        Activation_FrmAL03("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' Column 3 accepts only the form's Type1, Type2 or GCode text and also stores
                    ' its position (0, 1 or 2) in column 5. Other text leaves both cells
                    ' unchanged. If two of those texts are equal, the earlier one wins.
                    If TextValue = Type1.Text Or TextValue = Type2.Text Or TextValue = GCode.Text Then
                        .Item(3, Row).Value = TextValue
                        If TextValue = Type1.Text Then
                            .Item(5, Row).Value = 0
                        ElseIf TextValue = Type2.Text Then
                            .Item(5, Row).Value = 1
                        ElseIf TextValue = GCode.Text Then
                            .Item(5, Row).Value = 2
                        End If
                    End If
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Commits the visible editor back to cell (Col, Row) and hides it. If no editor is visible, no
    ''' cell changes, but bDoNotEdit is still cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Columns 5, 7 and 8 are stored as numbers through Val, which reads leading
                    ' digits only: "12abc" stores 12, and "abc" stores 0.
                    If Col = 5 Or Col >= 7 Then
                        .Item(Col, Row).Value = Val(Text2.Text)
                        ' Editing quantity or price recomputes the total. Editing the total works
                        ' back to the price instead, so total 10 with quantity 4 gives price 2.5.
                        ' This step is skipped when the quantity is 0.
                        If Col = 5 Or Col = 7 Then
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                        ElseIf Col = 8 And Val(.Item(5, Row).Value) <> 0 Then
                            .Item(7, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(5, Row).Value), Users_Digits)
                        End If
                        SumNumbers()
                    Else
                        ' Columns 0 to 4 and 6 go through Check_Wafa for lookup and validation.
                        Check_Wafa(Index, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(Index, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 4 Then
            With DG4
                If Text4.Visible = True Then
                    ' In DG4 only column 4 is numeric; every other column goes through Check_Wafa.
                    If Col = 4 Then
                        .Item(Col, Row).Value = Val(Text4.Text)
                    Else
                        Check_Wafa(Index, Text4.Text, Col, Row)
                    End If
                    Text4.Visible = False
                ElseIf ACombo4.Visible = True Then
                    Check_Wafa(Index, ACombo4.Text, Col, Row)
                    ACombo4.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 5 Then
            With DG5
                ' DG5 uses only a text box editor. Columns after the first are stored as numbers,
                ' and column 0 is stored as trimmed text.
                If Text5.Visible = True Then
                    If Col > 0 Then
                        .Item(Col, Row).Value = Val(Text5.Text)
                        ' When Users_Check(39) is set, rows 0 to 5 and 14 to 17 keep just the
                        ' edited value, and the linked columns are not recomputed.
                        If Users_Check(39) = True And (Row >= 0 And Row <= 5) Then
                        ElseIf Users_Check(39) = True And (Row >= 14 And Row <= 17) Then
                        ElseIf Col = 1 And Type1.Text <> "" Then
                            ' Columns 1, 2 and 3 are linked: column 2 is column 1 divided by
                            ' NumType, and column 3 is column 2 divided by NoPecE. For example, 24
                            ' with NumType 12 and NoPecE 2 gives 2 and 1. A linked column is
                            ' updated only when its unit text is non-empty.
                            If Type2.Text <> "" Then .Item(2, Row).Value = Math.Round(Val(.Item(1, Row).Value) / Val(NumType.Text), Users_Digits)
                            If GCode.Text <> "" Then .Item(3, Row).Value = Math.Round(Val(.Item(2, Row).Value) / Val(NoPecE.Text), Users_Digits)
                        ElseIf Col = 2 And Type2.Text <> "" Then
                            If Type1.Text <> "" Then .Item(1, Row).Value = Math.Round(Val(.Item(2, Row).Value) * Val(NumType.Text), Users_Digits)
                            If GCode.Text <> "" Then .Item(3, Row).Value = Math.Round(Val(.Item(2, Row).Value) / Val(NoPecE.Text), Users_Digits)
                        ElseIf Col = 3 And GCode.Text <> "" Then
                            ' When column 3 is edited, column 2 is computed first, so column 1 is
                            ' then derived from the new column 2 value.
                            If Type2.Text <> "" Then .Item(2, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(NoPecE.Text), Users_Digits)
                            If Type1.Text <> "" Then .Item(1, Row).Value = Math.Round(Val(.Item(2, Row).Value) * Val(NumType.Text), Users_Digits)
                        End If
                    Else
                        .Item(Col, Row).Value = Text5.Text.Trim
                    End If
                    Text5.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows an editor over the current cell: A = 1 gives the combo box and A = 2 gives the text
    ''' box. DG5 reacts only to A = 2. bDoNotEdit is set before anything else and cleared by
    ''' PSetCellValue.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        Dim RR As Rectangle
        bDoNotEdit = True
        If Index = 2 Then
            With DG2
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 1 Then
                    With .CurrentCell
                        ' Passing True returns only the visible part of the cell, in grid
                        ' coordinates. Adding the grid's Left and Top lines the editor up with the
                        ' cell when both controls share a parent.
                        RR = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    End With
                    ' The combo box length depends on the column: 2 and 3 get 50, 4 gets 25 and 6
                    ' gets 10. Other columns keep whatever length was set last.
                    If LastCol = 2 Or LastCol = 3 Then
                        ACombo2.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        ACombo2.MaxLength = 25
                    ElseIf LastCol = 6 Then
                        ACombo2.MaxLength = 10
                    End If
                    ACombo2.Size = .CurrentCell.Size
                    ACombo2.Left = RR.Left + DG2.Left
                    ACombo2.Top = RR.Top + DG2.Top
                    ACombo2.BackColor = .CurrentCell.Style.BackColor
                    ACombo2.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                ElseIf A = 2 Then
                    With .CurrentCell
                        RR = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    End With
                    ' The text box allows 20 characters for a code, 50 for a name, and 12 for
                    ' numeric columns.
                    If LastCol = 0 Then
                        Text2.MaxLength = 20
                    ElseIf LastCol = 1 Then
                        Text2.MaxLength = 50
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = .CurrentCell.Size
                    Text2.Left = RR.Left + DG2.Left
                    Text2.Top = RR.Top + DG2.Top
                    Text2.BackColor = .CurrentCell.Style.BackColor
                    Text2.ForeColor = .CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End If
            End With
        ElseIf Index = 4 Then
            With DG4
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 1 Then
                    With .CurrentCell
                        RR = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    End With
                    ' Only column 3 sets a length on ACombo4; for other columns the previous
                    ' MaxLength stays.
                    If LastCol = 3 Then
                        ACombo4.MaxLength = 10
                    End If
                    ACombo4.Size = .CurrentCell.Size
                    ACombo4.Left = RR.Left + DG4.Left
                    ACombo4.Top = RR.Top + DG4.Top
                    ACombo4.BackColor = .CurrentCell.Style.BackColor
                    ACombo4.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo4.Visible = True
                    ACombo4.Focus()
                ElseIf A = 2 Then
                    With .CurrentCell
                        RR = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    End With
                    If LastCol = 0 Then
                        Text4.MaxLength = 20
                    ElseIf LastCol = 1 Then
                        Text4.MaxLength = 50
                    ElseIf LastCol = 2 Then
                        Text4.MaxLength = 50
                    Else
                        Text4.MaxLength = 12
                    End If
                    Text4.Size = .CurrentCell.Size
                    Text4.Left = RR.Left + DG4.Left
                    Text4.Top = RR.Top + DG4.Top
                    Text4.BackColor = .CurrentCell.Style.BackColor
                    Text4.ForeColor = .CurrentCell.Style.ForeColor
                    Text4.Visible = True
                    Text4.Focus()
                End If
            End With
        ElseIf Index = 5 Then
            With DG5
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 2 Then
                    With .CurrentCell
                        RR = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    End With
                    Text5.Size = .CurrentCell.Size
                    Text5.Left = RR.Left + DG5.Left
                    Text5.Top = RR.Top + DG5.Top
                    Text5.BackColor = .CurrentCell.Style.BackColor
                    Text5.ForeColor = .CurrentCell.Style.ForeColor
                    Text5.Visible = True
                    Text5.Focus()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the FrmALE03 account picker and passes its filter through tCode and tName. It returns
    ''' early when Users_EmpChk(61) is False or OpenHistory is True.
    ''' </summary>
    Private Sub Activation_FrmAL03(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(61) = False Then Exit Sub
        If OpenHistory = True Then Exit Sub
        Dim NNF1 As FrmALE03 : NNF1 = New FrmALE03
        tCode = ttCode
        tName = ttName
        i = NNF1.ShowDialog(Me)
        ' ShowDialog result 6 is DialogResult.Yes: accounts marked SSelect = 'X' are copied in
        ' code order. Result 1 (OK) copies rows selected in the picker's grid, and any other
        ' result changes nothing.
        If i = 6 Then
            ' The grid's current row replaces the Row argument, so filling always starts at the
            ' current row.
            Row = DG4.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
            ' The first account fills the current row. Each further account inserts a row just
            ' below and moves the current cell there, so three marked accounts fill the current
            ' row plus two new ones.
            For I1 As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                DG4.Item(0, Row).Value = DS.Tables("ACC_A").Rows(I1)("Code").ToString
                DG4.Item(1, Row).Value = DS.Tables("ACC_A").Rows(I1)("Name").ToString
                If I1 < (DS.Tables("ACC_A").Rows.Count - 1) Then
                    Row = Row + 1
                    DG4.Rows.Insert(Row, New Object() {})
                    DG4.CurrentCell = DG4.Rows(Row).Cells(DG4.CurrentCell.ColumnIndex)
                End If
            Next
            DS.Clear()
            SomethingChanged()
        ElseIf i = 1 Then
            i = 0
            Row = DG4.CurrentRow.Index
            For Each DGR As DataGridViewRow In NNF1.DG.SelectedRows
                i += 1
                ' Picker columns 1 and 2 supply the code and name. The counter i prevents
                ' inserting a row after the last selected entry.
                DG4.Item(0, Row).Value = NNF1.DG.Item(1, DGR.Index).Value
                DG4.Item(1, Row).Value = NNF1.DG.Item(2, DGR.Index).Value
                If i < NNF1.DG.SelectedRows.Count Then
                    Row = Row + 1
                    DG4.Rows.Insert(Row, New Object() {})
                    DG4.CurrentCell = DG4.Rows(Row).Cells(DG4.CurrentCell.ColumnIndex)
                End If
            Next
            SomethingChanged()
        End If
        ' The picker is disposed whichever result it returned, including when it was cancelled.
        NNF1.Dispose()
    End Sub

End Class
