' Fills and recalculates cells of three grids (DG2 item lines, DG4 account lines, DG5 unit
' quantities) when one of the form's overlay editors is committed. Activation_Item first sets
' bDoNotEdit and lays a text box or combo box over the current cell. PSetCellValue then writes the
' editor's value back, does the numeric columns itself and passes the rest to Check_Wafa, then
' hides the editor and clears bDoNotEdit. Check_Wafa resolves item codes, names, currencies and
' units against StockAB, and account codes and names against ACC_A. When a lookup finds no single
' match it opens a picker, and Activation_FrmAL03 copies the account picker's result into DG4.
' Every lookup reads into the shared DS and clears it again.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

#Region "Define Variables"

#End Region

    ''' <summary>
    ''' Checks the text typed into column Col of row Row of grid DG2 (Index 2) or DG4 (Index 4) and
    ''' fills dependent cells. Any other Index does nothing.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any runtime error makes execution go on with the next statement, so a failed lookup can
        ' leave a row only partly filled instead of stopping.
        On Error Resume Next
        If Index = 2 Then
            With DG2
                ' Item code (column 0) and item name (column 1) are matched with a LIKE '%text%'
                ' search, so a partial entry can match many items. Doubling each single quote
                ' keeps the typed text inside the SQL string literal.
                If (Col = 0 Or Col = 1) And TextValue <> "" Then
                    If Col = 0 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "StockAB", DS)
                    ElseIf Col = 1 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [NameA] like '%" & Replace(TextValue, "'", "''") & "%'", "StockAB", DS)
                    End If
                    ' Only a single match is taken directly. Zero or several matches go to the
                    ' picker below.
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        ' The Gather text is converted to Boolean, so a value such as "True"
                        ' blocks the item and only the message is shown.
                        If DS.Tables("StockAB").Rows(0).Item("Gather").ToString <> "" AndAlso DS.Tables("StockAB").Rows(0).Item("Gather").ToString Then
                            MsgBox(LMessage(93), MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(0, Row).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString()
                            .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString()
                            ' The item's stored RMoney number is used as an index into the RMoney
                            ' list's items to pick the row's currency.
                            .Item(4, Row).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0).Item("RMoney").ToString()))
                            ' NumG chooses the default unit. A "0" gives Type1, "1" gives Type2
                            ' and "2" gives GCode. Any other value leaves column 6 unchanged.
                            If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString()
                            End If
                            ' The unit price in column 7 depends on the code, unit and currency
                            ' just written, so it must come after them.
                            .Item(7, Row).Value = Get_UPrice(Me.DG2.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                            ' Line total = quantity (column 5) × unit price (column 7), rounded to
                            ' Users_Digits places. For example, 3 × 1.237 with 2 digits gives
                            ' 3.71.
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                            Call SumNumbers()
                        End If
                    Else
                        ' The text goes to the picker as the code filter or as the name filter,
                        ' depending on the column it was typed in.
                        If Col = 0 Then
                            DS.Clear()
                            Call Activation_FrmBL1(TextValue, "", Row)
                        ElseIf Col = 1 Then
                            DS.Clear()
                            Call Activation_FrmBL1("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" Then
                    ' A currency entered in the first row is applied to every row that has an item
                    ' code. In any other row it changes only that row.
                    If Row = 0 Then
                        For n As Integer = 0 To .RowCount - 1
                            If .Item(0, n).Value <> "" Then
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(.Item(0, n).Value), "'", "''") & "'", "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count > 0 Then
                                    ' FindStringExact matches an item's whole text without
                                    ' regard to case. Text that matches no listed currency falls
                                    ' back to the item's default currency.
                                    If ACombo2.FindStringExact(TextValue) > -1 Then
                                        .Item(4, n).Value = ACombo2.Items(ACombo2.FindStringExact(TextValue))
                                    Else
                                        .Item(4, n).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0).Item("RMoney").ToString()))
                                    End If
                                    ' Changing the currency reprices the row, so the unit price
                                    ' and line total are computed again.
                                    .Item(7, n).Value = Get_UPrice(Me.DG2.Item(0, n).Value, "", .Item(6, n).Value, .Item(4, n).Value, LSolM.Text, SMoney.Text, True, "")
                                    .Item(8, n).Value = Math.Round(Val(.Item(5, n).Value) * Val(.Item(7, n).Value), Users_Digits)
                                End If
                                DS.Clear()
                            End If
                        Next
                        Call SumNumbers()
                    Else
                        ' The item is looked up again by exact code to get its default currency
                        ' for the fallback.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(.Item(0, Row).Value), "'", "''") & "'", "StockAB", DS)
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            If ACombo2.FindStringExact(TextValue) > -1 Then
                                .Item(4, Row).Value = ACombo2.Items(ACombo2.FindStringExact(TextValue))
                            Else
                                .Item(4, Row).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0).Item("RMoney").ToString()))
                            End If
                            .Item(7, Row).Value = Get_UPrice(Me.DG2.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                            Call SumNumbers()
                        End If
                        DS.Clear()
                    End If
                ElseIf Col = 6 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(.Item(0, Row).Value), "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' A unit is accepted only if it equals one of the item's three unit names.
                        ' Otherwise the cell goes back to the item's default unit chosen by NumG.
                        If TextValue = DS.Tables("StockAB").Rows(0).Item("Type1").ToString() Or TextValue = DS.Tables("StockAB").Rows(0).Item("Type2").ToString() Or TextValue = DS.Tables("StockAB").Rows(0).Item("GCode").ToString() Then
                            .Item(6, Row).Value = TextValue
                        Else
                            If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                                .Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString()
                            End If
                        End If
                        .Item(7, Row).Value = Get_UPrice(Me.DG2.Item(0, Row).Value, "", .Item(6, Row).Value, .Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                        .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                        Call SumNumbers()
                    End If
                    DS.Clear()
                Else
                    ' Any other column, and any empty entry in the columns above, just stores the
                    ' trimmed text.
                    .Item(Col, Row).Value = TextValue.Trim()
                End If
            End With
        ElseIf Index = 4 Then
            With DG4
                If Col = 0 And TextValue <> "" Then
                    ' Accounts are matched on part of the code, limited to rows with SNoNameE =
                    ' '2' plus the condition text returned by SSP(15).
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%' And [SNoNameE] = '2'" & SSP(15), "ACC_A", DS)
                    ' Only an account found exactly once fills code and name. Otherwise the picker
                    ' is opened with the typed text as the code filter.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        .Item(0, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString()
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
                    Else
                        DS.Clear()
                        Call Activation_FrmAL03(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" Then
                    ' Same lookup as for column 0, but matched on part of the account name, and
                    ' the text goes to the picker as the name filter.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%' And [SNoNameE] = '2'" & SSP(15), "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        .Item(0, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString()
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
                    Else
                        DS.Clear()
                        Call Activation_FrmAL03("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' Column 3 takes only a name equal to one of the form's Type1, Type2 or GCode
                    ' texts. Any other text leaves the cell unchanged.
                    If TextValue = Type1.Text Or TextValue = Type2.Text Or TextValue = GCode.Text Then
                        .Item(3, Row).Value = TextValue
                        If TextValue = Type1.Text Then
                            ' Column 5 records which unit was chosen, as 0, 1 or 2, in the same
                            ' order NumG uses for items.
                            .Item(5, Row).Value = 0
                        ElseIf TextValue = Type2.Text Then
                            .Item(5, Row).Value = 1
                        ElseIf TextValue = GCode.Text Then
                            .Item(5, Row).Value = 2
                        End If
                    End If
                Else
                    .Item(Col, Row).Value = TextValue.Trim()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the value of whichever overlay editor is showing back into cell (Col, Row) of DG2,
    ''' DG4 or DG5, then hides that editor.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 2 Then

            With DG2
                If Text2.Visible Then
                    ' Quantity (column 5) and columns 7 and above are stored as numbers parsed
                    ' with Val, so text that is not a number becomes 0.
                    If Col = 5 Or Col >= 7 Then
                        .Item(Col, Row).Value = Val(Text2.Text)

                        If Col = 5 Or Col = 7 Then
                            .Item(8, Row).Value = Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits)
                        ElseIf Col = 8 And Val(.Item(5, Row).Value) <> 0 Then
                            .Item(7, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(5, Row).Value), Users_Digits)
                        End If
                        Call SumNumbers()
                    Else
                        ' Code, name, currency and unit go through Check_Wafa for lookups.
                        Call Check_Wafa(Index, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                Else
                    If ACombo2.Visible Then
                        Call Check_Wafa(Index, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                End If
            End With
            ' Clears the flag that Activation_Item set when the editor was opened.
            bDoNotEdit = False
        ElseIf Index = 4 Then
            With DG4
                If Text4.Visible Then
                    If Col = 4 Then
                        ' In DG4 only column 4 is numeric. The other columns are checked by
                        ' Check_Wafa.
                        .Item(Col, Row).Value = Val(Text4.Text)
                    Else
                        Call Check_Wafa(Index, Text4.Text, Col, Row)
                    End If
                    Text4.Visible = False
                Else
                    If ACombo4.Visible Then
                        Call Check_Wafa(Index, ACombo4.Text, Col, Row)
                        ACombo4.Visible = False
                    End If
                End If
            End With
            bDoNotEdit = False
        ElseIf Index = 5 Then
            With DG5
                If Text5.Visible Then
                    If Col > 0 Then
                        .Item(Col, Row).Value = Val(Text5.Text)
                        ' When Users_Check(39) is set, rows 0–5 and 14–17 keep the entered value
                        ' only, and no other unit column is recomputed.
                        If Users_Check(39) And (Row >= 0 And Row <= 5) Then

                        ElseIf Users_Check(39) And (Row >= 14 And Row <= 17) Then

                        Else
                            ' Columns 1, 2 and 3 hold the same amount in units Type1, Type2 and
                            ' GCode. Column 2 = column 1 ÷ NumType and column 3 = column 2 ÷
                            ' NoPecE. For example, with NumType 12, entering 24 in column 1 gives
                            ' 2 in column 2. A conversion runs only where both unit names are set.
                            If Col = 1 And Type1.Text <> "" Then
                                If Type2.Text <> "" Then
                                    .Item(2, Row).Value = Math.Round(Val(.Item(1, Row).Value) / Val(NumType.Text), Users_Digits)
                                End If
                                If GCode.Text <> "" Then
                                    .Item(3, Row).Value = Math.Round(Val(.Item(2, Row).Value) / Val(NoPecE.Text), Users_Digits)
                                End If
                            ElseIf Col = 2 And Type2.Text <> "" Then
                                If Type1.Text <> "" Then
                                    .Item(1, Row).Value = Math.Round(Val(.Item(2, Row).Value) * Val(NumType.Text), Users_Digits)
                                End If
                                If GCode.Text <> "" Then
                                    .Item(3, Row).Value = Math.Round(Val(.Item(2, Row).Value) / Val(NoPecE.Text), Users_Digits)
                                End If
                            ElseIf Col = 3 And GCode.Text <> "" Then
                                If Type2.Text <> "" Then
                                    .Item(2, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(NoPecE.Text), Users_Digits)
                                End If
                                If Type1.Text <> "" Then
                                    .Item(1, Row).Value = Math.Round(Val(.Item(2, Row).Value) * Val(NumType.Text), Users_Digits)
                                End If
                            End If
                        End If
                    Else
                        ' Column 0 of DG5 keeps the trimmed text.
                        .Item(Col, Row).Value = Text5.Text.Trim()
                    End If
                    Text5.Visible = False
                End If
                ' Here the flag is cleared even when Text5 was not showing.
                bDoNotEdit = False
            End With

        End If
    End Sub

    ''' <summary>
    ''' Opens an overlay editor on the current cell of DG2, DG4 or DG5. A = 1 uses the combo box and
    ''' A = 2 uses the text box.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' bDoNotEdit stays True until PSetCellValue commits the value.
        bDoNotEdit = True
        If Index = 2 Then
            ' The cell being edited is saved in LastRow and LastCol before the editor takes focus.
            LastRow = Me.DG2.CurrentCell.RowIndex
            LastCol = Me.DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top
                    ' are added to place the editor in the grid's parent.
                    Dim rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' For columns not listed here, MaxLength keeps whatever it was last set to.
                    If LastCol = 2 Or LastCol = 3 Then
                        ACombo2.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        ACombo2.MaxLength = 25
                    ElseIf LastCol = 6 Then
                        ACombo2.MaxLength = 10
                    End If
                    ' The editor takes the cell's size and colours so it looks like the cell.
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = rect.Left + DG2.Left
                    ACombo2.Top = rect.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Code and name allow 20 and 50 characters. Every other column allows 12.
                    If LastCol = 0 Then
                        Text2.MaxLength = 20
                    ElseIf LastCol = 1 Then
                        Text2.MaxLength = 50
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = rect.Left + DG2.Left
                    Text2.Top = rect.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        ElseIf Index = 4 Then
            LastRow = Me.DG4.CurrentCell.RowIndex
            LastCol = Me.DG4.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG4.CurrentCell
                    Dim rect As Rectangle = DG4.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only the unit column 3 sets a length. Other columns keep the previous
                    ' MaxLength.
                    If LastCol = 3 Then
                        ACombo4.MaxLength = 10
                    End If
                    ACombo4.Size = DG4.CurrentCell.Size
                    ACombo4.Left = rect.Left + DG4.Left
                    ACombo4.Top = rect.Top + DG4.Top
                    ACombo4.BackColor = DG4.CurrentCell.Style.BackColor
                    ACombo4.ForeColor = DG4.CurrentCell.Style.ForeColor
                    ACombo4.Visible = True
                    ACombo4.Focus()
                End With
            ElseIf A = 2 Then
                With DG4.CurrentCell
                    Dim rect As Rectangle = DG4.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Then
                        Text4.MaxLength = 20
                    ElseIf LastCol = 1 Then
                        Text4.MaxLength = 50
                    ElseIf LastCol = 2 Then
                        Text4.MaxLength = 50
                    Else
                        Text4.MaxLength = 12
                    End If
                    Text4.Size = DG4.CurrentCell.Size
                    Text4.Left = rect.Left + DG4.Left
                    Text4.Top = rect.Top + DG4.Top
                    Text4.BackColor = DG4.CurrentCell.Style.BackColor
                    Text4.ForeColor = DG4.CurrentCell.Style.ForeColor
                    Text4.Visible = True
                    Text4.Focus()
                End With
            End If
        ElseIf Index = 5 Then
            LastRow = Me.DG5.CurrentCell.RowIndex
            LastCol = Me.DG5.CurrentCell.ColumnIndex
            ' DG5 has only a text editor, so A = 1 opens nothing for it.
            If A = 2 Then
                With DG5.CurrentCell
                    Dim rect As Rectangle = DG5.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text5.Size = DG5.CurrentCell.Size
                    Text5.Left = rect.Left + DG5.Left
                    Text5.Top = rect.Top + DG5.Top
                    Text5.BackColor = DG5.CurrentCell.Style.BackColor
                    Text5.ForeColor = DG5.CurrentCell.Style.ForeColor
                    Text5.Visible = True
                    Text5.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the account picker for DG4 and copies the chosen accounts into the grid, starting at
    ''' the current row.
    ''' </summary>
    Private Sub Activation_FrmAL03(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' The picker opens only when Users_EmpChk(61) is set and OpenHistory is False. Otherwise
        ' nothing happens.
        If Users_EmpChk(61) And OpenHistory = False Then
            Dim FrmALA04 As FrmALA03 = New FrmALA03
            ' The filters reach the picker through tCode and tName, so they are set before
            ' ShowDialog.
            tCode = ttCode
            tName = ttName
            i = FrmALA04.ShowDialog(Me)
            ' The result 6 is DialogResult.Yes. The accounts marked with SSelect = 'X' are read
            ' from ACC_A in code order.
            If i = 6 Then
                ' The Row argument is replaced by the grid's current row.
                Row = DG4.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
                For n As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    DG4.Item(0, Row).Value = DS.Tables("ACC_A").Rows(n).Item("Code").ToString
                    DG4.Item(1, Row).Value = DS.Tables("ACC_A").Rows(n).Item("Name").ToString
                    ' A new row is inserted below for each account after the first. For example,
                    ' three marked accounts fill the current row plus two inserted rows.
                    If n < DS.Tables("ACC_A").Rows.Count - 1 Then
                        Row = Row + 1
                        DG4.Rows.Insert(Row)
                        DG4.CurrentCell = DG4.Rows(Row).Cells(DG4.CurrentCell.ColumnIndex)
                    End If
                Next
                DS.Clear()
                Call SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                Row = DG4.CurrentRow.Index
                For Each DGR As DataGridViewRow In FrmALA04.DG.SelectedRows
                    ' i is reused here to count copied rows, so no row is inserted after the last
                    ' one.
                    i += 1
                    DG4.Item(0, Row).Value = FrmALA04.DG.Item(1, DGR.Index).Value
                    DG4.Item(1, Row).Value = FrmALA04.DG.Item(2, DGR.Index).Value
                    If i < FrmALA04.DG.SelectedRows.Count Then
                        Row = Row + 1
                        DG4.Rows.Insert(Row)
                        DG4.CurrentCell = DG4.Rows(Row).Cells(DG4.CurrentCell.ColumnIndex)
                    End If
                Next
                Call SomethingChanged()
            End If
            ' The dialog is disposed only after its grid has been read.
            FrmALA04.Dispose()
        End If
    End Sub

End Class
