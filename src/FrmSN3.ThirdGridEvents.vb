' Handles keyboard and mouse input for the grid DG3 and for the two editors used on its cells,
' ACombo3 and TDate3. Typed characters and F2 go to pEditGrid, and F4 or a double-click loads a
' picker for the current column. Enter in an editor commits the value through PSetCellValue before
' the cursor moves on. Enter navigation skips hidden columns and, when it wraps to the next row,
' carries the first two cell values down into that row wherever it is empty. F5, F6 and F7 copy,
' cut and paste cells 0 through 14 of a row through the CardG_ fields, so a paste replays whatever
' the last copy or cut stored. The variables i, gStr, gStr1, LastCol, LastRow and bDoNotEdit are
' not declared in these handlers, so their values persist between calls and are shared across
' them.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter in the combo editor commits its value and then advances the grid cursor the same way
    ''' Enter in the grid does; Escape hides the editor and returns focus to the grid without
    ''' committing.
    ''' </summary>
    Private Sub ACombo3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo3.KeyDown
        ' With On Error Resume Next, any failing statement, such as an out-of-range row or cell
        ' index, is skipped and execution continues with the next line, so a failed move does not
        ' stop the handler.
        On Error Resume Next
        Select Case e.KeyCode
            Case Is = Keys.Enter
                ' The value is written back using LastCol and LastRow, the coordinates stored for
                ' the edited cell, before focus and the current cell change.
                PSetCellValue(3, LastCol, LastRow)
                ' Focus returns to DG3 before the cursor moves, so the next key press lands in the
                ' grid rather than in the editor.
                DG3.Focus()
                ' When LastCol is below the last index, a later visible column may exist;
                ' otherwise the edited cell is in the last column and the cursor goes straight to
                ' column 0 of the next row.
                If LastCol < DG3.ColumnCount - 1 Then
                    i = DG3.CurrentCell.ColumnIndex
                    ' The loop scans right from the current column for the first visible one.
                    ' Example with 15 columns: from column 11 with column 12 visible, i becomes 12
                    ' and the loop stops; with columns 12 to 14 hidden, i runs to 14 and no cell
                    ' is selected.
                    Do While i < DG3.ColumnCount - 1
                        i = i + 1
                        If DG3.Columns(i).Visible Then
                            DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' i reaches the last index in two cases: no visible column follows, or the
                    ' last column itself was just selected. Only in the first case does the
                    ' cursor jump to column 0 of the next row.
                    If i = DG3.ColumnCount - 1 AndAlso Not DG3.Columns(i).Visible Then
                        ' The first two values of the row being left are kept so they can be
                        ' carried into the next row.
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        ' The current cell now belongs to the new row, so the following lines
                        ' refer to that row.
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        ' A cell in the new row is filled only when empty, and a cell holding
                        ' Nothing also compares equal to "" under VB's late-bound comparison.
                        ' Example: leaving a row with A and G in columns 0 and 1 for a blank row
                        ' gives that row A and G.
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' On the last row there is no next row, so the cursor stays where it is.
                    If DG3.CurrentRow.Index + 1 <> DG3.RowCount Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Is = Keys.Escape
                ' Clearing bDoNotEdit stops DG3_CellClick from committing the discarded editor
                ' value on a later click.
                bDoNotEdit = False
                ' The editor is hidden without calling PSetCellValue, so this handler leaves the
                ' cell unchanged.
                ACombo3.Visible = False
                DG3.Focus()
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' The date editor gets the same Enter and Escape handling as ACombo3_KeyDown, so any change to
    ''' the navigation rules has to be made in both editors and in DG3_KeyDown.
    ''' </summary>
    Private Sub TDate3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Is = Keys.Enter
                PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                If LastCol < DG3.ColumnCount - 1 Then
                    i = DG3.CurrentCell.ColumnIndex
                    Do While i < DG3.ColumnCount - 1
                        i = i + 1
                        If DG3.Columns(i).Visible Then
                            DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG3.ColumnCount - 1 AndAlso Not DG3.Columns(i).Visible Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG3.CurrentRow.Index + 1 <> DG3.RowCount Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Is = Keys.Escape
                bDoNotEdit = False
                TDate3.Visible = False
                DG3.Focus()
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts are F2 edit, F3 copy the cell above, F4 open a picker for columns 0 to 7, F5
    ''' copy the row, F6 cut the row, F7 paste the row, F8 delete the row, and Enter move to the
    ''' next visible cell.
    ''' </summary>
    Private Sub DG3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG3.KeyDown
        On Error Resume Next
        ' Nothing runs on an empty grid, where there is no current row to read or write.
        If DG3.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 reaches pEditGrid as Chr(0), so it is told from a typed "q" (113).
                pEditGrid(3, Chr(0), DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG3.CurrentCell.RowIndex > 0 Then
                ' F3 acts only below the first row, so there is always a row above to copy from,
                ' and the value goes into the same column.
                DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index).Value = DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 0 Then
                ' For columns 0, 1, 5, 6 and 7, the handler fills ACombo3's list, calls
                ' Activation_Item(3, 1), and then sets the combo text to the cell's current value.
                Call Read_Stock(ACombo3) : Call Activation_Item(3, 1)
                ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 1 Then
                Call Read_SGroup(ACombo3) : Call Activation_Item(3, 1)
                ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2, 3 and 4 call Activation_FrmBL1 instead. Column 2 passes its own value
                ' as the second argument, column 3 passes its value as the third, and column 4
                ' passes neither; all three pass the column 1 value.
                Call Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 5 Then
                ' The column 5 list is read using the column 2 value of the same row.
                Call Read_Serial(ACombo3, DG3.Item(2, DG3.CurrentRow.Index).Value) : Call Activation_Item(3, 1)
                ACombo3.Text = DG3.Item(5, DG3.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 6 Then
                Call Read_Text(ACombo3, "Stock_B", "Mensure") : Call Activation_Item(3, 1)
                ACombo3.Text = DG3.Item(6, DG3.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 7 Then
                Call Read_Text(ACombo3, "Stock_B", "Color") : Call Activation_Item(3, 1)
                ACombo3.Text = DG3.Item(7, DG3.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies every cell of the row into the CardG_ fields without changing the
                ' grid; F7 writes them back.
                CardG_Stock = DG3.Item(0, DG3.CurrentRow.Index).Value
                CardG_Group = DG3.Item(1, DG3.CurrentRow.Index).Value
                CardG_Code = DG3.Item(2, DG3.CurrentRow.Index).Value
                CardG_Name = DG3.Item(3, DG3.CurrentRow.Index).Value
                CardG_Money = DG3.Item(4, DG3.CurrentRow.Index).Value
                CardG_RMoney = DG3.Item(5, DG3.CurrentRow.Index).Value
                CardG_Mensure = DG3.Item(6, DG3.CurrentRow.Index).Value
                CardG_Color = DG3.Item(7, DG3.CurrentRow.Index).Value
                ' Columns 8, 10 and 11 go through Val, so text that does not start with a number
                ' is stored as 0 and "12abc" is stored as 12.
                CardG_Qty = Val(DG3.Item(8, DG3.CurrentRow.Index).Value)
                CardG_Type = DG3.Item(9, DG3.CurrentRow.Index).Value
                CardG_UPrice = Val(DG3.Item(10, DG3.CurrentRow.Index).Value)
                CardG_Total = Val(DG3.Item(11, DG3.CurrentRow.Index).Value)
                CardG_Note = DG3.Item(12, DG3.CurrentRow.Index).Value
                ' An empty date cell takes the form's SDate value, so a copied row always carries
                ' both dates, formatted with R_Date.
                If DG3.Item(13, DG3.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG3.Item(13, DG3.CurrentRow.Index).Value, R_Date)
                End If
                If DG3.Item(14, DG3.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG3.Item(14, DG3.CurrentRow.Index).Value, R_Date)
                End If
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 copies the row exactly as F5 does and then blanks it, which makes it a cut.
                CardG_Stock = DG3.Item(0, DG3.CurrentRow.Index).Value
                CardG_Group = DG3.Item(1, DG3.CurrentRow.Index).Value
                CardG_Code = DG3.Item(2, DG3.CurrentRow.Index).Value
                CardG_Name = DG3.Item(3, DG3.CurrentRow.Index).Value
                CardG_Money = DG3.Item(4, DG3.CurrentRow.Index).Value
                CardG_RMoney = DG3.Item(5, DG3.CurrentRow.Index).Value
                CardG_Mensure = DG3.Item(6, DG3.CurrentRow.Index).Value
                CardG_Color = DG3.Item(7, DG3.CurrentRow.Index).Value
                CardG_Qty = Val(DG3.Item(8, DG3.CurrentRow.Index).Value)
                CardG_Type = DG3.Item(9, DG3.CurrentRow.Index).Value
                CardG_UPrice = Val(DG3.Item(10, DG3.CurrentRow.Index).Value)
                CardG_Total = Val(DG3.Item(11, DG3.CurrentRow.Index).Value)
                CardG_Note = DG3.Item(12, DG3.CurrentRow.Index).Value
                If DG3.Item(13, DG3.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG3.Item(13, DG3.CurrentRow.Index).Value, R_Date)
                End If
                If DG3.Item(14, DG3.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG3.Item(14, DG3.CurrentRow.Index).Value, R_Date)
                End If
                ' The row stays in the grid with all 15 cells set to an empty string; only F8
                ' removes a row.
                DG3.Item(0, DG3.CurrentRow.Index).Value = ""
                DG3.Item(1, DG3.CurrentRow.Index).Value = ""
                DG3.Item(2, DG3.CurrentRow.Index).Value = ""
                DG3.Item(3, DG3.CurrentRow.Index).Value = ""
                DG3.Item(4, DG3.CurrentRow.Index).Value = ""
                DG3.Item(5, DG3.CurrentRow.Index).Value = ""
                DG3.Item(6, DG3.CurrentRow.Index).Value = ""
                DG3.Item(7, DG3.CurrentRow.Index).Value = ""
                DG3.Item(8, DG3.CurrentRow.Index).Value = ""
                DG3.Item(9, DG3.CurrentRow.Index).Value = ""
                DG3.Item(10, DG3.CurrentRow.Index).Value = ""
                DG3.Item(11, DG3.CurrentRow.Index).Value = ""
                DG3.Item(12, DG3.CurrentRow.Index).Value = ""
                DG3.Item(13, DG3.CurrentRow.Index).Value = ""
                DG3.Item(14, DG3.CurrentRow.Index).Value = ""
                ' Totals are recomputed after the row is emptied.
                SumNumbers(3)
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 pastes whatever the last F5 or F6 stored into the current row, overwriting
                ' all 15 cells. The dates go back as the formatted text rather than the original
                ' cell values.
                DG3.Item(0, DG3.CurrentRow.Index).Value = CardG_Stock
                DG3.Item(1, DG3.CurrentRow.Index).Value = CardG_Group
                DG3.Item(2, DG3.CurrentRow.Index).Value = CardG_Code
                DG3.Item(3, DG3.CurrentRow.Index).Value = CardG_Name
                DG3.Item(4, DG3.CurrentRow.Index).Value = CardG_Money
                DG3.Item(5, DG3.CurrentRow.Index).Value = CardG_RMoney
                DG3.Item(6, DG3.CurrentRow.Index).Value = CardG_Mensure
                DG3.Item(7, DG3.CurrentRow.Index).Value = CardG_Color
                DG3.Item(8, DG3.CurrentRow.Index).Value = CardG_Qty
                DG3.Item(9, DG3.CurrentRow.Index).Value = CardG_Type
                DG3.Item(10, DG3.CurrentRow.Index).Value = CardG_UPrice
                DG3.Item(11, DG3.CurrentRow.Index).Value = CardG_Total
                DG3.Item(12, DG3.CurrentRow.Index).Value = CardG_Note
                DG3.Item(13, DG3.CurrentRow.Index).Value = CardG_Date1
                DG3.Item(14, DG3.CurrentRow.Index).Value = CardG_Date2
                SumNumbers(3)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright, with no copy kept, and then recalculates
                ' the totals.
                DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
                SumNumbers(3)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling and keeps the
                ' Enter character from reaching DG3_KeyPress and pEditGrid.
                e.SuppressKeyPress = True
                ' Here the current grid cell decides the branch, whereas the editor handlers test
                ' LastCol.
                If DG3.CurrentCell.ColumnIndex < DG3.ColumnCount - 1 Then
                    i = DG3.CurrentCell.ColumnIndex
                    Do While i < DG3.ColumnCount - 1
                        i = i + 1
                        If DG3.Columns(i).Visible Then
                            DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG3.ColumnCount - 1 AndAlso Not DG3.Columns(i).Visible Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG3.CurrentRow.Index + 1 <> DG3.RowCount Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                End If
                ' Pending window messages, including the repaint for the moved selection, are
                ' processed before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a cell opens the same picker that F4 opens for that column. A negative
    ''' e.RowIndex means a header click, which is ignored.
    ''' </summary>
    Private Sub DG3_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellDoubleClick
        If e.RowIndex < 0 Or DG3.CurrentCell Is Nothing Then Exit Sub
        If DG3.CurrentCell.ColumnIndex = 0 Then
            Call Read_Stock(ACombo3) : Call Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 1 Then
            Call Read_SGroup(ACombo3) : Call Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 5 Then
            Call Read_Serial(ACombo3, DG3.Item(2, DG3.CurrentRow.Index).Value) : Call Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(5, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 6 Then
            Call Read_Text(ACombo3, "Stock_B", "Mensure") : Call Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(6, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 7 Then
            Call Read_Text(ACombo3, "Stock_B", "Color") : Call Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(7, DG3.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellClick
        ' While bDoNotEdit is set, a click commits the pending editor value into the cell at
        ' LastCol and LastRow.
        If bDoNotEdit Then PSetCellValue(3, LastCol, LastRow)
    End Sub
    Private Sub DG3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG3.KeyPress
        If DG3.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character is passed to pEditGrid with grid number 3 and the current cell's
        ' coordinates.
        pEditGrid(3, e.KeyChar, DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
    End Sub
    Private Sub DG3_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting
        ' Every formatting event reassigns the grid-wide colors, so rows alternate between
        ' PeachPuff and White.
        DG3.DefaultCellStyle.BackColor = Color.PeachPuff
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
