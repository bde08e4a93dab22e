' Handles function keys and Enter in three sibling grids, DG1 to DG3, which share this one
' handler. The sender's Tag supplies the suffix that finds the matching grid, date picker and
' combo by name. F1 and F4 open a lookup, list or editor chosen by the current column. F3 copies
' the cell above, and F5 to F8 copy, cut, paste and delete rows; F6 to F8 then recompute the
' totals. Enter moves to the next cell, or to a new row that inherits values from the row above.
Imports System.Math
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlGeneral
Imports ACCOUNT.Module02

Partial Public Class FrmSNA30
    Inherits Form

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown, DG2.KeyDown, DG3.KeyDown
        ' Any failing step is skipped and the handler carries on. The Enter branch relies on this
        ' and reads Err.Number to detect moving past the last row.
        On Error Resume Next
        ' The Find search is recursive, so nested controls are found. With a Tag of 1 it finds
        ' DG1, TDate1 and ACombo1. Because they are typed Object, every later call on them is late
        ' bound.
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim TDate As Object = Me.Controls.Find("TDate" & sender.Tag, True).FirstOrDefault
        Dim ACombo As Object = Me.Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault
        ' On an empty grid every key is ignored.
        If DG.RowCount > 0 Then
            ' F1 on columns 2, 3 and 4 passes that column's value in the matching slot, plus
            ' column 1, with a final argument of 1. The F4 branches for the same columns pass 0
            ' instead.
            If e.KeyCode = Keys.F1 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(Val(sender.Tag), DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(Val(sender.Tag), "", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1(Val(sender.Tag), "", "", DG.Item(1, DG.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 Then
                ' F2 opens the cell editor with Chr(0) as the key character.
                pEditGrid(Val(sender.Tag), Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' Takes the value from the same column in the row above. The RowIndex > 0 guard
                ' leaves F3 doing nothing on the first row.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                Call SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                ' This branch, like the other combo branches, loads the list first, then activates
                ' the combo, and only then writes the cell's value into its text.
                Call Read_Stock(ACombo)
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Read_SGroup(ACombo)
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(Val(sender.Tag), DG.Item(2, DG.CurrentRow.Index).Value, "",
                                  DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(Val(sender.Tag), "", DG.Item(3, DG.CurrentRow.Index).Value,
                                  DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1(Val(sender.Tag), "", "", DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
                ' Columns 5 and 6 open lists only when Users_Check(35) is true; otherwise F4 does
                ' nothing there.
                Call Read_Text(ACombo, "Stock_G", "Mensure")
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(5, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
                Call Read_Text(ACombo, "Stock_G", "Color")
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                ' The serial list is looked up by the item code in column 2 of the same row.
                Call Read_Special(ACombo, DG.Item(2, DG.CurrentRow.Index).Value, "Serial")
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
                ' Without Users_Check(35), the serial is typed into an input box titled with the
                ' column header. The answer is cut to 30 characters. An empty answer, which is
                ' also what Cancel returns, leaves the cell unchanged.
                Dim A1 As String = DG.Columns(7).HeaderText
                Dim A2 As String = STitle
                Dim A3 As String = Mid(InputBox(Prompt:=A1, Title:=A2, DefaultResponse:=DG.Item(7, DG.CurrentRow.Index).Value), 1, 30)
                If A3 = "" Then Exit Sub
                DG.Item(7, DG.CurrentRow.Index).Value = A3
                ' CCell gives the next cell index in this row, and focus moves there.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(ACombo, DG.Item(2, DG.CurrentRow.Index).Value)
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.Item(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 10 Then
                ' The price dialog opens only when column 2 holds an item code. The code, the
                ' column 9 value and the header fields are stored in MdlConnection shared fields
                ' before the dialog opens.
                Dim FF As New FrmPriceA
                MdlConnection.gStr = DG.Item(2, DG.CurrentRow.Index).Value
                MdlConnection.gStr1 = DG.Item(9, DG.CurrentRow.Index).Value
                MdlConnection.tCode = SCode.Text
                MdlConnection.tSolM = Val(SolM.Text)
                MdlConnection.tMoney = SMoney.Text

                If FF.ShowDialog(Me) = DialogResult.OK Then
                    ' Val turns the trimmed selection into a number, so text that isn't numeric
                    ' becomes 0. Sum_Qty then recomputes for this cell.
                    DG.Item(10, DG.CurrentRow.Index).Value = Val(Module02.CutS(FF.List1.Text))
                    Call Sum_Qty(Val(sender.Tag), DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                    Call SomethingChanged()
                End If
                FF.Dispose()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 13 Then
                Call Read_ProductStatus(ACombo, False)
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(13, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
                ' And binds tighter than Or, so this means Tag 1 with CodeInv 16, or Tag 2 with
                ' CodeInv 17. These date-picker branches come before the Users_Check(35) ones for
                ' columns 14 and 15, so they win when both conditions match.
                Call Activation_Item(Val(sender.Tag), 3)
                ' An empty cell, or one that holds no valid date, starts the picker at the voucher date.
                If DG.Item(14, DG.CurrentRow.Index).Value = "" Or Not IsDate(DG.Item(14, DG.CurrentRow.Index).Value) Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = CDate(DG.Item(14, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 15 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
                Call Activation_Item(Val(sender.Tag), 3)
                If DG.Item(15, DG.CurrentRow.Index).Value = "" Or Not IsDate(DG.Item(15, DG.CurrentRow.Index).Value) Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = CDate(DG.Item(15, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 And Users_Check(35) = True Then
                ' Otherwise, columns 14 and 15 list the item's stored Date1 or Date2 values.
                Call Read_Special(ACombo, DG.Item(2, DG.CurrentRow.Index).Value, "Date1")
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(14, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 15 And Users_Check(35) = True Then
                Call Read_Special(ACombo, DG.Item(2, DG.CurrentRow.Index).Value, "Date2")
                Call Activation_Item(Val(sender.Tag), 1)
                ACombo.Text = DG.Item(15, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' Copying leaves the grid unchanged, so no totals are recomputed.
                Call Cmd_Copy_S3(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Add_Remove_Gather is called with True for column 8 of the current row before the
                ' cut. Totals are recomputed only if the cut succeeds.
                Call Add_Remove_Gather(sender.Tag, DG, 8, DG.CurrentRow.Index, True)
                If Cmd_Cut_S3(DG, SDate) = True Then
                    ' The grid total is computed first, then SumNumbers(0).
                    Call SumNumbers(Val(sender.Tag))
                    Call SumNumbers(0)
                    Call SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                Call Add_Remove_Gather(sender.Tag, DG, 8, DG.CurrentRow.Index, True)
                If Cmd_Past_S3(DG, False) = True Then
                    ' After a successful paste, the call is repeated with False for the current
                    ' row.
                    Call Add_Remove_Gather(sender.Tag, DG, 8, DG.CurrentRow.Index, False)
                    Call SumNumbers(Val(sender.Tag))
                    Call SumNumbers(0)
                    Call SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                Call Add_Remove_Gather(sender.Tag, DG, 8, DG.CurrentRow.Index, True)
                ' The current row is removed straight away, with no confirmation.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                Call SomethingChanged()
                Call SumNumbers(Val(sender.Tag))
                Call SumNumbers(0)

            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own move down, so this code picks the next
                ' cell.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' CCell returns -1 when no cell is left in this row, and focus then moves to the
                ' next row at the cell given by CCell(DG, -1).
                If i = -1 Then
                    ' Clears any earlier error so only a failed move to a next row ends the
                    ' handler.
                    Err.Clear()
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' A new row's empty column 0 inherits the value from the row above.
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                    End If
                    ' Column 1 is inherited only when a group setting is filled in: Group1 for Tag
                    ' 2, Group2 for the other grids.
                    If Val(sender.Tag) = 2 Then
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then
                            DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                        End If
                    Else
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then
                            DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                ' Processes pending messages so the focus change is handled before the handler
                ' returns.
                Application.DoEvents()
            End If
        End If
    End Sub

End Class
