' Handles keyboard and mouse input on DG1, and the Enter, Escape and arrow keys of the inline
' editors Text2, ACombo2 and TDate2 that edit DG2. On DG1, function keys and double-clicks choose
' an action from the current column. Some open Activation_FrmBL1. Some fill ACombo1 with a Read_
' routine, call Activation_Item and preload the combo with the cell's value. Others copy, cut,
' paste or delete rows, then rerun SumNumbers for totals 1 and 2 and call SomethingChanged. The
' handlers share form state with PSetCellValue and pEditGrid through LastCol, LastRow and
' bDoNotEdit. They also set gStr, gStr1, tCode, tSolM, tMoney, T_UUID and tGroup before FrmPriceA
' or PopMnu is shown.
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        ' Any runtime error, such as reading a missing cell or indexing a row past the end, is
        ' ignored and execution continues with the next statement.
        On Error Resume Next
        ' An empty grid has no current cell, so every branch below needs at least one row.
        If DG1.RowCount <= 0 Then Exit Sub
        ' F1 on columns 2, 3 and 4 passes the code, the description or neither, always with column
        ' 1 as the third argument and 1 as the last. The F4 branches further down make the same
        ' calls with 0 as the last argument.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1) : Exit Sub
        ElseIf e.KeyCode = Keys.F2 Then
            ' For F2, pEditGrid receives Chr(0) as the key that opened the edit.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) : Exit Sub
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the cell directly above, in the same column. The RowIndex > 0 test makes
            ' sure such a row exists, so on row 3 of column 11 the value comes from row 2 of
            ' column 11.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged() : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then  'Κατασκευή λίστας περιγραφής
            ' The order matters: the list is filled first, then Activation_Item runs, then the
            ' combo text is set to the cell's current value so the editor opens showing it.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then  'Κατασκευή λίστας Ομάδας
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then  'Καρτέλας αποθήκης
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then  'Καρτέλας περιγραφής
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then  'Καρτέλας Ομάδας
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then  'Κατασκευή λίστας Μέτρου
            ' Columns 5 and 6 get a list only when Users_Check(35) is true; otherwise F4 on these
            ' columns matches no branch and does nothing.
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then  'Κατασκευή λίστας χρώματος
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then  'Κατασκευή λίστας Serial number
            ' The serial list is looked up by the code held in column 2 of the same row.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            ' Without Users_Check(35), the serial is typed into an InputBox prefilled with the
            ' current value and keeps at most 30 characters, so a 35-character entry stores its
            ' first 30. An empty result, which is also what Cancel returns, leaves the cell
            ' unchanged.
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = S
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then   'Κατασκευή λίστας Διαφοροποίησης
            ' The list of values is built for the code held in column 2 of the current row.
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim x As New FrmPriceA
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
            If x.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(x.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv = 4 Then  'Ημερομηνία παραγωγής
            Activation_Item(1, 3)
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv = 4 Then  'Ημερομηνία λήξης
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 _
            And CodeInv <> 4 And Users_Check(35) Then  'Κατασκευή λίστας Ημ.παραγωγής10
            ' For any other CodeInv, the dates come from a list of the Date1 or Date2 values found
            ' for the code in column 2.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 _
            And CodeInv <> 4 And Users_Check(35) Then  'Κατασκευή λίστας Ημ.λήξης11
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf e.KeyCode = Keys.F5 Then  'Αντιγραφή
            ' Copy changes no data, so totals are not recomputed. Cut and paste recompute only
            ' when their helper returns True.
            Cmd_Copy_S1(DG1, SDate) : Exit Sub
        ElseIf e.KeyCode = Keys.F6 Then  'Αποκοπή
            If Cmd_Cut_S1(DG1, SDate) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F7 Then  'Επικόλληση
            If Cmd_Past_S1(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If : Exit Sub
        ElseIf e.KeyCode = Keys.F8 Then  'Διαγραφή Γραμμής
            ' The row is removed at once, with no prompt, and both totals are then recalculated.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SomethingChanged()
            SumNumbers(1, False) : SumNumbers(2, False) : Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then  'Αποτίμηση συνάρτησης
            ' Suppressing the key stops the grid's own Enter handling, which would move down a
            ' row, so CCell decides where the cursor goes.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            ' A result of -1 is treated as the end of the row: the cursor moves to the next row at
            ' the column that CCell returns for -1.
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                ' A new line inherits column 0 from the line above when empty. Column 1 is
                ' inherited only when Inv_Rec.SGroup is not empty.
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents processes pending window messages before the handler returns.
            Application.DoEvents() : Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The same column dispatch as F4 in DG1_KeyDown, without the key tests. Double-clicks on the
    ''' header row (RowIndex -1) are ignored. There is no On Error here, so a failing step raises an
    ''' exception.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then  'Κατασκευή λίστας περιγραφής
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then  'Κατασκευή λίστας Ομάδας
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then  'Καρτέλας αποθήκης
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then  'Καρτέλας περιγραφής
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then  'Καρτέλας Ομάδας
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0) : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then  'Κατασκευή λίστας Μέτρου
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then  'Κατασκευή λίστας χρώματος
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then  'Κατασκευή λίστας Serial number
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            Dim S As String = Mid(InputBox(DG1.Columns.Item(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = S
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then    'Κατασκευή λίστας Διαφοροποίησης
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim x As New FrmPriceA
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
            If x.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(x.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv = 4 Then  'Ημερομηνία παραγωγής
            Activation_Item(1, 3)
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv = 4 Then  'Ημερομηνία λήξης
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 17 _
            And CodeInv <> 4 And Users_Check(35) Then  'Κατασκευή λίστας Ημ.παραγωγής10
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value : Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 18 _
            And CodeInv <> 4 And Users_Check(35) Then  'Κατασκευή λίστας Ημ.λήξης11
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value : Exit Sub
        End If
    End Sub
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an inline editor is pending, any click first commits its value to grid 1 at
        ' LastCol and LastRow.
        If bDoNotEdit Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character goes to pEditGrid with its column and row; the F2 path in
        ' DG1_KeyDown sends Chr(0) in its place.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' CellFormatting fires for every painted cell and reapplies both row colours each time.
        ' Each colour string holds three 3-digit fields at offsets 0, 5 and 10, so "255, 128, 064"
        ' gives 255, 128 and 64. The string must be at least 13 characters long.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub DG1_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Nothing happens on an empty grid or while OpenHistory is set.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 when the pointer is not over a row; in that case the current row is
        ' used.
        If R < 0 Then R = DG1.CurrentRow.Index
        If DG1.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Only the right button reaches this point. Menu captions come from TInvoices03
            ' entries 48 and 49, and each item is enabled by its own Users_CheckL permission.
            EditAC.Text = TInvoices03(48) : MoveAC.Text = TInvoices03(49)
            EditAC.Enabled = Users_CheckL(12) : MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4 : PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so they stay inside the SQL literal, turning
            ' AB'12 into 'AB''12'. Appending "" turns a Nothing cell value into an empty string.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' T_UUID is set when the code is found; otherwise it is left empty.
            T_UUID = ""
            ' The UUID of the first matching row is taken.
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' DS is cleared so the next Read_To_DataSet starts empty. tCode and tGroup are taken
            ' from columns 2 and 1 of the row that was clicked.
            DS.Clear() : tCode = DG1.Item(2, R).Value : tGroup = DG1.Item(1, R).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the Text2 value to grid 2 and then moves on with the same CCell
                ' rule as Enter on DG1, wrapping to the next row on -1.
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape discards the edit: it clears bDoNotEdit and hides the editor without
                ' calling PSetCellValue.
                bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to DG2 so the grid itself
                ' moves to the adjacent row.
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter and Escape handling as Text2 for the ACombo2 editor. Up and Down are
                ' not handled here.
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub
    Private Sub TDate2_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter and Escape handling as Text2 for the TDate2 date editor. Up and Down
                ' are not handled here.
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate2.Visible = False : DG2.Focus()
        End Select
    End Sub
End Class
