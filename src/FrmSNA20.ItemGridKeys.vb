' Handles keyboard and mouse input for the customer phone field and the item grid DG1, which is
' edited through two floating editors, Text1 and ACombo1. Grid function keys and double-clicks
' choose an action by the current column: fill ACombo1 and show it with Activation_Item(1), open
' Activation_FrmBL1 or FrmPriceA, or copy, cut, paste and delete rows. Enter in the grid or in
' either editor commits through PSetCellValue(LastCol, LastRow), returns focus to DG1 and moves to
' the column CCell gives, wrapping to the next row when CCell returns -1. Shared state includes
' LastCol, LastRow, bDoNotEdit, Discount, CCode and the gStr, gStr1, tCode, tSolM and tMoney
' fields read by FrmPriceA. Because of On Error Resume Next, a failing statement in most handlers
' is skipped and the handler carries on with the next one.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Private Sub CustomerMobile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustomerMobile.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And CustomerMobile.Text <> "" Then
            ' Single quotes are doubled so the typed phone stays inside the SQL string literal,
            ' e.g. 05'1 becomes 05''1.
            Dim Phone As String = Replace(CustomerMobile.Text, "'", "''")
            ' A row matches if the phone equals any of the three phone columns, and only the first
            ' returned row is used below.
            Dim SQL As String = "SELECT * FROM [ACC_B] Where [Phone1] = '" & Phone & "' Or [Phone2] = '" & Phone & "' Or [Phone3] = '" & Phone & "'"
            Read_To_DataSet(SQL, "ACC_B", DS)
            ' The caption is reset before the lookup, so when nothing matches it shows no identity
            ' value from an earlier customer.
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' Identity becomes the Discount only when no discount is set yet and Identity is
                ' strictly between 0 and 100. With Discount 0 and Identity "15", Discount becomes
                ' 15, while "100", "0" or text leaves it at 0. A non-zero Discount is never
                ' overwritten here.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                    Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                End If
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                ' The Tag stays empty unless Users_EmpChk(76) is true, so the tooltip set at the
                ' end is blank for other users.
                If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
            Else
                ' When nothing matches, the code, name and balance are cleared so the previous
                ' customer's values are not kept.
                CCode = ""
                Customer.Text = ""
                CustomerBalance.Text = ""
            End If
            ' Cleared only after every needed value has been copied into the controls.
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' The timer starts only on the first character typed into column 4, and only when
        ' Users_Check(23) is false. Later characters do not restart it.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer disables itself first so Check_Wafa runs once per start, using whatever Text1
        ' holds when the tick fires.
        Timer1.Enabled = False
        Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edited value is written to LastCol and LastRow before focus moves, because
                ' moving the current cell would no longer point at the edited cell.
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                ' CCell gives the next column to visit. A result of -1 means the row is finished,
                ' so the cursor moves to the next row at column CCell(DG1, -1).
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' In the new row, a blank column 0 takes the row above's value. Column 1 is
                    ' copied the same way, but only when POS_Rec.SGroup is non-empty.
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' discarded.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                ' Focus must be back on DG1 before SendKeys, or the arrow key would go to Text1
                ' again.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Up and Down are not handled here, so they keep the combo's own behaviour.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' This empty branch matches every key when CodeInv = 8 and POS_Rec.Check(23), so none
            ' of the branches below run. F1 and F4 on columns 2 to 4 both call Activation_FrmBL1
            ' and differ only in the last argument: 1 for F1, 0 for F4.
            If CodeInv = 8 And POS_Rec.Check(23) Then
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 And POS_Rec.Check(11) Then : pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 And POS_Rec.Check(11) Then
                ' F3 copies the same column from the row above. The RowIndex > 0 check skips the
                ' first row, which has no row above.
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) Then
                ' Each picker follows the same order: load the ACombo1 list, show it with
                ' Activation_Item(1), then preselect the cell's current value.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) And Users_Check(35) Then
                ' Columns 5 and 6 also require Users_Check(35).
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) Then
                ' The column 7 list is loaded for the item in column 2. Without Users_Check(35),
                ' the InputBox branch below handles column 7 instead.
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) = False Then
                ' Mid keeps at most the first 30 characters. Cancel returns an empty string, which
                ' leaves the cell unchanged.
                Dim tStr As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
                If tStr <> "" Then
                    DG1(7, DG1.CurrentRow.Index).Value = tStr
                    ' After a typed value, the cursor moves to the next column. There is no wrap
                    ' to the next row here, unlike the Enter path.
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) Then
                ' Column 9's list depends on the item in column 2.
                Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" _
                    And DG1.CurrentCell.ColumnIndex = 11 And POS_Rec.Check(11) Then
                Dim PriceForm As New FrmPriceA
                ' FrmPriceA receives its inputs through these shared fields, so they must be set
                ' before ShowDialog.
                gStr = DG1(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1(9, DG1.CurrentRow.Index).Value
                tCode = SCode
                tSolM = SolM
                tMoney = SMoney
                If PriceForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The price is parsed from the chosen List1 text through CutS and Val, so
                    ' non-numeric text gives 0. Sum_Qty then recalculates from this cell.
                    DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) Then
                ' Unlike the other columns, column 16 is gated by POS_Rec.Check(6) rather than
                ' Check(11).
                Read_Text(ACombo1, "Stock_G", "Note")
                Activation_Item(1)
                ACombo1.Text = DG1(16, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F5 And POS_Rec.Check(11) Then
                ' Copy needs POS_Rec.Check(11), while cut, paste and delete need Check(10).
                Call Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 And POS_Rec.Check(10) Then
                ' Totals are recalculated only when the cut or paste call returns True.
                If Cmd_Cut_S1(DG1, SDate) Then SumNumbers(1, False)
            ElseIf e.KeyCode = Keys.F7 And POS_Rec.Check(10) Then
                If Cmd_Past_S1(DG1, False) Then SumNumbers(1, False)
            ElseIf e.KeyCode = Keys.F8 And POS_Rec.Check(10) Then
                ' F8 deletes the current row with no confirmation, then recalculates the totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False)

            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move and the KeyPress event, so
                ' DG1_KeyPress never passes Enter to pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' Lets pending window messages, such as the move to the new cell, be processed
                ' before the handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyUp
        ' Runs after every key release while rows exist, including arrow and function keys.
        If DG1.RowCount > 0 Then Call Add_To_DG0()
    End Sub
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' The same lock as in DG1_KeyDown: no picker opens while it applies.
        If CodeInv = 8 And POS_Rec.Check(23) Then Exit Sub
        ' Double-clicks on the header row (RowIndex -1), or with no current cell, are ignored.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' The column-to-action mapping matches F4 in DG1_KeyDown, including the 0 last argument to
        ' Activation_FrmBL1 on columns 2 to 4.
        If DG1.CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Not Users_Check(35) Then
            ' As with F4, the typed value is cut to 30 characters and an empty result leaves
            ' column 7 unchanged.
            Dim tStr As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If tStr <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = tStr
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 And POS_Rec.Check(11) Then
            Dim PriceForm As New FrmPriceA
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode
            tSolM = SolM
            tMoney = SMoney
            If PriceForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) Then
            Read_Text(ACombo1, "Stock_G", "Note")
            Activation_Item(1)
            ACombo1.Text = DG1(16, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click first runs Add_To_DG0. Then, if bDoNotEdit is set, the pending editor value is
        ' committed to LastCol and LastRow, so clicking away keeps the edit where Escape would
        ' discard it.
        Add_To_DG0()
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Each typed character goes to pEditGrid with the current cell. F2 reaches the same
        ' routine with Chr(0) instead of a character.
        If DG1.RowCount > 0 Then pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
End Class
