' Lets the user rename the current voucher label: the trimmed input replaces the voucher's note in
' the language column and the matching captions in the List table, then updates the in-memory
' caption and redraws the labels.
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditLabel.Click
        Dim Msg, Title, Response As String
        Msg = TVoucher03(T_NumRec) ' Set prompt.
        Title = STitle ' Set title.
        Response = InputBox(LMessage(36), Title, Msg, -1, -1)
        ' Cancel and spaces-only input both leave everything unchanged.
        If Response.Trim = "" Then Exit Sub ' User chose Cancel.
        Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & Replace(Response.Trim, "'", "''") & "'", " Where [Number] = 3 And " & _
                "[NumP] = " & T_NumRec)

        ' Rows are matched by the old caption still held in TVoucher03, so this must run before
        ' that entry is overwritten.
        Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(Response.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(Response.Trim, "'", "''") & "', " & _
                        "[Def_Field_Caption2] = '" & Replace(Response.Trim, "'", "''") & "'", _
                        " Where [Table_Number] = 12 And " & _
                        "[Field_Caption1] = '" & Replace(TVoucher03(T_NumRec), "'", "''") & "'")
        TVoucher03(T_NumRec) = Response.Trim
        C_Labels()
    End Sub
End Class
