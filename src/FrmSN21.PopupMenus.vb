' Right-clicking the code labels or the customer labels opens one shared popup menu, PopMnu, with
' only the items for that record kind made visible, and stores the record number and code text in
' the shared fields T_NumRec and tCode. Each menu item's click handler then opens another form,
' first resetting shared flags or text fields so that form starts from a known state. When
' Users_Check(10) holds, the form opens modeless; otherwise it opens modal and blocks this form
' until it closes.
Option Strict Off
Option Explicit On

Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' With NumCode at zero the handler exits before any item visibility changes, so no menu
        ' appears.
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False

            ' The separator stays visible for this menu but is hidden in the customer menu, which
            ' shows ToolStripMenuItem4 instead.
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' These values are kept in shared fields so the record chosen at right-click outlives
            ' this handler.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseDown, Label9.MouseDown
        ' Same pattern as the code labels, guarded by NCustomer and taking the code from CCode.
        If NCustomer = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True

            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next

        Dim mForm As New FrmAN1

        tCodeR = ""
        ' Slot 0 of Is_Save and New_Edit belongs to this item; the customer item uses slot 1 and
        ' Edit_E uses slot 3, so the indices must stay distinct.
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)  '--New Or Edit
        If Users_Check(10) Then 'ADMIN
            mForm.Show()
        Else
            ' Show and ShowDialog get no owner here, unlike the Move handlers, which pass Me.
            mForm.ShowDialog()
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim mForm As New FrmAA2

        If Users_Check(10) Then 'ADMIN
            mForm.Show(Me)
        Else
            mForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next

        Dim mForm As New FrmAN5

        tCodeR = ""
        Is_Save(1) = False
        New_Edit(1) = Users_CheckL(2)  '--New Or Edit
        If Users_Check(10) Then 'ADMIN
            mForm.Show()
        Else
            mForm.ShowDialog()
        End If
    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim mForm As New FrmAA7

        If Users_Check(10) Then 'ADMIN
            mForm.Show(Me)
        Else
            mForm.ShowDialog(Me)
        End If
    End Sub
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim mForm As New FrmBN1

        Is_Save(3) = False
        ' New_Edit takes permission 12 here, where the two other edit items use permission 2.
        New_Edit(3) = Users_CheckL(12)  '--New Or Edit
        If Users_Check(10) Then 'ADMIN
            mForm.Show()
        Else
            mForm.ShowDialog()
        End If
    End Sub
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim mForm As New FrmBA44

        ' Both fields are cleared so the opened form does not pick up values left from an earlier
        ' use.
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then 'ADMIN
            mForm.Show(Me)
        Else
            mForm.ShowDialog(Me)
        End If
    End Sub
End Class
