' Handles keyboard, mouse and formatting events on the journal grid DG2, plus character filtering
' on several input boxes of the form. Grid keys and double-clicks route into shared helpers:
' pEditGrid for in-cell editing, Activation_FrmAL1 for columns 2 and 3, and ACombo2 (filled by
' Read_Text or Read_SMoney, then shown through Activation_Item) for columns 4 and 6. A right-click
' on a grid row, Label11 or Label5 sets the shared T_NumRec and tCode and shows PopMnu. The menu
' items then open other forms, modeless or modal depending on Users_Check(10).
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG2.KeyDown
        ' Any runtime error in this handler, such as a missing current row, is skipped and
        ' execution continues with the next statement.
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 passes Chr(0) as the key character, where KeyPress passes the character
                ' actually typed.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column of the row above. The RowIndex > 0 test
                ' keeps the first row from reading row -1.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Column 2 sends the cell value as Activation_FrmAL1's first argument, and column
                ' 3 sends it as the second.
                Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, vbNullString, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1(vbNullString, DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' Column 4 loads ACombo2 from the Note field of ACC_X, then shows it with the
                ' cell's current text. Column 6 does the same with Read_SMoney.
                Call Read_Text(ACombo2, "ACC_X", "Note")
                Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' After the row is removed, SumNumbers(2, False) runs so it works on the remaining
                ' rows.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index) : Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter move and also keeps KeyPress, and
                ' so pEditGrid, from receiving Enter.
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    ' i is not declared here, so it is shared with other code. The loop steps
                    ' right to the next visible column. For example, from column 2 with column 3
                    ' hidden and column 4 visible, focus lands on column 4.
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1 : If DG2.Columns.Item(i).Visible = True Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i) : Exit Do
                    Loop
                    ' The loop also ends at the last column index when no later column is visible, so
                    ' focus then moves to column 0 of the next row. On the last row that
                    ' row index is out of range, and On Error Resume Next skips the move.
                    If i = DG2.ColumnCount - 1 AndAlso DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                ElseIf DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                    ' From the last column, focus wraps to column 0 of the next row unless the
                    ' current row is the last one.
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
                ' Lets the grid process the current-cell change before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Mirrors the F4 branches, but without On Error Resume Next, so errors here are not
        ' suppressed.
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, vbNullString, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmAL1(vbNullString, DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' When bDoNotEdit is set, a click calls PSetCellValue for the previously stored LastCol
        ' and LastRow.
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Resets the grid-wide styles on every formatting event, so rows alternate yellow and
        ' white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG2.MouseDown
        If DG2.RowCount = 0 Then Exit Sub
        ' HitTest returns -1 outside any row, for example on a header or empty space; the current
        ' row is used instead.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with an empty code in column 2 get no menu.
        If DG2.Item(2, R).Value = vbNullString Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Shows the account items EditAC and MoveAC and hides Edit_E and Move_E.
            ToolStripMenuItem2.Visible = False : ToolStripMenuItem1.Visible = False : ToolStripSeparator12.Visible = True
            EditAC.Visible = True : MoveAC.Visible = True : Edit_E.Visible = False : Move_E.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' DatabaseType picks the GSQLCmd or AccessCmd connection. Single quotes are doubled so
            ' a code containing an apostrophe stays inside the literal. When no row matches,
            ' T_NumRec keeps its previous value.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
            End If
            tCode = DG2.Item(2, R).Value
        End If
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, TSale.KeyPress, SName.KeyPress, Note.KeyPress, Text2.KeyPress, RMoney.KeyPress
        ' Rejects apostrophes typed into these boxes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles NumInv.KeyPress, SCode.KeyPress
        ' Accepts only backspace (8), minus (45) and digits (48 to 57). For example, "5" (53)
        ' passes and "." (46) is rejected; SolM below also accepts ".".
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles SolM.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' Nothing happens while NumCode is 0.
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True : MoveAC.Visible = True : Edit_E.Visible = False : Move_E.Visible = False
            ToolStripMenuItem1.Visible = False : ToolStripSeparator12.Visible = True : ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Unlike the grid path, this takes NumCode directly with no database lookup.
            T_NumRec = NumCode : tCode = SCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F_Note As New FrmAN1
        tCodeR = vbNullString
        ' Clears tCodeR and sets Is_Save(0) and New_Edit(0) before the form is created on screen.
        Is_Save(0) = False : New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) = True Then F_Note.Show(Me) Else F_Note.ShowDialog(Me)
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F_Move As New FrmAA2
        If Users_Check(10) = True Then F_Move.Show(Me) Else F_Move.ShowDialog(Me)
    End Sub
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim F_Edit As New FrmBN1
        ' Slot 3 of Is_Save and New_Edit is prepared here, with New_Edit taken from
        ' Users_CheckL(12).
        Is_Save(3) = False : New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then F_Edit.Show(Me) Else F_Edit.ShowDialog(Me)
    End Sub
    Private Sub Move_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim F_Move As New FrmBA44
        ' Clears tMensure and tColor before FrmBA44 opens.
        tMensure = vbNullString : tColor = vbNullString
        If Users_Check(10) = True Then F_Move.Show(Me) Else F_Move.ShowDialog(Me)
    End Sub
End Class
