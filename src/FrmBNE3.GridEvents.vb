' Keyboard, mouse and formatting handlers for two grids, DG1 and DG2, dispatch each function key
' or double-click by column index to a list in a combo box, a lookup form, a price dialog, a date
' picker or an input prompt. Typed characters and F2 go to pEditGrid. While bDoNotEdit is True, a
' grid click first calls PSetCellValue with LastCol and LastRow, and Escape in the editors clears
' the flag without that call. Enter moves the caret through CCell, where -1 wraps to the next row.
' Deleting, cutting or pasting rows recomputes totals with SumNumbers and reports the change
' through SomethingChanged.
Partial Class FrmBNE3
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Any runtime error in a step is skipped and the next statement runs, so one failing call
        ' does not stop the handler.
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        ' VB's And does not short-circuit, so every condition here is evaluated. F1 on columns 2,
        ' 3 or 4 passes that column's value in the matching argument slot and column 1 third, with
        ' 1 as the last argument, where F4 and double-click pass 0.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        ' F2 opens editing with Chr(0) in place of a typed character, the same path a key press
        ' takes.
        If e.KeyCode = Keys.F2 Then pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) : Exit Sub
        ' F3 copies the value from the same column one row up; row 0 is excluded because it has no
        ' row above.
        If e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value : SomethingChanged() : Exit Sub
        ' For columns 0 and 1, ACombo1 is filled first, then shown with Activation_Item(1, 1),
        ' then its text is set to the cell's current value.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ' Columns 5 and 6 open their list only when Users_Check(35) is True; otherwise no later
        ' check matches F4 on them.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value : Exit Sub
        ' Column 7 needs Users_Check(11). With Users_Check(35) it lists values for the row's
        ' column 2 code; without it the value is typed into a prompt.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            ' The answer is cut to its first 30 characters. An empty answer, which is also what
            ' Cancel returns, leaves the cell and the caret unchanged.
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            ' After storing the value, the caret moves to the column CCell gives for the current
            ' one, in the same row.
            If S <> "" Then DG1.Item(7, DG1.CurrentRow.Index).Value = S : i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
            Exit Sub
        End If
        ' Column 9's list is built from the row's column 2 value.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value : Exit Sub
        ' The price dialog opens only when column 2 holds a value. gStr, gStr1, tCode, tSolM and
        ' tMoney are loaded from the row and the form fields before ShowDialog and are not read
        ' back here.
        If e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            Dim Frmnew As New FrmPriceE
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If Frmnew.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' Only an OK result writes back. Val takes the leading number of what CutS
                ' returns, so "12.5 abc" gives 12.5 and text with no leading digits gives 0.
                ' Sum_Qty then works from this cell.
                DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(Frmnew.List1.Text))
                Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            Exit Sub
        End If
        ' Columns 13 and 14 open the date picker through Activation_Item(1, 3), starting from
        ' SDate when the cell is empty. In this one-line If, the Exit Sub belongs to the Else
        ' branch.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 13 Then Activation_Item(1, 3) : If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(13, DG1.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 14 Then Activation_Item(1, 3) : If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(14, DG1.CurrentRow.Index).Value : Exit Sub
        ' F5 copies, F6 cuts and F7 pastes through the B3 helpers. Totals 1 and 2 are recomputed
        ' and the change is flagged only when the cut or paste returns True.
        If e.KeyCode = Keys.F5 Then Cmd_Copy_B3(DG1, SDate) : Exit Sub
        If e.KeyCode = Keys.F6 Then If Cmd_Cut_B3(DG1, SDate) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged() : Exit Sub
        If e.KeyCode = Keys.F7 Then If Cmd_Past_B3(DG1, False) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged() : Exit Sub
        ' F8 removes the current row without confirmation, then recomputes both totals.
        If e.KeyCode = Keys.F8 Then DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SomethingChanged() : SumNumbers(1, False) : SumNumbers(2, False) : Exit Sub

        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling, which would move down a
            ' row, so the caret follows CCell instead.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            ' A result of -1 is handled as the end of the row: the caret goes to the column
            ' CCell(DG1, -1) gives on the next row.
            If i = -1 Then
                DG1.CurrentCell = DG1.Item(CCell(DG1, -1), DG1.CurrentRow.Index + 1)
                ' A row reached this way with an empty column 0 takes column 0 from the row above.
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
            Else
                DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
            End If
            ' DoEvents lets queued window messages run before the handler returns.
            Application.DoEvents()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Double-click gives the same column actions and permission checks as F4. There is no On Error
    ''' Resume Next here, so errors are not skipped.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 2 Then Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 3 Then Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 4 Then Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then DG1.Item(7, DG1.CurrentRow.Index).Value = S : i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
            Exit Sub
        End If
        If DG1.CurrentCell.ColumnIndex = 9 Then Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            Dim Frmnew As New FrmPriceE
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If Frmnew.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(Frmnew.List1.Text))
                Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            Exit Sub
        End If
        If DG1.CurrentCell.ColumnIndex = 13 Then Activation_Item(1, 3) : If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(13, DG1.CurrentRow.Index).Value : Exit Sub
        If DG1.CurrentCell.ColumnIndex = 14 Then Activation_Item(1, 3) : If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(14, DG1.CurrentRow.Index).Value : Exit Sub
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is True, any click first writes back through PSetCellValue for grid 1
        ' at LastCol and LastRow.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount <= 0 Then Exit Sub
        ' Each typed character goes to pEditGrid with the current cell; an empty grid is ignored.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' These set grid-wide styles on each formatting event rather than styling e's cell. Rows
        ' 0, 2, 4 and so on are light blue, and rows 1, 3 and so on are white.
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Nothing happens on an empty grid or while OpenHistory is True.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hit As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
        ' A right click on a row makes that row current. On the row header, where the hit column
        ' is negative, the current column is kept.
        If e.Button = System.Windows.Forms.MouseButtons.Right And hit.RowIndex >= 0 Then DG1.CurrentCell = DG1.Item(If(hit.ColumnIndex >= 0, hit.ColumnIndex, DG1.CurrentCell.ColumnIndex), hit.RowIndex)
        ' Rows with an empty column 2 get no menu; this check also ends left clicks.
        If DG1.Item(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Menu captions come from entries 21 and 22 of TWarehouses03, and each item is enabled
            ' by its own Users_CheckL permission.
            EditAC.Text = TWarehouses03(21)
            MoveAC.Text = TWarehouses03(22)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled, so a value such as A'B stays one SQL string
            ' literal.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(DG1.Item(2, DG1.CurrentRow.Index).Value), "'", "''") & "'", "StockAB", DS)
            ' When no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' DS.Clear removes the StockAB rows from the shared DataSet once the UUID has been
            ' copied out.
            DS.Clear()
            ' tCode and tGroup take the row's column 2 and column 1 values after the menu has been
            ' shown.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value : tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        ' Enter and the arrows commit to grid 2 with PSetCellValue before moving. Escape clears
        ' bDoNotEdit and hides Text2 without committing.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Item(CCell(DG2, -1), DG2.CurrentRow.Index + 1)
                Else
                    DG2.CurrentCell = DG2.Item(i, DG2.CurrentRow.Index)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Focus returns to DG2 first, so the simulated arrow key reaches the grid and
                ' moves one row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        ' Enter and Escape work as in Text2. Up and Down are not caught here, so they stay with
        ' the combo box.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Item(CCell(DG2, -1), DG2.CurrentRow.Index + 1)
                Else
                    DG2.CurrentCell = DG2.Item(i, DG2.CurrentRow.Index)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub


    ''' <summary>
    ''' Grid 2 has no F1 or F5–F7 keys, and F4 acts only on columns 2, 3, 6 and 7.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex) : Exit Sub
        If e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value : SomethingChanged() : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value : Exit Sub
        ' Deleting a row here recomputes only SumNumbers(2, False).
        If e.KeyCode = Keys.F8 Then DG2.Rows.RemoveAt(DG2.CurrentRow.Index) : SomethingChanged() : SumNumbers(2, False) : Exit Sub
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                ' Unlike grid 1, moving to the next row copies no value from the row above.
                DG2.CurrentCell = DG2.Item(CCell(DG2, -1), DG2.CurrentRow.Index + 1)
            Else
                DG2.CurrentCell = DG2.Item(i, DG2.CurrentRow.Index)
            End If
            Application.DoEvents()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Double-click mirrors F4 for the same four columns.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0) : Exit Sub
        If DG2.CurrentCell.ColumnIndex = 3 Then Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0) : Exit Sub
        If DG2.CurrentCell.ColumnIndex = 6 Then Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value : Exit Sub
        If DG2.CurrentCell.ColumnIndex = 7 Then Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value : Exit Sub
    End Sub
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' This uses the same click-time write-back as grid 1, with grid index 2.
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount <= 0 Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Grid 2 uses yellow for the non-alternating rows.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
