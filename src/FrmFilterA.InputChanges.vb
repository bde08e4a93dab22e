' Keeps four parallel lists (types, fields, values, operators) aligned with the row chosen in
' List1, and writes edits from the value and operator controls back into that row. Choosing a row
' rebuilds the operator choices from the row's type code and then loads List2 for it. Each editor
' handler overwrites the selected row's entry.
Partial Public Class FrmFilterA
    Inherits System.Windows.Forms.Form

    Private Sub List1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List1.SelectedIndexChanged
        On Error Resume Next
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex
        Value_List.SelectedIndex = List1.SelectedIndex
        Equality_List.SelectedIndex = List1.SelectedIndex

        ' Every row gets two operators; types N, S, Q, D and R add four more, and only S adds a
        ' fifth.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(TAdditional02(3))
        ComboBox1.Items.Add(TAdditional02(4))
        If List1.SelectedIndex >= 0 AndAlso (Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S" Or Types_List.Items(List1.SelectedIndex) = "Q" Or Types_List.Items(List1.SelectedIndex) = "D" Or Types_List.Items(List1.SelectedIndex) = "R") Then
            ComboBox1.Items.Add(TAdditional02(5))
            ComboBox1.Items.Add(TAdditional02(6))
            ComboBox1.Items.Add(TAdditional02(7))
            ComboBox1.Items.Add(TAdditional02(8))
        End If
        If List1.SelectedIndex >= 0 AndAlso Types_List.Items(List1.SelectedIndex) = "S" Then
            ComboBox1.Items.Add(TAdditional02(9))
        End If
        ' Shows the row's saved operator again after the choices are rebuilt.
        ComboBox1.Text = Equality_List.Text
        If List1.SelectedIndex >= 0 Then Read_List2(List1.SelectedIndex)
    End Sub

    Private Sub List2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List2.SelectedIndexChanged
        On Error Resume Next
        ' With no row selected the index is -1, so the assignment raises and On Error Resume Next
        ' skips it.
        Value_List.Items(List1.SelectedIndex) = List2.Text
    End Sub

    Private Sub Date1_ValueChanged(sender As Object, e As EventArgs) Handles Date1.ValueChanged
        On Error Resume Next
        Value_List.Items(List1.SelectedIndex) = Date1.Value
    End Sub

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Value_List.Items(List1.SelectedIndex) = Text1.Text
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error Resume Next
        Equality_List.Items(List1.SelectedIndex) = ComboBox1.Text
    End Sub
End Class
