' Lets the user pick an account by code and confirm it, and exposes that account's Number to the
' caller through NumCode2. Each edit of Code2 looks the code up in ACC_A, using SQL Server or
' Access depending on DatabaseType. Name2 is filled and BtnOK enabled only when a matching row
' with NoName false exists. F4 opens FrmAL1 as a picker whose chosen code is written back into
' Code2, which runs the lookup again. BtnOK asks for confirmation, then closes with the
' DialogResult the caller reads.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmQP6

    Dim DS As New DataSet
    Public NumCode2 As Integer = 0

    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter

    Private Sub FrmQP6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Code2.Text = ""
        Name2.Text = ""
        BtnOK.Enabled = False
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Style 3+32 gives Yes/No/Cancel buttons with a question icon. The result is 2 for Cancel,
        ' 6 for Yes and 7 for No, and Cancel leaves the dialog open.
        Dim tASK1 As Integer = MsgBox("هل أنت متأكد من التسديد ؟", 3 + 0 + 32, STitle)
        If tASK1 = 2 Then
        Else
            If tASK1 = 7 Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            ElseIf tASK1 = 6 Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
            Me.Close()
        End If
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            If DS.Tables.Contains("ACC_A") AndAlso DS.Tables("ACC_A").Rows.Count > 0 Then
                BtnOK.Enabled = True
                ' Val reads only a leading number, so a non-numeric Number gives 0.
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""
                NumCode2 = 0
                BtnOK.Enabled = False
            End If
            ' The shared table is emptied after each lookup so the next Fill does not add rows on
            ' top, keeping Rows(0) tied to the current code.
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
            BtnOK.Enabled = False
        End If
    End Sub

    Private Sub Code2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmAL1
            tCode = Code2.Text
            tName = Name2.Text
            Dim tASK As Integer = F.ShowDialog(Me)
            ' 1 and 6 are the OK and Yes dialog results.
            If tASK = 1 Or tASK = 6 Then
                Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub Code2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code2.KeyPress
        ' Only backspace (8), minus (45), period (46) and the digits 0-9 (48-57) get through, and
        ' any other key is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
