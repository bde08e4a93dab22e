' A dialog for choosing an account by its code and confirming a payment against it. Each edit to
' the code box runs a lookup in ACC_A for rows whose NoName flag is false. A match shows the
' account's name, stores its Number in NumCode2 and enables OK. When the dialog closes, the caller
' reads DialogResult and NumCode2.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmQP5
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the matched row's Number, or 0 when nothing matches; it is public so the caller can
    ''' read it after the dialog closes.
    ''' </summary>
    Public NumCode2 As Integer = 0
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    Private Sub FrmQP5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Code2.Text = "" : Name2.Text = ""
        BtnOK.Enabled = False
    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Yes closes with OK and No closes with Cancel, while Cancel leaves the dialog open for
        ' editing.
        Dim G As Integer = MsgBox("هل أنت متأكد من التسديد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
        If G = vbCancel Then
        Else
            If G = vbNo Then
                DialogResult = Windows.Forms.DialogResult.Cancel
            ElseIf G = vbYes Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
            Me.Close()
        End If
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Code2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                ' The Access query uses a positional placeholder and a Boolean literal instead of
                ' the SQL Server query's named parameter and 'False' string.
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", Code2.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            With DS.Tables("ACC_A")
                If DS.Tables.Contains("ACC_A") AndAlso .Rows.Count > 0 Then
                    BtnOK.Enabled = True
                    ' Only the first matching row is used.
                    NumCode2 = Val(.Rows(0)("Number").ToString)
                    Name2.Text = .Rows(0)("Name").ToString
                Else
                    Name2.Text = "" : NumCode2 = 0
                    BtnOK.Enabled = False
                End If
                ' Fill appends rows to the same table, so clearing it stops an earlier match from
                ' staying at Rows(0) on the next lookup.
                .Clear()
            End With
        Else
            Name2.Text = "" : NumCode2 = 0
            BtnOK.Enabled = False
        End If
    End Sub
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmAL1()
            tCode = Code2.Text : tName = Name2.Text
            Dim G As Integer = F.ShowDialog(Me)
            ' Results 1 (OK) and 6 (Yes) copy column 1 of the picker's current row into Code2,
            ' which starts a new lookup.
            If G = 1 Or G = 6 Then Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            F.Dispose()
        End If
    End Sub
    Private Sub Code2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code2.KeyPress
        ' Allows backspace (8), minus (45), period (46) and digits (48–57); And binds tighter than
        ' Or, so the digit range is grouped correctly.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
