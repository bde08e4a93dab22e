''' <summary>
''' A small confirm dialog: Print, Enter and Escape set DialogResult to OK or Cancel and close it
''' for the caller to read. On load SolNet gets tColor, and any edit to SolNet or SolD refreshes
''' Balance.
''' </summary>
Public Class FrmSE2

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmSE2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FrmSE2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting SolNet.Text raises SolNet_TextChanged, so Balance is filled before the form
        ' shows.
        SolNet.Text = tColor
    End Sub

    Private Sub SolNet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolNet.TextChanged, SolD.TextChanged
        ' Val reads the leading number of each box. For example, SolD "100" minus SolNet "37.456"
        ' with Users_Digits 2 gives 62.544, which rounds to 62.54.
        Balance.Text = Math.Round(Val(SolD.Text) - Val(SolNet.Text), Users_Digits)
    End Sub
End Class
