' Keeps the parallel lists Types_List, Field_List, Value_List and Equality_List on the filter row
' chosen in List1. Choosing a row aligns them, rebuilds ComboBox1's operators for the row's type
' and calls Read_List2. Edits in the input controls then write back to the same index.
Partial Public Class FrmFilterE
    Inherits System.Windows.Forms.Form

    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        On Error Resume Next
        ' Aligning every list first lets Equality_List.Text below return this row's stored
        ' operator.
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex
        Value_List.SelectedIndex = List1.SelectedIndex
        Equality_List.SelectedIndex = List1.SelectedIndex
        ComboBox1.Items.Clear()

        ' Every type gets these two choices. Types N, S, Q, D and R add four more, and S adds one
        ' further, giving an S row seven.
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
        ' This runs after the items are rebuilt, so the row's stored operator is shown.
        ComboBox1.Text = Equality_List.Text

        Call Read_List2(List1.SelectedIndex)
    End Sub
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged
        On Error Resume Next
        ' With no row selected the index is -1, so the resulting error is skipped and nothing is
        ' stored.
        Value_List.Items(List1.SelectedIndex) = List2.Text
    End Sub
    Private Sub Date1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        On Error Resume Next
        Value_List.Items(List1.SelectedIndex) = Date1.Value
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Value_List.Items(List1.SelectedIndex) = Text1.Text
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error Resume Next
        Equality_List.Items(List1.SelectedIndex) = ComboBox1.Text
    End Sub

End Class
