' Handles the keys, clicks and mouse presses that drive the DG1 item grid, plus the Enter and
' Escape keys of the Text2 and ACombo2 editors that float over DG2. In DG1, F4 or a double-click
' opens a lookup for the current column: either ACombo1 filled with a list, or the FrmBL1 form.
' F5, F6 and F7 copy, cut and paste a whole 15-column line through the shared CardG_ variables,
' and F8 deletes a line. After each change to line values, SumNumbers runs for both 1 and 2. Enter
' moves the caret to the next visible column and, past the last one, to column 0 of the next row.
' The module-level i, gStr, gStr1, LastCol, LastRow and bDoNotEdit are shared with the rest of the
' form, so these handlers overwrite whatever those variables held.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Any statement that throws, such as reading Rows(index + 1) on the last row, is skipped
        ' and the next one runs. A branch can therefore stop partway and leave a line only partly
        ' updated.
        On Error Resume Next
        ' Every key path reads the current row, so an empty grid ignores all keys.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 passes Chr(0) where KeyPress passes the typed character, so the same
                ' pEditGrid entry handles both keyboard routes.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) '0=Cell  1=ComboBox
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column one row up; the RowIndex > 0 test keeps
                ' row 0, which has nothing above it, out of this branch.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then 'STOCK
                ' For F4, columns 0, 1, 5, 6, 7 and 9 fill ACombo1 with a list, show it through
                ' Activation_Item(1, 1) and preselect the cell's current text. Columns 2 to 4 open
                ' FrmBL1 instead, and column 8 and columns 10 to 14 do nothing.
                Call Read_Stock(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then 'GROUP
                Call Read_SGroup(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then 'CODE
                ' The code lookup passes the row's code plus the group from column 1, so the
                ' search is narrowed to that group.
                Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then 'NAME
                Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then 'MONEY
                ' The money column passes no code or name, only the group.
                Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 Then 'SERIAL
                ' The serial list here, like the type list below, is read for the row's code in
                ' column 2, so a line with no code gets an unfiltered or empty list depending on
                ' Read_Serial.
                Call Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 Then 'MENSURE
                ' Mensure and color choices come from the columns of those names in the Stock_B
                ' table.
                Call Read_Text(ACombo1, "Stock_B", "Mensure")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 Then 'COLOR
                Call Read_Text(ACombo1, "Stock_B", "Color")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then 'TYPE
                Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies the line into the CardG_ variables and leaves the grid untouched. Qty,
                ' UPrice and Total go through Val, so text such as "12abc" becomes 12 and a blank
                ' becomes 0.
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
                ' A blank date cell takes SDate's value instead, so a copied line always carries a
                ' formatted date rather than an empty one.
                If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format$(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format$(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
                End If
                If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format$(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format$(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
                End If
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 is a cut: it copies exactly as F5 does, then blanks all 15 cells. The row
                ' itself stays in the grid.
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
                    CardG_Date1 = Format$(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format$(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
                End If
                If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format$(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format$(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
                End If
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
                ' Both sums are recomputed because the blanked line no longer contributes its
                ' quantity or total.
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 writes the CardG_ values over whatever the current line holds. Qty, UPrice
                ' and Total go back as the numbers Val produced, not the original text.
                DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
                DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
                DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
                DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
                DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
                DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
                DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
                DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
                DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
                DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
                DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
                DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
                DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row outright; sums are then rebuilt from the remaining
                ' rows.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling and the KeyPress event,
                ' so pEditGrid is not called with a carriage return.
                e.SuppressKeyPress = True
                ' The loop walks right to the first visible column. For example, from column 3
                ' with column 4 hidden and column 5 visible, the caret lands on column 5.
                If DG1.CurrentCell.ColumnIndex < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns.Item(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    ' When no later column is visible, the caret goes on to column 0 of the next
                    ' row.
                    If i = DG1.ColumnCount - 1 AndAlso DG1.Columns.Item(i).Visible = False Then
                        ' Stock and group are saved before leaving the row so that a blank next
                        ' line inherits them. A line with stock "A" and group "G" fills an empty
                        ' next line with "A" and "G".
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                ElseIf DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                    ' Same carry-forward of stock and group as above, for the wrap from the last
                    ' column.
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
                ' DoEvents lets the grid repaint and process the caret move before the handler
                ' returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same per-column lookups as F4. There is no row-count check or error
    ''' handler here, so it relies on DG1 having a current cell.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then 'STOCK
            Call Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then 'GROUP
            Call Read_SGroup(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then 'CODE
            Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then 'NAME
            Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then 'MONEY
            Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 Then 'SERIAL
            Call Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 Then 'MENSURE
            Call Read_Text(ACombo1, "Stock_B", "Mensure")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 Then 'COLOR
            Call Read_Text(ACombo1, "Stock_B", "Color")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then 'TYPE
            Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' Escape clears bDoNotEdit when it hides an editor. While the flag is still set, clicking
        ' a cell first passes the pending edit at LastCol and LastRow to PSetCellValue for grid 1.
        If bDoNotEdit = True Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Without a current cell, the column and row indexes below could not be read.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' The typed character is handed on, so a keystroke starts editing with that character.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) '0=Cell  1=ComboBox
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' CellFormatting fires for every painted cell. Setting the default and alternating styles
        ' here gives light blue rows alternating with white ones.
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        ' The lookup uses the row under the pointer. A line with no code in column 2 gets no
        ' menu, since the record is found by that code.
        If DG1.RowCount = 0 Then Exit Sub
        ' HitTest returns -1 over headers or empty space below the rows; the current row is used
        ' then.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        If DG1.Item(2, R).Value = "" Then
            Exit Sub
        End If
        ' Only the right button opens the menu. It shows the Edit_E and Move_E items and hides the
        ' EditAC, MoveAC, ToolStripMenuItem1 and separator items.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' DatabaseType selects the server connection (GSQLCmd) when True and the Access one
            ' otherwise. Both branches run the same query and read the same Number field.
            If DatabaseType = True Then
                ' Each single quote in the code is doubled, so a code containing ' stays inside
                ' the string literal.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(DG1.Item(2, R).Value), "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If no Stock_A row matches, T_NumRec keeps the value it had before.
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(DG1.Item(2, R).Value), "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
            End If
            ' The clicked row's code and group are kept in tCode and tGroup, next to T_NumRec, for
            ' use after the menu opens.
            tCode = DG1.Item(2, R).Value
            tGroup = DG1.Item(1, R).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter sends the editor's value to PSetCellValue for grid 2 at LastCol and
                ' LastRow before the caret moves. Focus returns to DG2 so the caret change takes
                ' effect there.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The test uses LastCol, but the walk starts from DG2's current column. Unlike
                ' DG1, nothing is carried forward to the next row.
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < (DG2.ColumnCount - 1)
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    ' If no later column is visible, the caret goes to column 0 of the next row;
                    ' on the final row that fails and is skipped.
                    If i = DG2.ColumnCount - 1 AndAlso DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                ElseIf DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its value and clears bDoNotEdit, so a
                ' later click in DG1 writes nothing back.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Focus must be on DG2 first because SendKeys delivers the arrow to the focused
                ' control, moving the grid's caret one row after the value is written.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The combo commits and advances exactly as Text2 does on Enter. It has no Up or
                ' Down case, so arrow keys stay with the combo's own list.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < (DG2.ColumnCount - 1)
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    If i = DG2.ColumnCount - 1 AndAlso DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                ElseIf DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                ' As with Text2, Escape discards the combo's value, clears bDoNotEdit and returns
                ' focus to DG2.
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
End Class
