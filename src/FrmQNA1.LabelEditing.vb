' Lets a user allowed by Users_CheckL(0) right-click Label2 or Label24, edit that label's note and
' save it to Voucher.
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label24.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' EditLabel_Click later uses this Tag value as both array index and NumP.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditLabel.Click
        Dim s As String = TVoucher01(T_NumRec)
        s = InputBox(LMessage(36), STitle, s)
        ' Blank input, including Cancel, changes nothing.
        If s.Trim <> "" Then
            ' Doubled single quotes keep the text inside the SQL literal.
            Call Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & s.Trim.Replace("'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            TVoucher01(T_NumRec) = s.Trim
            Call C_Labels()
        End If
    End Sub
End Class
