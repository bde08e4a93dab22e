' Routes keyboard and mouse actions on the grids DG2, DG4 and DG5, and on the Text and ACombo
' editors that serve them, to in-place editing, lookups, a copy/cut/paste buffer, row deletion and
' caret movement. Keystrokes on a grid start an edit through pEditGrid with the grid number (2, 4
' or 5). The editors' Enter, arrow and click handlers commit it through PSetCellValue at LastCol
' and LastRow, and Escape clears bDoNotEdit. The F5, F6 and F7 keys share the CardG_ fields across
' DG2 and DG4, so a row cut in one grid can be pasted into the other. The file also colours the
' grids, stores a colour choice as text in Style, and fills the Id_Number list used to step
' through records.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every branch runs only when the grid has rows. Under On Error Resume Next a failing step is
    ''' skipped and the next statement runs, so a bad index ends the action without an error
    ''' message.
    ''' </summary>
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then    ' For Edit Cell 
                ' F2 opens the editor on the current cell with Chr(0) as the character, whereas
                ' DG2_KeyPress passes the key that was typed.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then   ' For Edit Cell From Above  
                ' Copies the current column's value from the row above. The RowIndex > 0 test
                ' keeps the first row, which has no row above, out of this branch.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
                ' On column 0, F4 opens the lookup by the cell's code with an empty name. On
                ' column 1 it opens it by name with an empty code.
                Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2 and 3 fill ACombo2 with the Mensure or Color values of Stock_C rows
                ' whose NumCode is above 0. The combo is then activated for grid 2 and given the
                ' cell's current text.
                Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(2, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(3, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' Column 4 takes its list from Read_TSale. Column 5 has no F4 branch, so F4 does
                ' nothing there.
                Read_TSale(ACombo2, False)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value  ' Nota
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' The column 6 list depends on the row's own code in column 0, so rows with
                ' different codes can offer different choices.
                Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all nine columns of the row into the CardG_ buffer. Quantity, unit
                ' price and total go through Val, so "12abc" becomes 12 and a blank cell becomes
                ' 0.
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 is a cut: it makes the same nine-column copy as F5, then blanks the row
                ' instead of removing it.
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                For col As Integer = 0 To 8
                    DG2.Item(col, DG2.CurrentRow.Index).Value = ""
                Next
                ' Totals are recomputed because the price and total cells have just been emptied.
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 overwrites every column of the current row with the buffer. If the last copy
                ' came from DG4, the type, price and total come from whatever DG2 copy filled them
                ' earlier.
                DG2.Item(0, DG2.CurrentRow.Index).Value = CardG_Code
                DG2.Item(1, DG2.CurrentRow.Index).Value = CardG_Name
                DG2.Item(2, DG2.CurrentRow.Index).Value = CardG_Mensure
                DG2.Item(3, DG2.CurrentRow.Index).Value = CardG_Color
                DG2.Item(4, DG2.CurrentRow.Index).Value = CardG_Note
                DG2.Item(5, DG2.CurrentRow.Index).Value = CardG_Qty
                DG2.Item(6, DG2.CurrentRow.Index).Value = CardG_Type
                DG2.Item(7, DG2.CurrentRow.Index).Value = CardG_UPrice
                DG2.Item(8, DG2.CurrentRow.Index).Value = CardG_Total
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the row outright, and the totals are recomputed to drop its amounts.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling and keeps DG2_KeyPress
                ' from sending a carriage return to pEditGrid.
                e.SuppressKeyPress = True
                ' CCell returns the column to move to, or -1 after the last one. On -1 the caret
                ' goes to the next row at the column CCell gives for -1. On the last row that
                ' index is out of range, and the caret stays where it was.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                ' Lets pending messages run so the grid redraws the new current cell before the
                ' handler returns.
                Application.DoEvents()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking offers the same lookups and lists as F4 in DG2_KeyDown, chosen by the
    ''' current cell's column.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 2 Then
            Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(2, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(3, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Read_TSale(ACombo2, False)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value   ' Nota    
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If

    End Sub

    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' A click while an edit is open first writes the pending value to the cell it was opened
        ' on, LastCol and LastRow, before the clicked cell takes over.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then
            ' Each typed character is passed to pEditGrid with the current cell. Enter never
            ' arrives here because DG2_KeyDown suppresses it.
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Text4_KeyDown(sender As Object, e As KeyEventArgs) Handles Text4.KeyDown
        On Error Resume Next

        ' Enter commits and moves on the same way as Enter on the grid. Escape drops the edit by
        ' hiding the box. Up and Down commit, then send the arrow to the grid so the caret changes
        ' row.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(4, LastCol, LastRow)
                ' Focus must be back on DG4 before the current cell is moved or SendKeys fires,
                ' otherwise the arrow would go to the text box.
                DG4.Focus()
                i = CCell(DG4, DG4.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index + 1).Cells(CCell(DG4, -1))
                Else
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text4.Visible = False
                DG4.Focus()
            Case Keys.Up
                PSetCellValue(4, LastCol, LastRow)
                DG4.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(4, LastCol, LastRow)
                DG4.Focus()
                SendKeys.Send("{Down}")
        End Select

    End Sub

    Private Sub ACombo4_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo4.KeyDown
        On Error Resume Next

        ' Same flow as Text4_KeyDown, but Up and Down are not handled here, so they change the
        ' selected item in the combo instead.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(4, LastCol, LastRow)
                DG4.Focus()
                i = CCell(DG4, DG4.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index + 1).Cells(CCell(DG4, -1))
                Else
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo4.Visible = False
                DG4.Focus()
        End Select

    End Sub

    Private Sub DG4_KeyDown(sender As Object, e As KeyEventArgs) Handles DG4.KeyDown
        On Error Resume Next
        ' Matches DG2_KeyDown on a six-column row (0–5). Lookups go through Activation_FrmAL03,
        ' and only column 3 has an F4 list. Cut, paste and delete recompute no totals here.
        If DG4.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then    ' For Edit Cell 
                pEditGrid(4, Chr(0), DG4.CurrentCell.ColumnIndex, DG4.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG4.CurrentCell.RowIndex > 0 Then   ' For Edit Cell From Above  
                DG4.Item(DG4.CurrentCell.ColumnIndex, DG4.CurrentRow.Index).Value = DG4.Item(DG4.CurrentCell.ColumnIndex, DG4.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 0 Then
                Activation_FrmAL03(DG4.Item(0, DG4.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL03("", DG4.Item(1, DG4.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 3 Then
                Read_TypeG2(ACombo4)
                Activation_Item(4, 1)
                ACombo4.Text = DG4.Item(3, DG4.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' Only columns 0–5 are copied, so CardG_Type, CardG_UPrice and CardG_Total keep
                ' whatever a DG2 copy last set. Column 3 lands in CardG_Color.
                CardG_Code = DG4.Item(0, DG4.CurrentRow.Index).Value
                CardG_Name = DG4.Item(1, DG4.CurrentRow.Index).Value
                CardG_Mensure = DG4.Item(2, DG4.CurrentRow.Index).Value
                CardG_Color = DG4.Item(3, DG4.CurrentRow.Index).Value
                CardG_Note = DG4.Item(4, DG4.CurrentRow.Index).Value
                CardG_Qty = Val(DG4.Item(5, DG4.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                CardG_Code = DG4.Item(0, DG4.CurrentRow.Index).Value
                CardG_Name = DG4.Item(1, DG4.CurrentRow.Index).Value
                CardG_Mensure = DG4.Item(2, DG4.CurrentRow.Index).Value
                CardG_Color = DG4.Item(3, DG4.CurrentRow.Index).Value
                CardG_Note = DG4.Item(4, DG4.CurrentRow.Index).Value
                CardG_Qty = Val(DG4.Item(5, DG4.CurrentRow.Index).Value)
                ' Blanks the six columns of the row. As in DG2, the row itself stays in the grid.
                For col As Integer = 0 To 5
                    DG4.Item(col, DG4.CurrentRow.Index).Value = ""
                Next
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                DG4.Item(0, DG4.CurrentRow.Index).Value = CardG_Code
                DG4.Item(1, DG4.CurrentRow.Index).Value = CardG_Name
                DG4.Item(2, DG4.CurrentRow.Index).Value = CardG_Mensure
                DG4.Item(3, DG4.CurrentRow.Index).Value = CardG_Color
                DG4.Item(4, DG4.CurrentRow.Index).Value = CardG_Note
                DG4.Item(5, DG4.CurrentRow.Index).Value = CardG_Qty
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F8 Then
                ' Deletes the current row. DG4 has no total for SumNumbers to recompute.
                DG4.Rows.RemoveAt(DG4.CurrentRow.Index)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG4, DG4.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index + 1).Cells(CCell(DG4, -1))
                Else
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If

    End Sub

    Private Sub DG4_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG4.CellDoubleClick
        ' Same lookups as F4 in DG4_KeyDown, chosen by the current cell's column.
        If DG4.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmAL03(DG4.Item(0, DG4.CurrentRow.Index).Value, "", 0)
        ElseIf DG4.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL03("", DG4.Item(1, DG4.CurrentRow.Index).Value, 0)
        ElseIf DG4.CurrentCell.ColumnIndex = 3 Then
            Read_TypeG2(ACombo4)
            Activation_Item(4, 1)
            ACombo4.Text = DG4.Item(3, DG4.CurrentRow.Index).Value
        End If

    End Sub

    Private Sub DG4_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG4.CellClick
        ' Commits an open edit on DG4 before the clicked cell becomes current.
        If bDoNotEdit Then PSetCellValue(4, LastCol, LastRow)
    End Sub

    Private Sub DG4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG4.KeyPress
        If DG4.RowCount > 0 Then
            ' Passes each typed character to pEditGrid for grid 4.
            pEditGrid(4, e.KeyChar, DG4.CurrentCell.ColumnIndex, DG4.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Text5_KeyDown(sender As Object, e As KeyEventArgs) Handles Text5.KeyDown
        On Error Resume Next

        ' Editor for DG5 that follows the same rules as Text4_KeyDown: Enter commits and advances,
        ' Escape hides, and Up or Down commit before sending the arrow to the grid.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(5, LastCol, LastRow)
                DG5.Focus()
                i = CCell(DG5, DG5.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG5.CurrentCell = DG5.Rows(DG5.CurrentRow.Index + 1).Cells(CCell(DG5, -1))
                Else
                    DG5.CurrentCell = DG5.Rows(DG5.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text5.Visible = False
                DG5.Focus()
            Case Keys.Up
                PSetCellValue(5, LastCol, LastRow)
                DG5.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(5, LastCol, LastRow)
                DG5.Focus()
                SendKeys.Send("{Down}")
        End Select

    End Sub

    Private Sub DG5_KeyDown(sender As Object, e As KeyEventArgs) Handles DG5.KeyDown
        On Error Resume Next
        ' DG5 handles only F2, F3 and Enter. F3 also skips column 0, so the first column is never
        ' filled from the row above.
        If DG5.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then    ' For Edit Cell 
                pEditGrid(5, Chr(0), DG5.CurrentCell.ColumnIndex, DG5.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG5.CurrentCell.RowIndex > 0 And DG5.CurrentCell.ColumnIndex > 0 Then   ' For Edit Cell From Above  
                DG5.Item(DG5.CurrentCell.ColumnIndex, DG5.CurrentRow.Index).Value = DG5.Item(DG5.CurrentCell.ColumnIndex, DG5.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG5, DG5.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG5.CurrentCell = DG5.Rows(DG5.CurrentRow.Index + 1).Cells(CCell(DG5, -1))
                Else
                    DG5.CurrentCell = DG5.Rows(DG5.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG5_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG5.CellClick
        ' Commits an open edit on DG5 before the clicked cell becomes current.
        If bDoNotEdit Then PSetCellValue(5, LastCol, LastRow)
    End Sub

    Private Sub DG5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG5.KeyPress
        If DG5.RowCount > 0 Then
            ' Passes each typed character to pEditGrid for grid 5.
            pEditGrid(5, e.KeyChar, DG5.CurrentCell.ColumnIndex, DG5.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG5_MouseDown(sender As Object, e As MouseEventArgs) Handles DG5.MouseDown
        ' The menu opens only for a right click on a cell in column 0 of the first six rows,
        ' and Users_CheckL(0) being true.
        Dim R As Integer = DG5.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 for the row and column when the point is outside any cell.
        Dim C As Integer = DG5.HitTest(e.X, e.Y).ColumnIndex
        ' A click outside the cells falls back to the current cell, so the column-0 test then
        ' checks the caret's position instead of the point clicked.
        If R < 0 Then R = DG5.CurrentRow.Index : C = DG5.CurrentCell.ColumnIndex
        If R < 6 And C = 0 And Users_CheckL(0) And e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Maps the row to a record number: row 0 gives 73 and row 5 gives 78.
            T_NumRec = R + 73
            ' MousePosition is in screen coordinates, so the menu opens at the cursor.
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Shared by DG2 and DG4. On every cell format it sets the base colour of both grids, with
    ''' white on alternate rows.
    ''' </summary>
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting, DG4.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Violet
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG4.DefaultCellStyle.BackColor = Color.LightBlue
        DG4.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' One handler for four grids: DG1, DG3 and DG5 get yellow rows and DG6 light green, all with
    ''' white alternate rows.
    ''' </summary>
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting, DG1.CellFormatting, DG5.CellFormatting, DG6.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Yellow
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG3.DefaultCellStyle.BackColor = Color.Yellow
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG5.DefaultCellStyle.BackColor = Color.Yellow
        DG5.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG6.DefaultCellStyle.BackColor = Color.LightGreen
        DG6.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub LColor_Click(sender As Object, e As EventArgs) Handles LColor.Click
        ' Only an OK result changes anything. Cancelling leaves Style and the label as they were.
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            SomethingChanged()
            ' Each channel is zero-padded to three digits, so R=5, G=128, B=255 becomes "005; 128;
            ' 255".
            Style = Format(ColorDialog1.Color.R, "000") & "; " &
                    Format(ColorDialog1.Color.G, "000") & "; " &
                    Format(ColorDialog1.Color.B, "000")
            ' The label shows the chosen colour so the stored Style can be seen.
            LColor.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, CInt(Format(ColorDialog1.Color.B, "")))
        End If
    End Sub

    ''' <summary>
    ''' Runs only when both UUID and GSearch(4) are non-empty; otherwise the navigation panel is
    ''' hidden. It reads the query into table StockAB of DS, adds each row's UUID to Id_Number,
    ''' selects the current one, then clears DS.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(4) <> "" Then
            ' With sorting off, list order matches the query order, so an item's index is its
            ' position in the result.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(4), "StockAB", DS)
            Id_Number.Items.AddRange(DS.Tables("StockAB").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString returns the first item that starts with UUID, ignoring case, or -1 when
            ' none does, which leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position such as "3  Of  10". With no selection the index is -1, so it
        ' reads "0  Of  n".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

End Class
