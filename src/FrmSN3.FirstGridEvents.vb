' Handles keyboard and mouse input for the grid DG1 and for its two editor controls, ACombo1 and
' TDate1. Enter in either editor or in the grid moves the current cell to the next visible column,
' or to column 0 of the next row. When it moves to a new row, it copies the first two columns down
' into that row if those cells are empty. F4 and double-click either fill ACombo1 with choices for
' the current column or call Activation_FrmBL1. F5, F6 and F7 copy, cut and paste a whole row
' through the shared CardG_ fields, and F8 deletes the row. The handlers share the form-level
' state LastCol, LastRow, bDoNotEdit, i, gStr and gStr1 with other code in the class.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' With On Error Resume Next, any statement that raises an error, such as an index past the
        ' last row or column, is skipped and the handler carries on with the next statement.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits through PSetCellValue using LastCol and LastRow, the stored cell
                ' position. Only after that does focus return to the grid and the caret move on.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' The range test reads LastCol, while the scan below starts from DG1.CurrentCell.
                If LastCol < DG1.ColumnCount - 1 Then  'Set the current cell to the next available visible cell.
                    i = DG1.CurrentCell.ColumnIndex
                    ' Example with 15 columns: from column 3, with column 4 hidden and column 5
                    ' visible, i steps to 4, skips it, stops at 5, and that cell becomes current.
                    Do While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns(i).Visible Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' i equals the last index both when no later column is visible and when the
                    ' last column was the one found; only when that column is hidden does the caret
                    ' move on to column 0 of the next row.
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        ' gStr and gStr1 hold the outgoing row's columns 0 and 1 so the new row
                        ' can inherit them.
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        ' Only empty cells are filled, so a row that already has its own values in
                        ' columns 0 and 1 keeps them.
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' From the last column, the caret moves to the next row only when a next row
                    ' exists; on the final row it stays where it is.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            ' Escape leaves the grid value untouched. It clears bDoNotEdit so a later CellClick
            ' will not call PSetCellValue, hides the editor and gives focus back to the grid.
            Case Keys.Escape
                bDoNotEdit = False
                Me.ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same flow as ACombo1_KeyDown, but for the date editor TDate1: Enter commits through
    ''' PSetCellValue and moves on, and Escape hides TDate1.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then  'Set the current cell to the next available visible cell.
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns(i).Visible Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        ' On the final row, Rows(index + 1) raises an error that On Error Resume
                        ' Next skips, so the current cell does not change.
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Me.TDate1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every shortcut is ignored while the grid has no rows, since each branch below reads the
        ' current row.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 passes Chr(0) to pEditGrid in place of a typed character, along with the
                ' current cell's column and row.
                Call pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column one row up; row 0 is excluded because
                ' it has no row above.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' F4 on column 0: ACombo1 is filled by Read_Stock, Activation_Item(1, 1) is
                ' called, and the combo text is preset to the cell's current value.
                Read_Stock(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2, 3 and 4 call Activation_FrmBL1 instead of using ACombo1. Each passes
                ' the row's column 1 value, with column 2's value, column 3's value or neither as
                ' the second and third arguments.
                Activation_FrmBL1(1, DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(1, "", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1(1, "", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 Then
                ' Read_Serial here and Read_Type for column 9 both receive the row's column 2
                ' value along with the combo.
                Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 Then
                ' Columns 6 and 7 use Read_Text with "Stock_B" and a field name. Column 8 and
                ' columns from 10 up have no F4 action.
                Read_Text(ACombo1, "Stock_B", "Mensure")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 Then
                Read_Text(ACombo1, "Stock_B", "Color")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all 15 columns of the current row into the CardG_ fields, which act as
                ' a one-row clipboard that F7 writes back.
                CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
                CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
                CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
                CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
                CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
                CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
                CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
                ' Val turns the numeric columns into numbers by reading leading digits only: "12.5
                ' kg" gives 12.5 and an empty string gives 0.
                CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
                CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
                CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
                CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
                CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
                ' An empty date cell falls back to SDate's value. Either way the stored date is a
                ' string formatted with R_Date.
                If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
                End If

                If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
                End If
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 is a cut: it stores the row exactly as F5 does, then blanks every column and
                ' calls SumNumbers(1), as F7 and F8 also do after changing rows.
                CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
                CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
                CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
                CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
                CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
                CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
                CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
                CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
                CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
                CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
                CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
                CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
                If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
                End If

                If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
                End If
                ' The row is blanked, not removed; only F8 removes a row.
                DG1.Item(0, DG1.CurrentRow.Index).Value = ""
                DG1.Item(1, DG1.CurrentRow.Index).Value = ""
                DG1.Item(2, DG1.CurrentRow.Index).Value = ""
                DG1.Item(3, DG1.CurrentRow.Index).Value = ""
                DG1.Item(4, DG1.CurrentRow.Index).Value = ""
                DG1.Item(5, DG1.CurrentRow.Index).Value = ""
                DG1.Item(6, DG1.CurrentRow.Index).Value = ""
                DG1.Item(7, DG1.CurrentRow.Index).Value = ""
                DG1.Item(8, DG1.CurrentRow.Index).Value = ""
                DG1.Item(9, DG1.CurrentRow.Index).Value = ""
                DG1.Item(10, DG1.CurrentRow.Index).Value = ""
                DG1.Item(11, DG1.CurrentRow.Index).Value = ""
                DG1.Item(12, DG1.CurrentRow.Index).Value = ""
                DG1.Item(13, DG1.CurrentRow.Index).Value = ""
                DG1.Item(14, DG1.CurrentRow.Index).Value = ""
                SumNumbers(1)
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 writes the stored CardG_ values back into the current row, overwriting
                ' whatever the row holds.
                DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
                DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
                DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
                DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
                DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
                DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
                ' Qty, UPrice and Total go back as the numbers Val produced, and both dates as the
                ' formatted strings.
                DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
                DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
                DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
                DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
                DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
                DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
                DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2
                SumNumbers(1)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright, and SumNumbers(1) runs afterwards.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Setting SuppressKeyPress stops the grid's own Enter handling, which would move
                ' down a row, and keeps the Enter key from reaching DG1_KeyPress and pEditGrid.
                e.SuppressKeyPress = True           'Don't exercise after enter
                ' This is the same next-visible-cell walk as in the editors, but the range test
                ' uses the grid's current column rather than LastCol.
                If DG1.CurrentCell.ColumnIndex < DG1.ColumnCount - 1 Then  'Set the current cell to the next available visible cell.
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns(i).Visible Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        ' As in the editors, on the final row this line errors and is skipped,
                        ' leaving the caret on the same row.
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
                ' DoEvents processes waiting window messages so the new current cell is shown
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' e.RowIndex is -1 for a header double-click, which is ignored, as is a grid with no
        ' current cell.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' Each column opens the same chooser as F4 does in DG1_KeyDown, but no On Error Resume
        ' Next is in effect here, so errors from these calls are not skipped.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(1, DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(1, "", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(1, "", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 Then
            Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is set, clicking any cell first commits through PSetCellValue with
        ' LastCol and LastRow, the stored position, not the clicked cell.
        If bDoNotEdit Then
            Call PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character is passed to pEditGrid with the current cell's position, when
        ' there is a current cell.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Runs for every formatted cell and sets the grid-wide colors again each time:
        ' PaleTurquoise for rows by default, and White for the alternating rows.
        DG1.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
