' Handles keyboard input for the DG1 grid, for the editors shown over its cells (Text1, ACombo1,
' TDate1) and for Enter on SSend. In the grid, function keys open pickers, lookup forms or
' dialogs, chosen by the current column and by DG1_Type, which selects between different column
' layouts; F5 to F8 copy, cut, paste and remove rows. The editors write their value back through
' PSetCellValue using LastCol and LastRow, then return focus to DG1. Enter, in an editor or in the
' grid, moves to the next cell through the same CCell logic. Every handler except the timer tick
' runs under On Error Resume Next, so a failing statement is skipped rather than raised.
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    Private Sub SSend_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SSend.KeyDown
        On Error Resume Next
        ' On Enter, the Tab is only queued by SendKeys, so the two fills below run before focus
        ' moves on. Cells 0 and 1 of the first grid row are seeded from Inv_Rec only when they are
        ' still blank, so values already typed are kept.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Inv_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub
    Private Sub Text1_TextChanged(sender As Object, e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Only DG1_Type 1 with column 4 current, and Users_Check(23) off, starts the timer. It
        ' starts only when the text is exactly one character long, so it is armed on the first
        ' keystroke and not again while the user keeps typing.
        If DG1_Type = 1 Then
            If DG1.CurrentCell.ColumnIndex = 4 And Users_Check(23) = False Then
                If Text1.Text <> "" Then If Text1.Text.Length = 1 Then Timer1.Enabled = True
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off before Check_Wafa runs, so each arming gives a single check.
        ' The check is passed whatever Text1 holds at that moment, with column 4 and the current
        ' row.
        Timer1.Enabled = False : Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter                                                              'Enter
                ' Enter commits the editor's text to the cell it was opened on (LastCol, LastRow),
                ' not to the grid's current cell. Focus then returns to DG1 before the next cell
                ' is chosen.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                ' CCell gives the next column to visit, or -1 when the row is finished. On -1 the
                ' cursor moves to the row below, at the column CCell returns for -1. On the last
                ' row that move fails and, under On Error Resume Next, is skipped.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : If i = -1 Then
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) : If DG1_Type = 1 Then
                        ' On a new DG1_Type 1 row, a blank column 0 is copied from the row above.
                        ' Column 1 is copied only when Inv_Rec.SGroup is non-empty, so rows
                        ' inherit the previous row's values as in the SSend seeding.
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index).Cells(i)
                End If
            Case System.Windows.Forms.Keys.Escape                   'Esc
                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' dropped. bDoNotEdit is cleared so the grid can be edited again.
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            Case System.Windows.Forms.Keys.Up                                                                 'Up
                ' Up and Down commit first, then replay the arrow key to the grid once it has
                ' focus, so the grid itself changes row.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case System.Windows.Forms.Keys.Down                                                               'Down
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter                                                               'Enter
                ' Same commit and next-cell path as Text1's Enter, applied to the combo's chosen
                ' text.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : If i = -1 Then
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) : If DG1_Type = 1 Then
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index).Cells(i)
                End If
            Case System.Windows.Forms.Keys.Escape                   'Esc
                ' Escape drops the combo's selection without writing it to the cell.
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
    Private Sub TDate1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter                                                               'Enter
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : If i = -1 Then
                    ' Unlike the Text1 and ACombo1 handlers, the copying of columns 0 and 1 from
                    ' the row above does not check DG1_Type here.
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index).Cells(i)
                End If
            Case System.Windows.Forms.Keys.Escape                   'Esc
                ' Escape drops the picked date; the cell keeps its old value.
                bDoNotEdit = False : TDate1.Visible = False : DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every branch reads CurrentCell or CurrentRow, so nothing runs on an empty grid. The
        ' ElseIf chain stops at the first match, so the key, column and flag tests decide which
        ' single action runs.
        If DG1.RowCount > 0 Then
            If e.KeyCode = System.Windows.Forms.Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then
                ' F1 (last argument 1) and F4 (last argument 0) on columns 2 to 4 call
                ' Activation_FrmBL1. Column 2 passes its own value as the first argument and
                ' column 3 as the second; column 4 passes neither. Column 1 of the row is always
                ' the third argument.
                Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then
                Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then
                Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

            ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Then
                ' F2 opens the editor for the current cell with Chr(0) as the starting character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 repeats the value of the cell directly above; RowIndex > 0 keeps the first
                ' row out. Sum_Qty then recalculates for that cell, and the form is marked
                ' changed.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 And DG1_Type = 1 Then
                ' Read_Stock and Read_SGroup fill ACombo1's list before the combo is shown. The
                ' combo text is then set to the cell's current value so the existing entry is
                ' preselected.
                Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 1 Then
                Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then
                Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then
                Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then
                Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And DG1_Type = 1 And Users_Check(35) = True Then
                ' Columns 5 and 6 give a combo list only when Users_Check(35) is on. Otherwise no
                ' F4 branch matches these columns in layout 1.
                Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And DG1_Type = 1 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And DG1_Type = 1 And Users_Check(35) = True Then
                ' Column 7 needs Users_Check(11). With Users_Check(35) on, the list comes from
                ' Read_Special, keyed by the column 2 value. With it off, the next branch asks for
                ' free text instead.
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And DG1_Type = 1 And Users_Check(35) = False Then
                Dim tDesc As String
                ' The entry is cut to its first 30 characters, and the cell's current value is
                ' offered as the default. A cancelled or empty reply leaves the cell unchanged and
                ' the cursor where it is.
                tDesc = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
                If tDesc <> "" Then
                    DG1.Item(7, DG1.CurrentRow.Index).Value = tDesc
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 And DG1_Type = 1 Then
                ' The list for column 9 depends on the row's column 2 value, so it is rebuilt on
                ' each F4.
                Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 11 And DG1_Type = 1 Then
                ' The price dialog opens only when column 2 has a value.
                If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then
                    Dim FrmP As New FrmPriceE
                    ' FrmPriceE gets its inputs through shared variables, not parameters: gStr and
                    ' gStr1 from columns 2 and 9, and tCode, tSolM and tMoney from the form's
                    ' fields. They must be set before ShowDialog.
                    gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
                    tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
                    If FrmP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Only an OK result writes back. Column 11 receives the numeric value Val
                        ' makes of CutS applied to the chosen list line, and then totals are
                        ' recalculated through Sum_Qty.
                        DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(FrmP.List1.Text)) : Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : SomethingChanged()
                    End If
                End If
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv = 0 And DG1_Type = 1 Then
                ' When InvCodeInv is 0, columns 17 and 18 open the date picker. It shows the
                ' cell's date, or SDate when the cell is blank.
                Activation_Item(1, 3) : If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv = 0 And DG1_Type = 1 Then
                Activation_Item(1, 3) : If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) = True Then
                ' When InvCodeInv is non-zero and Users_Check(35) is on, the same columns offer a
                ' Read_Special list ("Date1" or "Date2") for the row's column 2 value instead of a
                ' free date.
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 2 Then
                ' Layout 2 places its lists at columns 1, 2 and 4, all read through Read_Text from
                ' Stock_G.
                Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 2 Then
                Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 2 Then
                Read_Text(ACombo1, "Stock_G", "Type") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value

            ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 And DG1_Type = 0 Then        'Cmd_Copy
                ' Each DG1_Type value (0, 1, 2) has its own copy, cut and paste helper. Only the
                ' layout 1 helpers are also given SDate.
                Cmd_Copy_S8(DG1)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 And DG1_Type = 1 Then        'Cmd_Copy
                Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 And DG1_Type = 2 Then        'Cmd_Copy
                Cmd_Copy_S6(DG1)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F6 And DG1_Type = 0 Then        'Cmd_Cut
                ' Totals are recomputed and the form is marked changed only when the cut or paste
                ' helper returns True. A False return leaves everything as it was.
                If Cmd_Cut_S8(DG1) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F6 And DG1_Type = 1 Then        'Cmd_Cut
                If Cmd_Cut_S1(DG1, SDate) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F6 And DG1_Type = 2 Then        'Cmd_Cut
                If Cmd_Cut_S6(DG1) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F7 And DG1_Type = 0 Then        'Cmd_Past
                If Cmd_Past_S8(DG1, False) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F7 And DG1_Type = 1 Then        'Cmd_Past
                If Cmd_Past_S1(DG1, False) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F7 And DG1_Type = 2 Then        'Cmd_Past
                If Cmd_Past_S6(DG1, False) = True Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F8 Then                                 'Remove Row
                ' F8 deletes the current row without asking, then refreshes both SumNumbers
                ' totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SomethingChanged() : SumNumbers(1, False) : SumNumbers(2, False)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling, which would move
                ' down one row, so only the CCell navigation below takes effect.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Same move to the next row and copying of columns 0 and 1 from the row above
                    ' as in the editors' Enter handling.
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1_Type = 1 Then
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the change of current cell and its repaint finish before the
                ' handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
End Class
