' Handles keyboard and mouse input for the line grids DG2, DG4 and DG5 and their pop-up editors,
' plus grid colouring, a colour picker and a record navigator list. Typing or F2 in a grid calls
' pEditGrid. The editors write back through PSetCellValue using the shared LastCol and LastRow,
' and Escape clears bDoNotEdit and hides the editor without writing. F5 or F6 copy a row into the
' shared CardG_ fields and F7 pastes them, so F7 pastes whatever the last copy from either grid
' left there. FillDataSetAndView loads the navigator list and ShowPosition reports the selected
' entry's place in it.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        ' Any run-time error in this handler skips only the failing statement and execution goes
        ' on with the next one.
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 opens the editor without a typed key, so Chr(0) is passed where DG2_KeyPress
                ' passes the real character.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
                Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2 and 3 load the combo from the Stock_C table's Mensure or Color values
                ' before activating it. The cell's current text is assigned last, so the editor
                ' opens showing the existing value.
                Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(2, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(3, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' The flag passed to Read_TSale is True only when the 12th character of the form's
                ' Name is "I"; the double-click path always passes False.
                Read_TSale(ACombo2, IIf(Mid(Name, 12, 1) = "I", True, False))
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all nine columns of the row. Val turns the quantity and money columns
                ' into numbers, so "12.5abc" becomes 12.5 and an empty cell becomes 0.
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
                ' F6 is a cut: it copies exactly as F5 does, then blanks columns 0 to 8 and
                ' recomputes the totals.
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                For i = 0 To 8
                    DG2.Item(i, DG2.CurrentRow.Index).Value = ""
                Next
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 writes all nine CardG_ fields back into the current row. After a copy from
                ' DG4, which fills only the first six, columns 6 to 8 receive whatever an earlier
                ' DG2 copy left.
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
                ' F8 deletes the current row. SumNumbers runs afterwards so the totals no longer
                ' include it.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops Enter from also reaching DG2_KeyPress and being
                ' sent to pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                ' When CCell returns -1 for the current column, the cursor moves to the next row
                ' at the column CCell gives for -1. Otherwise it stays on this row at column i.
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Double-click opens the same lookups as F4 on columns 0 to 4 and 6, without the RowCount
        ' check.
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
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' While an editor is open, a click first commits its pending value to the cell recorded in
        ' LastCol and LastRow.
        If bDoNotEdit Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then
            ' Every typed character is forwarded with the grid number, so typing starts an edit in
            ' the current cell.
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Text4_KeyDown(sender As Object, e As KeyEventArgs) Handles Text4.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the text to the recorded cell, returns focus to DG4 and advances
                ' with the same CCell rule as the grid's own Enter key.
                PSetCellValue(4, LastCol, LastRow)
                DG4.Focus()
                i = CCell(DG4, DG4.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index + 1).Cells(CCell(DG4, -1))
                Else
                    DG4.CurrentCell = DG4.Rows(DG4.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape discards the typed text: the editor is hidden without calling
                ' PSetCellValue.
                bDoNotEdit = False
                Text4.Visible = False
                DG4.Focus()
            Case Keys.Up
                ' Up and Down commit first. Focus is returned before SendKeys so that the queued
                ' arrow key reaches DG4 and moves its selection.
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
        Select Case e.KeyCode
            ' Up and Down are not intercepted here, so they keep the combo box's own item
            ' navigation. Only Enter and Escape act.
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
        If DG4.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(4, Chr(0), DG4.CurrentCell.ColumnIndex, DG4.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG4.CurrentCell.RowIndex > 0 Then
                DG4(DG4.CurrentCell.ColumnIndex, DG4.CurrentRow.Index).Value = DG4(DG4.CurrentCell.ColumnIndex, DG4.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 0 Then
                ' Columns 0 and 1 open Activation_FrmAL03 with the row's code or name
                ' respectively; the other argument is left empty.
                Activation_FrmAL03(DG4.Item(0, DG4.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL03("", DG4.Item(1, DG4.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG4.CurrentCell.ColumnIndex = 3 Then
                Read_TypeG2(ACombo4)
                Activation_Item(4, 1)
                ACombo4.Text = DG4.Item(3, DG4.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' DG4 copies only columns 0 to 5, so the last three CardG_ fields keep their
                ' earlier values. Column 3 here lands in CardG_Color even though it is the column
                ' edited through Read_TypeG2.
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
                ' The cut blanks six columns and, unlike DG2, does not call SumNumbers.
                For i = 0 To 5
                    DG4.Item(i, DG4.CurrentRow.Index).Value = ""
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
                ' Deleting a DG4 row only flags the change, with no recomputation of totals.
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
        If bDoNotEdit Then
            PSetCellValue(4, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG4.KeyPress
        If DG4.RowCount > 0 Then
            pEditGrid(4, e.KeyChar, DG4.CurrentCell.ColumnIndex, DG4.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Text5_KeyDown(sender As Object, e As KeyEventArgs) Handles Text5.KeyDown
        On Error Resume Next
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
        If DG5.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(5, Chr(0), DG5.CurrentCell.ColumnIndex, DG5.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG5.CurrentCell.RowIndex > 0 And DG5.CurrentCell.ColumnIndex > 0 Then
                DG5(DG5.CurrentCell.ColumnIndex, DG5.CurrentRow.Index).Value = DG5(DG5.CurrentCell.ColumnIndex, DG5.CurrentRow.Index - 1).Value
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
        If bDoNotEdit Then
            PSetCellValue(5, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG5.KeyPress
        If DG5.RowCount > 0 Then
            pEditGrid(5, e.KeyChar, DG5.CurrentCell.ColumnIndex, DG5.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG5_MouseDown(sender As Object, e As MouseEventArgs) Handles DG5.MouseDown
        ' HitTest gives -1 for a row or column outside the cells. In that case the current cell's
        ' row and column are used instead.
        Dim R As Integer = DG5.HitTest(e.X, e.Y).RowIndex
        Dim C As Integer = DG5.HitTest(e.X, e.Y).ColumnIndex
        If R < 0 Then R = DG5.CurrentRow.Index : C = DG5.CurrentCell.ColumnIndex
        ' The menu opens only on a right click in column 0 of rows 0 to 5 when Users_CheckL(0) is
        ' true. Row 2, for example, sets T_NumRec to 75.
        If R < 6 And C = 0 And Users_CheckL(0) And e.Button = MouseButtons.Right Then
            T_NumRec = R + 73
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting, DG4.CellFormatting
        ' This handler runs for each cell formatted in DG2 or DG4 and sets both grids' colours,
        ' whichever grid raised the event.
        DG2.DefaultCellStyle.BackColor = Color.Violet
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG4.DefaultCellStyle.BackColor = Color.LightBlue
        DG4.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting, DG1.CellFormatting, DG5.CellFormatting, DG6.CellFormatting
        ' This shared handler likewise sets the colours of all four grids on every formatting
        ' event from any of them.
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
        ' Cancelling the dialog leaves Style and the label colour unchanged.
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            SomethingChanged()
            ' Style stores the chosen colour as three zero-padded components separated by "; ".
            ' For example, R=5, G=128, B=255 gives "005; 128; 255".
            Style = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            LColor.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The list is filled only when a current UUID and the query text in GSearch(4) are both
        ' non-empty. Otherwise the navigator panel is hidden.
        If UUID <> "" And GSearch(4) <> "" Then
            ' Sorting is switched off before adding, so list positions follow the query's row
            ' order and ShowPosition's index matches the record's place in the result.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(4), "StockAB", DS)
            ' Each row's UUID column is copied as a string into the list. AddRange appends to the
            ' entries already present.
            Id_Number.Items.AddRange(DS.Tables("StockAB").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and selects the first entry that starts with UUID. It
            ' gives -1, leaving nothing selected, when no entry matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' The loaded rows are cleared once their UUIDs are in the list, so the StockAB table
            ' starts empty for the next Read_To_DataSet.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' The zero-based index is shown one-based: the third of ten entries reads "3  Of  10", and
        ' no selection reads "0  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

End Class
