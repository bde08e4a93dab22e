' Right-clicks on the grid and on two label pairs set up one shared popup menu, PopMnu, showing
' only the entries that fit what was clicked. Each handler then stores the target's record number
' in T_NumRec and its code in tCode (the grid also sets tGroup), and the menu-item handlers open
' other forms that can read those shared fields. Every menu action opens its form modeless when
' Users_Check(10) is True and modal otherwise. The key-press handlers limit what some text boxes
' accept.
Imports System.Data.SqlClient

Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' When the click hits no row, HitTest gives RowIndex -1, so the current row is used
        ' instead.
        If R < 0 Then R = DG.CurrentRow.Index
        ' The menu acts on the row under the mouse. Rows with an empty code in column 2 get no
        ' menu.
        If DG.Item(2, R).Value = "" Then
            Exit Sub
        End If

        ' The grid menu shows ToolStripMenuItem2 and the Edit_E/Move_E pair and hides the account
        ' and customer entries.
        If e.Button = MouseButtons.Right Then
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            PopMnu.Show(MousePosition.X(), MousePosition.Y())
            ' When DatabaseType is True the lookup uses the SqlClient command with a named @Code
            ' parameter. Otherwise it uses AccessCmd with a "?" placeholder that is bound by
            ' position.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                ' The shared command's parameters are cleared right after execution, so later
                ' queries on the same command don't inherit @Code.
                GSQLCmd.Parameters.Clear()
                GDR.Read()
                ' A matching row sets T_NumRec. With no match it is set to 0.
                If GDR.HasRows = True Then
                    T_NumRec = GDR("Number")
                Else
                    T_NumRec = 0
                End If
                ' The shared reader is closed before leaving, so the next query on this command
                ' can open its own reader.
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("?", CStr(DG.Item(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessCmd.Parameters.Clear()
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    T_NumRec = AccessDR("Number")
                Else
                    T_NumRec = 0
                End If
                AccessDR.Close()
            End If
            ' tCode comes from column 2 and tGroup from column 1 of the clicked row.
            tCode = DG.Item(2, R).Value
            tGroup = DG.Item(1, R).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, SalesMan.KeyPress, ACombo1.KeyPress, Text1.KeyPress, Note.KeyPress, RMoney.KeyPress, CCode.KeyPress, Customer.KeyPress
        ' Typed apostrophes are dropped in every text box listed above.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress, SCode.KeyPress
        ' And binds tighter than Or, so this accepts backspace (8), minus (45), or digits 48 to
        ' 57. For example, "7" (55) passes and "a" (97) is rejected.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SolH.KeyPress, Discount.KeyPress
        ' This is the same filter as the integer fields, but it also accepts the period (46), so
        ' values such as 12.5 can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' With NumCode at 0 the labels show no menu.
        If NumCode = 0 Then
            Exit Sub
        End If
        If e.Button = MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ' The account menu shows EditAC/MoveAC and the separator and hides the stock and
            ' customer entries.
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False

            PopMnu.Show(MousePosition.X(), MousePosition.Y())
            ' The account record number and the code typed in SCode become the shared target for
            ' the menu actions.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label8.MouseDown
        If NCustomer = 0 Then
            Exit Sub
        End If
        If e.Button = MouseButtons.Right Then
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
            PopMnu.Show(MousePosition.X(), MousePosition.Y())
            ' For customers, the target is NCustomer and the text of CCode.
            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' Any error in the setup or in showing the form is ignored, and execution goes on to the
        ' next statement.
        On Error Resume Next
        Dim O As New FrmAN1
        tCodeR = ""
        ' Slot 0 of Is_Save and New_Edit is reset before FrmAN1 is shown. The customer editor uses
        ' slot 1 and the stock editor uses slot 3.
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim O As New FrmAA2

        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
            ' The form is disposed once the modal dialog closes.
            O.Dispose()
        End If
    End Sub
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        Dim O As New FrmAN5
        tCodeR = ""
        Is_Save(1) = False
        New_Edit(1) = Users_CheckL(2)
        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim O As New FrmAA7

        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
        End If
    End Sub
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim O As New FrmBN1
        Is_Save(3) = False
        ' The stock editor takes its New_Edit flag from Users_CheckL(12), not index 2.
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
        End If
    End Sub
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim O As New FrmBA44
        ' tMensure and tColor are emptied before FrmBA44 opens.
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            O.Show(Me)
        Else
            O.ShowDialog(Me)
        End If

    End Sub

End Class
