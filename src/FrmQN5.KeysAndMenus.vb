' Gives the form's code, amount and text fields their keyboard and right-click behaviour. Enter
' sends a Tab keystroke to move focus on. F4, when the Users_CheckL permission allows it, opens a
' lookup dialog after copying field values into shared variables, then copies a column of the
' dialog grid's current row back into the field. KeyPress filters limit which characters each
' field accepts. Right-clicking a label with a nonzero record number shows PopMnu with either
' account or customer items, and the menu handlers open edit or movement forms, modeless or modal
' depending on Users_Check(10).
Partial Public Class FrmQN5
    Inherits System.Windows.Forms.Form

    Private Sub Code3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        ' On Error Resume Next also covers a dialog that closes with no current grid row: the
        ' failing assignment is skipped and Code3 keeps its text.
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmAL1
            ' These shared values are assigned before ShowDialog, so they are in place while the
            ' dialog runs.
            tCode = Code3.Text : tName = Name3.Text
            i = F.ShowDialog(Me)
            ' vbOK and vbYes equal DialogResult.OK (1) and DialogResult.Yes (6), so either result
            ' accepts the row; column 1 of that row becomes the code.
            If i = vbOK Or i = vbYes Then
                Code3.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmAL5
            tCode = CCode.Text : tName = Customer.Text
            i = F.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub SNumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And (Users_CheckL(51) = True Or Users_CheckL(61) = True) Then
            Dim F As New FrmSL1
            tGroup = CCode.Text : tCodeR = Customer.Text : tCode = Code1.Text : tName = Name1.Text : gStr = SNumInv.Text
            ' Only OK is accepted here; Yes leaves both fields unchanged.
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 2 fills the visible text, while column 0 goes to NumInv, so the two can
                ' come from the same row.
                SNumInv.Text = F.DG(2, F.DG.CurrentRow.Index).Value
                NumInv = F.DG(0, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub NumDoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, NumDoc.KeyPress, SNumInv.KeyPress, RMoney.KeyPress, RDate.KeyPress, PDate.KeyPress, SType.KeyPress, EmDate.KeyPress, EnDate.KeyPress
        ' Setting Handled suppresses the apostrophe, so these boxes never receive that character.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress, Code3.KeyPress, CCode.KeyPress
        ' Accepted codes are 8 (Backspace), 45 ('-') and 48–57 ('0'–'9'). For example, 'A' (65) is
        ' dropped and '7' (55) is kept.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Amount.KeyPress
        ' Like the code filter, with 46 ('.') added for decimal amounts.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        ' A zero record number exits before the menu is shown and before T_NumRec and tCode are
        ' changed.
        If NumCode1 = 0 Then
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        ' This runs for any mouse button, so a left click also records the record number and code
        ' that the menu items use.
        T_NumRec = NumCode1 : tCode = Code1.Text
    End Sub

    Private Sub Label10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
        If NumCode2 = 0 Then
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NumCode2 : tCode = Code2.Text
    End Sub

    Private Sub Label20_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label20.MouseDown
        If NumCode3 = 0 Then
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NumCode3 : tCode = Code3.Text
    End Sub

    Private Sub Label22_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label22.MouseDown
        ' The customer label shows the customer items and ToolStripMenuItem2 and hides the account
        ' items and the separator.
        If NCustomer = 0 Then
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NCustomer : tCode = CCode.Text
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F As New FrmAN1
        tCodeR = ""
        ' Slot 0 of Is_Save and New_Edit serves the account editor, and slot 1 serves the customer
        ' editor further down. Both are reset before the form opens.
        Is_Save(0) = False : New_Edit(0) = Users_CheckL(2)
        ' When Users_Check(10) is True, the form opens modeless and this handler returns at once;
        ' otherwise it blocks until the form closes.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmAA2
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        Dim F As New FrmAN5
        tCodeR = ""
        Is_Save(1) = False : New_Edit(1) = Users_CheckL(2)
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim F As New FrmAA7
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
End Class
