' Cancel closes the form, and Text1 keystrokes are filtered by the type code at the same index in
' Types_List as the List1 selection.
Partial Public Class FrmFilterE
    Inherits System.Windows.Forms.Form

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        If Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "Q" Then
            ' For type "N" or "Q", only backspace (8), minus (45), period (46) and digits (48–57)
            ' get through.
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
            Exit Sub
        End If

        ' Other types accept every key except the apostrophe.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
