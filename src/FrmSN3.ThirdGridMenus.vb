' Handles the third grid's right-click menu, the edit and move menu items, and keystroke filtering
' for several inputs on FrmSN3. A right-click on a row that has a code shows PopMnu. It then looks
' up that code's Number in Stock_A, using the SQL Server command when DatabaseType is True and the
' OLE DB command otherwise. It also sets T_NumRec, tCode and tGroup from that row. The edit and
' move items open FrmBN1 or FrmBA44, and Users_Check(10) decides whether each opens modeless or
' modal.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub DG3_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG3.MouseDown
        If DG3.RowCount = 0 Then Return
        Dim R As Integer = DG3.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 when the click misses every row, for example on a header, so the
        ' current row is used instead.
        If R < 0 Then R = DG3.CurrentRow.Index

        ' Rows with an empty code in column 2 get no menu and no lookup.
        If DG3.Item(2, R).Value = "" Then Return

        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG3.Item(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' T_NumRec is only assigned when a row matches; it is cleared above, so an unknown
                ' code leaves no number from a previous item.
                If GDR.HasRows Then T_NumRec = GDR("Number")
                ' The reader is closed before the shared command is used again, because a
                ' SqlClient connection normally allows only one open reader.
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("?", CStr(DG3.Item(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            End If
            tCode = DG3.Item(2, R).Value
            tGroup = DG3.Item(1, R).Value
        End If
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, Note.KeyPress, Text2.KeyPress, ACombo2.KeyPress, Text3.KeyPress, ACombo3.KeyPress
        ' An apostrophe is dropped from every one of these fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub SolOther_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolOther.KeyPress
        ' Only backspace (8), minus (45), period (46) and digits are accepted, so "-1.5" can be
        ' typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= Asc("0") And Asc(e.KeyChar) <= Asc("9")) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress
        ' Same filter without the period (46), so only whole numbers like "-12" can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= Asc("0") And Asc(e.KeyChar) <= Asc("9")) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub Edit_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim FBN As New FrmBN1
        Is_Save(3) = False
        New_Edit(3) = Users_CheckL(12)
        ' When Users_Check(10) is False, ShowDialog makes this handler wait until FrmBN1 closes.
        If Users_Check(10) = True Then
            FBN.Show(Me)
        Else
            FBN.ShowDialog(Me)
        End If
    End Sub
    Private Sub Move_E_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim FBa As New FrmBA44
        ' tMensure and tColor are emptied before FrmBA44 opens.
        tMensure = ""
        tColor = ""
        If Users_Check(10) = True Then
            FBa.Show(Me)
        Else
            FBa.ShowDialog(Me)
        End If
    End Sub
End Class
