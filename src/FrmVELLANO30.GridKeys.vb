' Handles key presses for the three grids DG1, DG2 and DG3, using the sender's Tag to find that
' grid's matching date picker TDate and combo ACombo by name. F1 and F4 open a lookup chosen by
' the current column, and F2 passes the cell to pEditGrid. F3 copies the cell above. F5 to F8
' copy, cut, paste or delete rows, and the last three then recompute totals for the grid and for
' 0. Enter moves to the next cell that CCell picks, wrapping to the next row and carrying values
' forward into columns 0 and 1.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown, DG2.KeyDown, DG3.KeyDown
        ' With this in effect a failed lookup or call does not stop the handler: execution goes on
        ' at the next statement, and the Enter branch relies on this when it checks Err.Number.
        On Error Resume Next
        ' The control names come from the Tag, so Tag "2" finds DG2, TDate2 and ACombo2. The
        ' search includes nested containers, and FirstOrDefault yields Nothing when no control
        ' matches.
        Dim CDGV As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault()
        Dim CSDate As Object = Controls.Find("TDate" & sender.Tag, True).FirstOrDefault()
        Dim CACombo As Object = Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault()
        ' An empty grid ignores every key.
        If CDGV.RowCount > 0 Then
            If e.KeyCode = Keys.F1 And CDGV.CurrentCell.ColumnIndex = 2 Then
                ' F1 and F4 on columns 2, 3 and 4 pass the same cell values, and only the last
                ' argument differs: 1 for F1 and 0 for F4.
                Activation_FrmBL1(Val(sender.Tag), CDGV.Item(2, CDGV.CurrentRow.Index).Value, "", CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And CDGV.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(Val(sender.Tag), "", CDGV.Item(3, CDGV.CurrentRow.Index).Value, CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And CDGV.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1(Val(sender.Tag), "", "", CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 Then
                ' For F2, pEditGrid receives Chr(0).
                Call pEditGrid(Val(sender.Tag), Chr(0), CDGV.CurrentCell.ColumnIndex, CDGV.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And CDGV.CurrentCell.RowIndex > 0 Then
                ' The RowIndex > 0 test guarantees a row above, so the same column's value is
                ' copied down from the previous row.
                CDGV.Item(CDGV.CurrentCell.ColumnIndex, CDGV.CurrentRow.Index).Value = CDGV.Item(CDGV.CurrentCell.ColumnIndex, CDGV.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 0 Then
                ' The combo-based F4 branches all follow one sequence: fill ACombo from a list,
                ' show it with Activation_Item mode 1, then preset its text to the current cell.
                Call Read_Stock(CACombo)
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(0, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 1 Then
                Call Read_SGroup(CACombo)
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(1, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(Val(sender.Tag), CDGV.Item(2, CDGV.CurrentRow.Index).Value, "", CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(Val(sender.Tag), "", CDGV.Item(3, CDGV.CurrentRow.Index).Value, CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1(Val(sender.Tag), "", "", CDGV.Item(1, CDGV.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
                Call Read_Text(CACombo, "Stock_G", "Mensure")
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(5, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
                Call Read_Text(CACombo, "Stock_G", "Color")
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(6, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
                ' When Users_Check(11) and Users_Check(35) both hold, the combo for column 7 is
                ' filled using the item code in column 2.
                Call Read_Special(CACombo, CDGV.Item(2, CDGV.CurrentRow.Index).Value, "Serial")
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(7, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not (Users_Check(35)) Then
                Dim Text As String = CDGV.Columns(7).HeaderText()
                Dim CTitle As String = STitle
                ' Without Users_Check(35), the user types column 7 directly, prompted with the
                ' column header. Mid keeps at most 30 characters, and an empty reply, which is
                ' also what Cancel returns, leaves the cell unchanged.
                Dim msgT As String = Mid(InputBox(Text, CTitle, CDGV.Item(7, CDGV.CurrentRow.Index).Value), 1, 30)
                If msgT <> "" Then
                    CDGV.Item(7, CDGV.CurrentRow.Index).Value = msgT
                    i = CCell(CDGV, CDGV.CurrentCell.ColumnIndex)
                    CDGV.CurrentCell = CDGV.Rows(CDGV.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(CACombo, CDGV.Item(2, CDGV.CurrentRow.Index).Value)
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(9, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.Item(2, CDGV.CurrentRow.Index).Value <> "" And CDGV.CurrentCell.ColumnIndex = 10 Then
                Dim Str As New FrmPriceE
                ' FrmPriceE receives its input through these shared fields, so they must be set
                ' before ShowDialog.
                gStr = CDGV.Item(2, CDGV.CurrentRow.Index).Value
                gStr1 = CDGV.Item(9, CDGV.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If Str.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' On OK, the cell takes Val of CutS applied to the chosen List1 text, and
                    ' Sum_Qty then recalculates from this cell. The dialog is disposed whether or
                    ' not OK was pressed.
                    CDGV.Item(10, CDGV.CurrentRow.Index).Value = Val(CutS(Str.List1.Text))
                    Call Sum_Qty(Val(sender.Tag), CDGV.CurrentCell.ColumnIndex, CDGV.CurrentRow.Index)
                    SomethingChanged()
                End If
                Str.Dispose()
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 13 Then
                Call Read_ProductStatus(CACombo, False)
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(13, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 14 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
                Activation_Item(Val(sender.Tag), 3)
                ' An empty cell, or one that holds no valid date, starts the picker at the voucher date.
                If CDGV.Item(14, CDGV.CurrentRow.Index).Value = "" Or Not IsDate(CDGV.Item(14, CDGV.CurrentRow.Index).Value) Then
                    CSDate.Value = SDate.Value
                Else
                    CSDate.Value = CDate(CDGV.Item(14, CDGV.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 15 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
                Activation_Item(Val(sender.Tag), 3)
                ' This uses the same fallback to the voucher date as column 14.
                If CDGV.Item(15, CDGV.CurrentRow.Index).Value = "" Or Not IsDate(CDGV.Item(15, CDGV.CurrentRow.Index).Value) Then
                    CSDate.Value = SDate.Value
                Else
                    CSDate.Value = CDate(CDGV.Item(15, CDGV.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
                Call Read_Special(CACombo, CDGV.Item(2, CDGV.CurrentRow.Index).Value, "Date1")
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(14, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And CDGV.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
                Call Read_Special(CACombo, CDGV.Item(2, CDGV.CurrentRow.Index).Value, "Date2")
                Activation_Item(Val(sender.Tag), 1)
                CACombo.Text = CDGV.Item(15, CDGV.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' Copy leaves the grid unchanged, so no totals are recomputed.
                Call Cmd_Copy_S3(CDGV, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Add_Remove_Gather runs with True on column 8 of the current row before the cut.
                ' Totals for this grid and for 0 are recomputed only if Cmd_Cut_S3 returns True.
                Call Add_Remove_Gather(sender.Tag, CDGV, 8, CDGV.CurrentRow.Index, True)
                If Cmd_Cut_S3(CDGV, SDate) = True Then
                    SumNumbers(Val(sender.Tag))
                    SumNumbers(0)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                Call Add_Remove_Gather(sender.Tag, CDGV, 8, CDGV.CurrentRow.Index, True)
                If Cmd_Past_S3(CDGV, False) = True Then
                    ' After a successful paste, Add_Remove_Gather runs again with False, so each
                    ' paste pairs a True call before it with a False call after it.
                    Call Add_Remove_Gather(sender.Tag, CDGV, 8, CDGV.CurrentRow.Index, False)

                    SumNumbers(Val(sender.Tag))
                    SumNumbers(0)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                Call Add_Remove_Gather(sender.Tag, CDGV, 8, CDGV.CurrentRow.Index, True)
                ' Delete is unconditional once the gather call has run, and totals are always
                ' recomputed afterwards.
                CDGV.Rows.RemoveAt(CDGV.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(Val(sender.Tag))
                SumNumbers(0)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling, so only CCell decides
                ' where the cursor goes.
                e.SuppressKeyPress = True
                ' CCell returns the next column to visit, or -1 when the row has none left.
                Me.i = CCell(CDGV, CDGV.CurrentCell.ColumnIndex)
                If Me.i = -1 Then
                    Err.Clear()
                    ' CCell(CDGV, -1) gives the first column of the next row. On the last row,
                    ' Rows(index + 1) raises an error that is swallowed above, and the Err.Number
                    ' check then exits.
                    CDGV.CurrentCell = CDGV.Rows(CDGV.CurrentRow.Index + 1).Cells(CCell(CDGV, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' An empty column 0 on the new row inherits the previous row's value. Column 1
                    ' inherits too, but only when Coll_Rec.Group1 is set for grid 2, or
                    ' Coll_Rec.Group2 for the other grids.
                    If CDGV.Item(0, CDGV.CurrentRow.Index).Value = "" Then
                        CDGV.Item(0, CDGV.CurrentRow.Index).Value = CDGV.Item(0, CDGV.CurrentRow.Index - 1).Value
                    End If
                    If Val(sender.Tag) = 2 Then
                        If CDGV.Item(1, CDGV.CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then
                            CDGV.Item(1, CDGV.CurrentRow.Index).Value = CDGV.Item(1, CDGV.CurrentRow.Index - 1).Value
                        End If
                    Else
                        If CDGV.Item(1, CDGV.CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then
                            CDGV.Item(1, CDGV.CurrentRow.Index).Value = CDGV.Item(1, CDGV.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    CDGV.CurrentCell = CDGV.Rows(CDGV.CurrentRow.Index).Cells(Me.i)

                End If
                ' DoEvents lets queued window messages, such as the repaint after moving the
                ' current cell, run before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
End Class
