' Right-clicking Label2 or Label24, when Users_CheckL(0) allows, stores the label's Tag in
' T_NumRec and opens CMnu; EditLabel then edits that record's note, saves it to Voucher and
' refreshes through C_Labels.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label24.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And mdlConnection.Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub


    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim xNote As String
        xNote = TVoucher01(T_NumRec)
        xNote = InputBox(LMessage(36), STitle, xNote)
        ' Blank or cancelled input changes nothing.
        If xNote.Trim <> "" Then
            ' Single quotes are doubled so the note stays inside the SQL string literal.
            Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & xNote.Trim.Replace("'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            TVoucher01(T_NumRec) = xNote.Trim
            C_Labels()
        End If
    End Sub

End Class
