Public Class FrmUserE
    Dim DS As New DataSet
    Public List_Id As New ListBox

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Text = LCommand(39)

        OK_Button.Text = LCommand(37)
        Cancel_Button.Text = LCommand(9)

        List1.Items.Clear()
        List_Id.Items.Clear()

        Read_To_DataSet("SELECT * FROM Users", "Users", DS)
        ' Both lists are filled in one pass, so a name's index in List1 matches its user number's
        ' index in List_Id; keep them in step.
        For I As Integer = 0 To DS.Tables("Users").Rows.Count - 1
            List_Id.Items.Add(DS.Tables("Users").Rows(I)("Number").ToString)
            List1.Items.Add(DS.Tables("Users").Rows(I)("UserName").ToString)
        Next
        DS.Clear()

        ' With no users this raises an error, which On Error Resume Next skips, leaving nothing
        ' selected.
        List1.SelectedIndex = 0
    End Sub
    Private Sub List1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles List1.MouseDoubleClick
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
