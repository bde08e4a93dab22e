' Handles the grid and input events of this form. Double-clicking a cell opens an editor suited to
' its column, and clicks and key presses are passed on to the form's edit helpers. Right-clicking
' a row that has a code in column 5 shows a popup menu and looks that code up in ACC_A, leaving
' the result in T_NumRec and tCode. Key filters limit some boxes to digits, or digits and a dot,
' and keep apostrophes out of Text1 and ACombo1. The two menu handlers open other forms either
' modeless or modal, based on Users_Check(10).
Partial Public Class FrmSPE2
    Inherits System.Windows.Forms.Form

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        Dim Tmp As ComboBox
        ' Columns 5 and 6 send their value as the first or second argument of Activation_FrmAL1,
        ' while columns 2, 4 and 1 fill ACombo1 or TDate instead.
        If DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL1(DG(5, DG.CurrentRow.Index).Value, "", -1)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Activation_FrmAL1("", DG(6, DG.CurrentRow.Index).Value, -1)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            ' The combo is refilled through a local variable and assigned back, then set to the
            ' clicked cell's text, so editing starts from the current value.
            Tmp = ACombo1
            Read_Text(Tmp, "Stock_J", "Note")
            ACombo1 = Tmp
            Activation_Item(1)
            ACombo1.Text = DG(2, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Tmp = ACombo1
            Read_Text(Tmp, "ACC_K", "Type")
            ACombo1 = Tmp
            Activation_Item(1)
            ACombo1.Text = DG(4, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_Item(3)
            ' An empty date cell takes FPay's value instead.
            If DG(1, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = FPay.Value
            Else
                TDate.Value = DG(1, DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is set, a click first writes back the cell recorded in LastCol and
        ' LastRow through PSetCellValue.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' With the default style light green and alternate rows white, the rows show in
        ' alternating colors.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        Dim This_color As Color
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        If DG.RowCount = 0 Then Exit Sub
        ' HitTest returns -1 when the pointer is not over a row, so the current row is used
        ' instead.
        Dim HitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If HitRow < 0 Then HitRow = DG.CurrentRow.Index
        ' Rows with no code in column 5 get neither the menu nor the lookup.
        If DG(5, HitRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Adding an empty string turns a null cell into "", and doubling single quotes lets
            ' the code sit inside a SQL literal, so A'B becomes A''B.
            Dim SafeCode As String = Replace(DG(5, HitRow).Value & "", "'", "''")
            ' DatabaseType picks the connection for the same query: 0, 1 or 2, and any other value
            ' skips the lookup.
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SafeCode & "'"
                GDR = GSQLCmd.ExecuteReader()
                ' When no row matches, T_NumRec keeps its earlier value.
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SafeCode & "'"
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                ' MySQL treats a backslash as an escape, so backslashes are doubled before quotes,
                ' and a\b becomes a\\b.
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Replace(Replace(DG(5, HitRow).Value & "", "\", "\\"), "'", "''") & "'"
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
            End If
            ' tCode is set even when the lookup found nothing.
            tCode = DG(5, HitRow).Value
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub Code11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CPay.KeyPress, Code11.KeyPress
        ' Only backspace (8), minus (45) and the digits 48 to 57 get through, and every other key
        ' is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub SolNet_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolD.KeyPress, SolNet.KeyPress, Payment.KeyPress, Soler.KeyPress, Balance.KeyPress
        ' This is the same filter as above, plus the dot (46) for decimal amounts.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
            Exit Sub
        End If
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' Any error below is skipped and execution goes on with the next line.
        On Error Resume Next
        Dim AFrm As New FrmANE1
        ' Index 0 of Is_Save, New_Edit and GSearch is reset, and tCodeR is cleared, before the
        ' form is shown.
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(3)
        GSearch(0) = ""
        ' Show(Me) returns at once with the form owned by this one, while ShowDialog blocks until
        ' it closes.
        If Users_Check(10) = True Then
            AFrm.Show(Me)
        Else
            AFrm.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim AFrm As New FrmAAE2
        ' This makes the same modeless or modal choice as EditAC, without resetting shared state.
        If Users_Check(10) = True Then
            AFrm.Show(Me)
        Else
            AFrm.ShowDialog(Me)
        End If
    End Sub

End Class
