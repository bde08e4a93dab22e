' Handles keys for an invoice-style data grid (DG1) and the floating editors laid over it (Text1,
' ACombo1, TDate1), plus the SSend field above it. DG1_Type picks the grid layout (0, 1 or 2), and
' each F-key branch checks it. Enter in the grid or in an editor moves to the next cell through
' CCell. When CCell returns -1, the cursor wraps to the next row, and layout 1 copies columns 0
' and 1 down from the row above when they are blank. The editors pass LastCol and LastRow to
' PSetCellValue before focus returns to DG1. Every handler uses On Error Resume Next, so a failing
' line is skipped and the next one runs.
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter moves on from SSend and seeds the first grid row with the record's stock and group
    ''' when those cells are blank.
    ''' </summary>
    Private Sub SSend_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles SSend.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' SendKeys only queues the Tab, so the two cell fills below happen before focus
            ' actually moves.
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then
                DG1.Item(0, 0).Value = Inv_Rec.Stock
            End If
            If DG1.Item(1, 0).Value = "" Then
                DG1.Item(1, 0).Value = Inv_Rec.SGroup
            End If
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        If DG1_Type = 1 Then
            ' Only the first character typed into column 4 of layout 1 starts Timer1, and only
            ' when Users_Check(23) is false. Later characters do not restart it.
            If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
                If Text1.Text.Length = 1 Then
                    Timer1.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is a one-shot. It disables itself first, then passes the editor's text as typed by
    ''' the time of the tick to Check_Wafa for column 4 of the current row.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edit is written through LastCol and LastRow, not through the grid's current
                ' cell, which may already differ.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' i is the next editable column after the current one. -1 means the row has no
                ' further cell, so the cursor wraps to the next row at column CCell(DG1, -1).
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1_Type = 1 Then
                        ' On wrap in layout 1, a blank stock or group cell inherits the value from
                        ' the row above. The group is copied only when Inv_Rec.SGroup is
                        ' non-empty.
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                            DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                        End If
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                            DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is not
                ' written to the grid here.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' The arrow key is re-sent after focus returns, so the grid itself moves one row
                ' after the edit is saved.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1, applied to the drop-down editor. It has no Up or
    ''' Down handling.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1_Type = 1 Then
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                            DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                        End If
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                            DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same flow for the date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' These fills run for any DG1_Type, since this handler has no layout check
                    ' around them.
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
                bDoNotEdit = False
                TDate1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' An empty grid has no current cell, so every key is ignored.
        If DG1.RowCount <= 0 Then Exit Sub

        ' The ElseIf chain picks exactly one branch, the first whose key, column and layout all
        ' match. VB's And evaluates both sides, so Users_Check is called even when an earlier test
        ' fails. F1 and F4 on columns 2 to 4 call Activation_FrmBL1 identically except for the
        ' last argument (1 for F1, 0 for F4).
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 opens an edit with Chr(0) as the starting character for the current cell.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the cell directly above into the current cell. The RowIndex > 0 test keeps
            ' row 0 from reading row -1. Quantities are then re-summed and the form is marked
            ' changed.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 And DG1_Type = 1 Then
            ' Each pick-list branch follows the same order: fill ACombo1, show it with
            ' Activation_Item(1, 1), then set its text to the cell's value so the current entry
            ' shows in it.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And DG1_Type = 1 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And DG1_Type = 1 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And DG1_Type = 1 And Users_Check(35) Then
            ' With Users_Check(11) on, column 7 offers a pick-list of serials for the row's stock
            ' code (column 2) when Users_Check(35) is true. Otherwise it opens a free-text prompt.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And DG1_Type = 1 And Not Users_Check(35) Then
            ' Input is cut to 30 characters, so a 35-character entry keeps its first 30. A
            ' cancelled or empty prompt returns "" and leaves the cell unchanged.
            Dim Input As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If Input <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = Input
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 And DG1_Type = 1 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 11 And DG1_Type = 1 Then
            ' The price dialog opens only when the row has a stock code in column 2.
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then
                Dim Fm As New FrmPriceA
                ' The row's stock code, its column 9 value and the header fields SCode, SolM and
                ' SMoney are put into shared variables before the dialog is shown.
                gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If Fm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The chosen list entry goes through CutS and then Val, so text with no
                    ' leading number stores 0.
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(Fm.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv = 0 And DG1_Type = 1 Then
            Activation_Item(1, 3)
            ' When InvCodeInv is 0, columns 17 and 18 use the date editor (Activation_Item(1, 3)).
            ' A blank cell starts at the form's SDate instead of an empty date.
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv = 0 And DG1_Type = 1 Then
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) Then
            ' When InvCodeInv is non-zero and Users_Check(35) is on, the same columns instead
            ' offer the stock code's stored Date1 or Date2 values as a list.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 2 Then
            ' Layout 2 has its own column map: column 1 lists Mensure, column 2 Color and column 4
            ' Type, all from Stock_G.
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 2 Then
            Read_Text(ACombo1, "Stock_G", "Type")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 And DG1_Type = 0 Then
            ' Copy, cut and paste each use a layout-specific helper: S8 for layout 0, S1 for
            ' layout 1 and S6 for layout 2. Only the S1 copy and cut helpers also receive SDate.
            Cmd_Copy_S8(DG1)
        ElseIf e.KeyCode = Keys.F5 And DG1_Type = 1 Then
            Cmd_Copy_S1(DG1, SDate)
        ElseIf e.KeyCode = Keys.F5 And DG1_Type = 2 Then
            Cmd_Copy_S6(DG1)
        ElseIf e.KeyCode = Keys.F6 And DG1_Type = 0 Then
            ' Totals 1 and 2 are recomputed and the form marked changed only when the cut or paste
            ' helper returns True.
            If Cmd_Cut_S8(DG1) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F6 And DG1_Type = 1 Then
            If Cmd_Cut_S1(DG1, SDate) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F6 And DG1_Type = 2 Then
            If Cmd_Cut_S6(DG1) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 And DG1_Type = 0 Then
            If Cmd_Past_S8(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 And DG1_Type = 1 Then
            If Cmd_Past_S1(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 And DG1_Type = 2 Then
            If Cmd_Past_S6(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row with no confirmation, then recomputes both totals.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press stops the grid's own Enter move down a row, so the CCell
            ' navigation below is the only move.
            e.SuppressKeyPress = True

            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                If DG1_Type = 1 Then
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                    End If
                End If
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' Lets pending window messages, such as the cell change above, be processed before the
            ' handler returns.
            Application.DoEvents()
        End If
    End Sub

End Class
