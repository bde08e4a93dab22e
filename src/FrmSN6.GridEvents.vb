' Handles keyboard, mouse and formatting events for two editable grids, DG1 and DG2, plus the
' pop-up editors and the shared context menu tied to them. Key presses and double-clicks pass the
' current column and row to pEditGrid, Read_Text, Read_SMoney, Activation_Item or
' Activation_FrmAL1. The Enter key moves the current cell to the next visible column, or to column
' 0 of the next row. Edits go through PSetCellValue with the shared LastCol and LastRow, and the
' shared bDoNotEdit flag decides when a click or key does this. Right-clicks store T_NumRec and
' tCode and pick which menu items show; the menu click handlers then open other forms.
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

#Region "Grid DG1"

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Errors inside the handler are skipped, so a failing branch leaves the grid partly
        ' changed but raises no message.
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(0) is passed in place of a typed character, so F2 starts the same edit path
                ' as KeyPress without supplying a key.
                Call pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column one row up. The RowIndex > 0 test keeps
                ' row 0 out, since it has no row above.
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                ' F4 opens the combo editor only on column 1 or column 4. Each column fills
                ' ACombo1 from a different field and seeds it with the cell's current text.
                Call Read_Text(ACombo1, "Stock_M", "Name")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo1, "Stock_M", "Note")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies the five cells of the current row into the CardG_ fields without
                ' changing the grid. Val turns numeric text into a number: "12.5" gives 12.5, and
                ' text that does not start with a number gives 0.
                CardG_Total = Val(DG1(0, DG1.CurrentRow.Index).Value)
                CardG_Name = DG1(1, DG1.CurrentRow.Index).Value
                CardG_Qty = Val(DG1(2, DG1.CurrentRow.Index).Value)
                CardG_UPrice = Val(DG1(3, DG1.CurrentRow.Index).Value)
                CardG_Note = DG1(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 copies the row like F5, then blanks its five cells. The row is kept, not
                ' removed.
                CardG_Total = Val(DG1(0, DG1.CurrentRow.Index).Value)
                CardG_Name = DG1(1, DG1.CurrentRow.Index).Value
                CardG_Qty = Val(DG1(2, DG1.CurrentRow.Index).Value)
                CardG_UPrice = Val(DG1(3, DG1.CurrentRow.Index).Value)
                CardG_Note = DG1(4, DG1.CurrentRow.Index).Value
                DG1(0, DG1.CurrentRow.Index).Value = ""
                DG1(1, DG1.CurrentRow.Index).Value = ""
                DG1(2, DG1.CurrentRow.Index).Value = ""
                DG1(3, DG1.CurrentRow.Index).Value = ""
                DG1(4, DG1.CurrentRow.Index).Value = ""
                ' Totals are recomputed for both grid numbers after the row is blanked, not only
                ' for grid 1.
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 writes the values last held by the CardG_ fields into the current row,
                ' overwriting whatever is there, then recomputes both totals.
                DG1(0, DG1.CurrentRow.Index).Value = CardG_Total
                DG1(1, DG1.CurrentRow.Index).Value = CardG_Name
                DG1(2, DG1.CurrentRow.Index).Value = CardG_Qty
                DG1(3, DG1.CurrentRow.Index).Value = CardG_UPrice
                DG1(4, DG1.CurrentRow.Index).Value = CardG_Note
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row outright. Both totals are recomputed afterwards.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling, which would move
                ' down a row, so only the column walk below applies.
                e.SuppressKeyPress = True
                If DG1.CurrentCell.ColumnIndex < DG1.ColumnCount - 1 Then
                    ' i is not declared in this method, so the scan writes to a variable shared
                    ' with other code. Example with columns 0 to 4 where column 3 is hidden: from
                    ' column 2, i goes to 3 (hidden), then to 4 (visible), and the current cell
                    ' becomes column 4.
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns.Item(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' If the scan finds no visible column to the right, focus goes to column 0 of the
                    ' next row. On the last row this raises an error, which On Error Resume Next
                    ' drops.
                    If i = DG1.ColumnCount - 1 And DG1.Columns.Item(i).Visible = False Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                Else
                    ' On the last column, focus moves to column 0 of the next row. On the last row
                    ' the test fails and the current cell stays where it is.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                End If
                ' Lets queued window messages run before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A double-click on the header row has RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then         'Mặt hàng
            Call Read_Text(ACombo1, "Stock_M", "Name")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then     'Diễn giải
            Call Read_Text(ACombo1, "Stock_M", "Note")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1(4, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' The stored LastCol and LastRow are passed, not the clicked cell. The call therefore
        ' targets the cell recorded before the click, and only while bDoNotEdit is set.
        If bDoNotEdit = True Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' KeyPress can arrive with no current cell, and reading ColumnIndex would then fail, so
        ' the handler returns first.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character, including Enter and control keys, is forwarded with grid number
        ' 1.
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ''Dùng DataGridViewCellFormattingEventArgs để tạo màu xen kẻ
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Key handling for Text2, which edits DG2 cells: it passes grid number 2 to PSetCellValue.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The value is handed to PSetCellValue before focus returns to DG2, so the cell is
                ' set before the current cell moves.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The test uses LastCol, but the scan starts from DG2's current cell column. The
                ' two agree only while the current cell is still the edited one.
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 And DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                ' Escape clears bDoNotEdit and hides the editor without calling PSetCellValue, so
                ' this handler does not write the typed text to the grid.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Focus moves to DG2 before the arrow is sent, so SendKeys delivers it to the grid
                ' and the row selection moves.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text2, but for ACombo2. Up and Down are not handled here,
    ''' so the arrows stay with the combo.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 And DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

#End Region

#Region "Grid DG2"

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' DG2 mirrors DG1's keys with grid number 2. There are no F5 to F7 cases, so DG2
                ' rows cannot be copied or pasted.
                Call pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' On column 2 the cell value is passed as the first argument; on column 3 it goes
                ' in the second argument, with the other left empty.
                Call Activation_FrmAL1(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1("", DG2(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo2, "ACC_X", "Note")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' Column 6 fills the combo through Read_SMoney instead of Read_Text.
                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                ' Unlike DG1's F8, only total 2 is recomputed after the row is removed.
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' Same fallback as the DG1 walk: with no visible column to the right, focus
                    ' goes to column 0 of the next row.
                    If i = DG2.ColumnCount - 1 And DG2.Columns.Item(i).Visible = False Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Header double-clicks are ignored, as in DG1.
        If e.RowIndex < 0 Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then             'Mã Tàn khoản
            Call Activation_FrmAL1(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then         'Mã khách hàng
            Call Activation_FrmAL1("", DG2(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then         'Nội dung
            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then         'Số tiền
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ''Dùng DataGridViewCellFormattingEventArgs để tạo màu xen kẻ
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        If DG2.RowCount = 0 Then Exit Sub
        ' The clicked row comes from a hit test. A click below the last row or on a header gives
        ' -1, and the current row is used instead.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with an empty column 2 get no menu, because there is no code to look up.
        If DG2(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Only the account items are shown, and the customer items are hidden.
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem4.Visible = False
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ' The menu is shown before the lookup, and the lookup may then hide EditAC and MoveAC.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = True Then
                ' Single quotes in the code are doubled so the value stays inside the quoted
                ' literal: a code AB'1 becomes 'AB''1'. The two branches do the same lookup
                ' through different command and reader pairs, chosen by DatabaseType.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG2(2, R).Value), "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                ' When no account matches, the account items are hidden from the menu.
                If GDR.HasRows = True Then T_NumRec = GDR("Number") Else EditAC.Visible = False : MoveAC.Visible = False
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG2(2, R).Value), "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                ' When no row matches, T_NumRec keeps its earlier value.
                If AccessDR.HasRows = True Then T_NumRec = AccessDR("Number") Else EditAC.Visible = False : MoveAC.Visible = False
                AccessDR.Close()
            End If
            ' tCode is set even when the lookup found nothing.
            tCode = DG2(2, R).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, ACombo1.KeyPress, Text1.KeyPress, Note.KeyPress, Text2.KeyPress, Customer.KeyPress, SalesMan.KeyPress, RMoney.KeyPress, CCode.KeyPress
        ' Chr(39) is the single quote, the same character the SQL above uses to delimit literals.
        ' It is discarded in all the listed boxes.
        If e.KeyChar = Chr(39) Then e.Handled = True
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress, SCode.KeyPress
        ' Only backspace (8), minus (45) and digits 48 to 57 get through. For example "12-3" can
        ' be typed but "12a" cannot.
        If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Discount.KeyPress, SolH.KeyPress, SolD.KeyPress
        ' Same as the filter above, with the period (46) also allowed, so "1.5" can be typed. The
        ' filter does not limit how many periods or minus signs appear.
        If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' A NumCode of 0 means there is no record to act on, so no menu opens.
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec and tCode come from the form's own fields here, not from a database lookup
            ' as in DG2_MouseDown.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label8.MouseDown
        ' The customer variant: it needs a nonzero NCustomer and shows only the customer items.
        If NCustomer = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' These values are stored after the menu is shown.
            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub


    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim fAN As New FrmAN1
        ' Slot 0 of Is_Save and New_Edit is set here; EditCustomer_Click sets slot 1.
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) = True Then
            ' If Users_Check(10) is True the form opens modeless and this handler returns at once.
            ' Otherwise ShowDialog blocks until the form closes.
            fAN.Show(Me)
        Else
            fAN.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' Unlike EditAC_Click, no shared flags are reset and there is no On Error Resume Next, so
        ' a failure to open the form is raised.
        Dim fAN As New FrmAA2
        If Users_Check(10) = True Then
            fAN.Show(Me)
        Else
            fAN.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        Dim fAN As New FrmAN5
        tCodeR = ""
        Is_Save(1) = False
        ' Same setup as EditAC_Click but for slot 1, before FrmAN5 opens.
        New_Edit(1) = Users_CheckL(2)
        If Users_Check(10) = True Then
            fAN.Show(Me)
        Else
            fAN.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        ' Opens FrmAA7 with the same modeless or modal choice based on Users_Check(10), and no
        ' flags are reset.
        Dim fAN As New FrmAA7
        If Users_Check(10) = True Then
            fAN.Show(Me)
        Else
            fAN.ShowDialog(Me)
        End If
    End Sub

#End Region

End Class
