' Handles keyboard and mouse input for two item grids, DG1 and DG2, and for the pop-up editors
' (ACombo1, ACombo2, Text2, TDate2) that sit over their cells. A key, double-click or typed
' character on DG1 opens a list, a dialog or an input box chosen by the current column. When the
' user confirms, PSetCellValue writes the value back to the cell at LastCol and LastRow, and CCell
' picks the next cell to move to. Escape hides an editor without calling PSetCellValue, so its
' value is dropped. Edits that change amounts call SumNumbers or Sum_Qty and then
' SomethingChanged.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo1.KeyDown
        ' With On Error Resume Next, a failing statement is skipped and the next one runs, so an
        ' error partway through leaves the later steps working on whatever cell is current.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' PSetCellValue must run before focus goes back to DG1, while LastCol and LastRow
                ' still name the cell the combo was editing.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' A result of -1 from CCell wraps the cursor to the next row, at the column CCell
                ' returns for -1; any other result stays on the same row at that column.
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' On a new row, an empty column 0 is copied from the row above. Column 1 is
                    ' copied only when Inv_Rec.SGroup is not empty.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Clearing bDoNotEdit keeps DG1_CellClick from writing the discarded combo value
                ' back on the next click.
                bDoNotEdit = False

                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every branch below reads CurrentRow and CurrentCell, so an empty grid ends the handler
        ' here.
        If DG1.RowCount = 0 Then Exit Sub
        ' F1 and F4 on columns 2 to 4 call Activation_FrmBL1 with the same arguments, except the
        ' last one: 1 for F1 and 0 for F4 and double-click. Column 2 passes its own value, column
        ' 3 passes its value second, and column 4 passes neither. Column 1's value is always
        ' passed.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 opens the editor without a typed character by passing Chr(0), where DG1_KeyPress
            ' passes the real key.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the cell above in the same column. The RowIndex > 0 test
            ' keeps the first row from reading row -1.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            ' Mid keeps at most 30 characters, so a 45-character entry keeps its first 30. Cancel
            ' or an empty entry gives "", and the cell stays unchanged.
            Dim B1 = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If B1 <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = B1
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim R As New FrmPriceE
            ' These shared fields carry the row's column 2 and 9 values and the form's SCode, SolM
            ' and SMoney into the dialog, and must be set before ShowDialog.
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If R.ShowDialog(Me) = DialogResult.OK Then
                ' Val turns the text that CutS returns into a number; text with no leading number
                ' becomes 0. Sum_Qty then recalculates from the changed cell.
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(R.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 copies, F6 cuts and F7 pastes through the Cmd_*_S1 helpers. Totals 1 and 2 are
            ' recalculated only when cut or paste returns True.
            Cmd_Copy_S1(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_S1(DG1, SDate) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_S1(DG1, False) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row with no confirmation, then recalculates both totals.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling, so only the CCell-driven move
            ' below takes place. It also keeps the Enter from reaching DG1_KeyPress.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                    DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                End If
                If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                    DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                End If
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents processes pending messages so the new current cell is shown at once.
            Application.DoEvents()
        End If
    End Sub
    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A double-click on a header row gives RowIndex -1, so it is ignored. There is no On Error
        ' here, so a guard is needed.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' Double-click repeats the F4 column dispatch, with the same Users_Check gates.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            Dim Serial1 = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If Serial1 <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = Serial1
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim R As New FrmPriceE
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If R.ShowDialog(Me) = DialogResult.OK Then
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(R.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            ' Only this path disposes the dialog; the F4 path in DG1_KeyDown leaves it to the
            ' runtime.
            R.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click while an editor is still open commits its pending value to LastCol and LastRow
        ' before the selection moves.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' Each typed character goes to pEditGrid, which starts an edit in the current cell.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 are read as three-character red, green and blue fields at offsets 0, 5
        ' and 10. For example, "200, 100, 050" gives 200, 100, 50. Each string must be at least 13
        ' characters long, or Substring throws. The styles are set again on every formatting
        ' event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub DG1_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Nothing happens while OpenHistory is set or the grid is empty.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 when the pointer is below the last row, so the current row is used
        ' instead.
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows without a value in column 2 get no menu.
        If DG1.Item(2, R).Value = "" Then Exit Sub

        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices01(48)
            MoveAC.Text = TInvoices01(49)

            ' Each menu entry is enabled by its own Users_CheckL permission, 12 for edit and 161
            ' for move.
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)

            ' MenuType 4 records that the pop-up menu was opened from DG1.
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal. If no StockAB row matches, T_UUID is left empty.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' T_UUID is cleared first so a stale value from an earlier row is never kept. DS.Clear
            ' then empties the dataset for its next use.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            DS.Clear()
            ' tCode and tGroup keep the right-clicked row's code and group, which may differ from
            ' the current row.
            tCode = DG1.Item(2, R).Value
            tGroup = DG1.Item(1, R).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Text2 edits DG2, so PSetCellValue gets grid number 2. Enter uses the same CCell
                ' wrap as DG1 but copies no values from the row above.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            ' Up and Down commit the value first, then pass the arrow key to DG2 through SendKeys,
            ' so the grid moves by one row after it has focus.
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance rule as Text2 on Enter, for the DG2 combo editor.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The date editor commits and advances like the other DG2 editors. Escape hides it
                ' without saving.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
End Class
