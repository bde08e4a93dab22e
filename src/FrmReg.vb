''' <summary>
''' Registration details asked by FrmAbout (CmdReg): user, company, phone, e-mail and the
''' registration ID that the vendor gives. This dialog only collects the text; FrmAbout compares
''' PCode with the ID of this computer and keeps the licence check to itself.
''' </summary>
Public Class FrmReg

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        UserName.Focus()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        UserName.Text = UserName.Text.Trim
        Company.Text = Company.Text.Trim
        Phone.Text = Phone.Text.Trim
        EMail.Text = EMail.Text.Trim
        PCode.Text = PCode.Text.Trim
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
