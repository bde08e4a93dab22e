' Handles the keyboard for the editable grid DG and its three floating editors Text1, ACombo1 and
' TDate. Enter in an editor passes LastCol and LastRow to PSetCellValue and gives focus back to
' DG. It then moves to the next visible column or, past the last one, to column 0 of the next row,
' carrying columns 0 and 1 forward into blank cells; Enter in DG itself does the same walk. Escape
' hides an editor without calling PSetCellValue and clears bDoNotEdit. In DG, F2 and F4 pass the
' cell to pEditGrid or to the Read_ and Activation_ routines, F3 copies from the row above, F5, F6
' and F7 copy, cut and paste a whole row through the CardG_ fields, and F8 deletes the row, with
' SumNumbers called after F6, F7 and F8. All handlers share the form-level i, gStr and gStr1 as
' scratch values.
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' Any runtime error here is skipped and execution resumes at the next statement, so a
        ' failing grid access leaves the remaining steps to run on whatever state the grid is in.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The value is handed over before anything moves, and it uses LastCol and LastRow
                ' rather than the current cell, because the steps below change DG.CurrentCell.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Branch on the column that was edited: any column but the last tries to step
                ' right, while the last column goes straight to the next row.
                If LastCol < DG.ColumnCount - 1 Then
                    ' The scan starts from DG.CurrentCell, not LastCol, and skips hidden columns.
                    ' Example with 16 columns: from column 3 with column 4 hidden and 5 visible, i
                    ' passes 4 and stops on 5; from column 14 with column 15 hidden, i reaches 15
                    ' without a match and the test below wraps to the next row.
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 AndAlso Not DG.Columns(i).Visible Then
                        ' Columns 0 and 1 of the row being left are saved before CurrentCell
                        ' moves. A blank cell in the new row is then filled with them, while a
                        ' non-empty one is kept.
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' In the last column Enter moves down only when a next row exists; on the last
                    ' row the current cell stays where it is.
                    If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                ' Escape never calls PSetCellValue, so what was typed in Text1 is not passed on;
                ' the flag is cleared and the editor hidden.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Focus goes back to DG before SendKeys, so the queued arrow key reaches the grid
                ' and moves its selection after the value has been handed over, as Enter does.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, but Up and Down are not intercepted, so
    ''' those keys stay with the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 AndAlso Not DG.Columns(i).Visible Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ' Escape hides the combo without calling PSetCellValue, so its text is not written
                ' to the cell.
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown; Up and Down are left to the TDate control
    ''' itself.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 AndAlso Not DG.Columns(i).Visible Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ' Escape hides TDate without calling PSetCellValue, so the value shown there is
                ' not passed on.
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Every key action reads or writes the current row, so nothing happens on an empty grid.
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 passes Chr(0) together with the current column and row to pEditGrid.
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the cell above in the same column; the RowIndex > 0
                ' test keeps the first row out.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                ' F4 by column: columns 0 and 10 load ACombo1 through Read_Stock, column 1 through
                ' Read_SGroup, columns 5 and 9 through Read_Serial and Read_Type keyed by the
                ' column 2 value, and columns 6 and 7 through Read_Text on Stock_B. Each then
                ' calls Activation_Item(1) and sets ACombo1.Text to the cell's current value only
                ' after the list is loaded.
                Call Read_Stock(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Read_SGroup(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2, 3 and 4 call Activation_FrmBL1 with the column 2 value, the column 3
                ' value or neither, always adding the column 1 value and 0. Columns 8 and 11
                ' onward have no F4 action.
                Call Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Call Read_Serial(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Call Read_Text(ACombo1, "Stock_B", "Mensure")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Call Read_Text(ACombo1, "Stock_B", "Color")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
                Call Read_Stock(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all 16 cells of the current row, columns 0 to 15, into the CardG_
                ' fields. Val reads only leading digits for Qty, UPrice and Total, so "12kg" gives
                ' 12 and a blank gives 0.
                CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
                CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
                CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
                CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
                CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
                CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
                CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
                CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
                CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
                CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
                CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
                ' A blank date cell takes SDate.Value instead, and a Nothing cell also counts as
                ' blank because VB compares Nothing equal to "". Either value is formatted with
                ' R_Date and converted back with CDate.
                If DG.Item(12, DG.CurrentRow.Index).Value = "" Then CardG_Date1 = CDate(Format(SDate.Value, R_Date)) Else CardG_Date1 = CDate(Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date))
                If DG.Item(13, DG.CurrentRow.Index).Value = "" Then CardG_Date2 = CDate(Format(SDate.Value, R_Date)) Else CardG_Date2 = CDate(Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date))
                CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 is a cut: it makes the same copy as F5, then blanks all 16 cells and calls
                ' SumNumbers.
                CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
                CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
                CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
                CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
                CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
                CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
                CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
                CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
                CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
                CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
                CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
                If DG.Item(12, DG.CurrentRow.Index).Value = "" Then CardG_Date1 = CDate(Format(SDate.Value, R_Date)) Else CardG_Date1 = CDate(Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date))
                If DG.Item(13, DG.CurrentRow.Index).Value = "" Then CardG_Date2 = CDate(Format(SDate.Value, R_Date)) Else CardG_Date2 = CDate(Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date))
                CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)
                ' The row itself stays in the grid and only its cells are emptied, unlike F8.
                DG.Item(0, DG.CurrentRow.Index).Value = ""
                DG.Item(1, DG.CurrentRow.Index).Value = ""
                DG.Item(2, DG.CurrentRow.Index).Value = ""
                DG.Item(3, DG.CurrentRow.Index).Value = ""
                DG.Item(4, DG.CurrentRow.Index).Value = ""
                DG.Item(5, DG.CurrentRow.Index).Value = ""
                DG.Item(6, DG.CurrentRow.Index).Value = ""
                DG.Item(7, DG.CurrentRow.Index).Value = ""
                DG.Item(8, DG.CurrentRow.Index).Value = ""
                DG.Item(9, DG.CurrentRow.Index).Value = ""
                DG.Item(10, DG.CurrentRow.Index).Value = ""
                DG.Item(11, DG.CurrentRow.Index).Value = ""
                DG.Item(12, DG.CurrentRow.Index).Value = ""
                DG.Item(13, DG.CurrentRow.Index).Value = ""
                DG.Item(14, DG.CurrentRow.Index).Value = ""
                DG.Item(15, DG.CurrentRow.Index).Value = ""
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 pastes the CardG_ fields into the current row over any existing values. The
                ' fields hold whatever the last F5 or F6 stored, so pasting before either key
                ' writes their current contents.
                DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
                DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
                DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
                DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
                DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
                DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
                DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
                DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
                DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
                DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
                DG.Item(10, DG.CurrentRow.Index).Value = CardG_Stock1
                DG.Item(11, DG.CurrentRow.Index).Value = CardG_Note
                DG.Item(12, DG.CurrentRow.Index).Value = CardG_Date1
                DG.Item(13, DG.CurrentRow.Index).Value = CardG_Date2
                DG.Item(14, DG.CurrentRow.Index).Value = CardG_UPrice
                DG.Item(15, DG.CurrentRow.Index).Value = CardG_Total
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row entirely and then calls SumNumbers.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps the grid from running its own Enter move, which would
                ' take the selection down a row before the column walk below. Here both the test
                ' and the scan use the current cell.
                e.SuppressKeyPress = True
                If DG.CurrentCell.ColumnIndex < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' i ends at the last index both when the last column is the visible one found
                    ' and when no visible column is left; only the second case wraps to column 0
                    ' of the next row.
                    If i = DG.ColumnCount - 1 AndAlso Not DG.Columns(i).Visible Then
                        ' As in the editors, the values in columns 0 and 1 are saved before the
                        ' move and written only into blank cells of the next row.
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' In the last column Enter advances only if another row follows, carrying
                    ' columns 0 and 1 into blank cells as the editors do.
                    If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If
                ' DoEvents lets pending window messages be processed before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

End Class
