' Handles keys, clicks and right-clicks on the DG2 journal grid, plus key filtering for several
' input boxes. Typed keys and F2 go to pEditGrid, and F4 or a double-click opens a lookup through
' Activation_FrmAL1 or the ACombo2 list. A right-click on a grid row or on Label11/Label5 shows
' PopMnu and fills the shared T_NumRec and tCode fields. The EditAC and MoveAC handlers open other
' forms, either modeless or modal depending on Users_Check(10).
Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        ' On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 sends Chr(0) as the key, while the KeyPress handler sends the real typed
                ' character.
                Call pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the row above in the same column. The RowIndex > 0 test
                ' stops the first row from reading row -1.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' In column 2 the cell value goes as the first argument with the second left
                ' empty. Column 3 uses the reverse.
                Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' The ACombo2 list is loaded and activated first, and only then given the cell
                ' text.
                Call Read_Text(ACombo2, "ACC_X", "Note")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' This is the same order as column 4, but the list comes from Read_SMoney.
                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' After F8 deletes the current row, SumNumbers is run again for grid 2.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own move-down on Enter. The code below
                ' moves right instead.
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    ' Example: with 8 columns and the cursor in column 5, if column 6 is hidden
                    ' and column 7 is visible, i goes 6 then 7 and the cell moves to column 7.
                    i = DG2.CurrentCell.ColumnIndex
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns().Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    ' This is reached when the loop ends on a hidden last column, so no visible
                    ' column was found to the right. The cursor then wraps to column 0 of the next
                    ' row, unless this is the last row.
                    If i = DG2.ColumnCount - 1 AndAlso DG2.Columns().Item(i).Visible = False AndAlso DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    ' From the last column, Enter wraps to the next row's first cell. On the last
                    ' row it stays put.
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
                ' Pending window messages are processed before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' This uses the same column mapping as F4, but without the RowCount check.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' When editing is blocked, a click calls PSetCellValue with the stored LastCol and LastRow
        ' instead of the clicked cell.
        If bDoNotEdit Then
            Call PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        ' Every typed character is passed to pEditGrid with the current cell position.
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' These grid-wide styles are set again on every formatting event, giving yellow rows that
        ' alternate with white ones.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        If DG2.RowCount = 0 Then GoTo vExit
        ' HitTest returns -1 outside any row, so the current row is used instead.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with an empty code cell get no menu.
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Resetting to 0 first means an unknown code leaves 0, not the previous account's
            ' number.
            T_NumRec = 0
            ' DatabaseType picks the SQL command with a named @Code parameter. Otherwise the
            ' Access command is used with a positional ? placeholder.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                ' Number is read only if the code matched a row.
                GDR.Read()
                If GDR.HasRows = True Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                ' If no account has this code, T_NumRec is not assigned and stays 0.
                If AccessDR.HasRows = True Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            End If

            ' tCode takes the same code that was used for the lookup.
            tCode = DG2.Item(2, R).Value
        End If
vExit:
    End Sub
    Private Sub SName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Name1.KeyPress, Text1.KeyPress, Name2.KeyPress, Note.KeyPress, Text2.KeyPress, RMoney.KeyPress
        ' Apostrophe keystrokes are discarded in these text fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress, NumInv.KeyPress
        ' Only backspace (8), minus (45) and the digits 48 to 57 get through.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' This is the same as the numeric filter, but it also lets the period (46) through.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' With NumCode1 at 0 no menu appears. Otherwise the right-click hands over NumCode1 and
        ' Code1.Text.
        If NumCode1 = 0 Then GoTo vExit
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode1
            tCode = Code1.Text
        End If
vExit:
    End Sub
    Private Sub Label5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseDown
        ' This mirrors Label11, using NumCode2 and Code2.Text.
        If NumCode2 = 0 Then GoTo vExit
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode2
            tCode = Code2.Text
        End If
vExit:
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' On Error Resume Next
        Dim Frmx As New FrmAN1
        ' The shared edit state is reset before the form opens: tCodeR is cleared, slot 0 is
        ' marked unsaved, and its new/edit mode comes from Users_CheckL(2).
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        ' If Users_Check(10) is true, the form opens modeless with this form as its owner.
        ' Otherwise it opens as a modal dialog.
        If Users_Check(10) Then
            Frmx.Show(Me)
        Else
            Frmx.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Frmx As New FrmAA2
        ' This makes the same modeless or modal choice as EditAC.
        If Users_Check(10) Then Frmx.Show(Me) Else Frmx.ShowDialog(Me)
    End Sub
End Class
