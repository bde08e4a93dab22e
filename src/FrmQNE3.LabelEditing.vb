' Renames the current voucher's label: the text is saved to the language-specific note and
' matching list captions, then the cached array and labels are refreshed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports ZXing
Imports System.Security
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim STxt As String = TVoucher03(T_NumRec)
        STxt = InputBox(LMessage(36), STitle, STxt)
        ' An empty or whitespace-only entry, including Cancel, leaves everything unchanged.
        If STxt.Trim <> "" Then
            Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & STxt.Trim.Replace("'", "''") & "'", " Where [Number] = 3 And [NumP] = " & T_NumRec)
            ' Matches rows on the old caption, so this must run before the array is overwritten
            ' below.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & STxt.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & STxt.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & STxt.Trim.Replace("'", "''") & "'", " Where [Table_Number] = 112 And [Field_Caption1] = '" & TVoucher03(T_NumRec).Replace("'", "''") & "'")
            TVoucher03(T_NumRec) = STxt.Trim
            C_Labels()
        End If
    End Sub
End Class
