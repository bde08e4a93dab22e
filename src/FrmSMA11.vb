' A dialog that collects a date (RMoney), an account code (SCode) with its looked-up name (SName)
' and a Soler value, and reports OK or Cancel to the caller through DialogResult. Loading sets the
' captions, takes the code from Tag and sets Soler to 0, and these text assignments fire the
' change handlers. Each change re-checks BtnOK: it is disabled when Soler is nonzero and no name
' was found, and otherwise it is enabled only when Check_For_Quarter returns False for the date.
Imports System.Data
Public Class FrmSMA11
    Private DS As New DataSet()
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = TInvoices11(103)
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)

        Label18.Text = TInvoices11(104) & " : "
        Label1.Text = TInvoices11(105) & " : "
        Label20.Text = TInvoices11(106) & " : "
        Group1.Text = " " & TInvoices11(103) & " "

        RMoney.Value = Now.Date
        SName.Text = ""
        ' Assigning the code fires SCode_TextChanged, so the account name is looked up as the form
        ' opens.
        SCode.Text = Me.Tag
        Soler.Text = 0
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' AbortRetryIgnore (2) plus OkCancel (1) gives style 3, the Yes/No/Cancel buttons: Cancel
        ' keeps the dialog open, No closes it as Cancel, and Yes closes it as OK.
        Dim ST1 As Integer = MsgBox(LMessage(176), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
        If ST1 = MsgBoxResult.Cancel Then
            Exit Sub
        ElseIf ST1 = MsgBoxResult.No Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ElseIf ST1 = MsgBoxResult.Yes Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RMoney_ValueChanged(sender As Object, e As EventArgs) Handles RMoney.ValueChanged
        If Val(Soler.Text) <> 0 And SName.Text = "" Then
            BtnOK.Enabled = False
        Else
            BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
        End If
    End Sub

    Private Sub Soler_TextChanged(sender As Object, e As EventArgs) Handles Soler.TextChanged
        If Val(Soler.Text) <> 0 And SName.Text = "" Then
            BtnOK.Enabled = False
        Else
            BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        ' A runtime error in this handler is skipped, and execution resumes at the following
        ' statement.
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = 1 Then
                ' Quotes are doubled so the code stays inside the SQL literal; type 1 compares
                ' NoName with a Boolean, and other types compare it with the text 'False'.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                If Val(Soler.Text) <> 0 Then
                    BtnOK.Enabled = False
                Else
                    BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
                End If
            End If
            ' The shared table is emptied after each lookup, so a later Rows(0) cannot return a
            ' row left over from an earlier code.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            If Val(Soler.Text) <> 0 Then
                BtnOK.Enabled = False
            Else
                BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            ' F4 opens the FrmALA01 picker only when Users_CheckL(1) is True. tCode and tName hand
            ' over the current values, and column 1 of the chosen row becomes the new code, which
            ' runs the lookup again.
            If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
                Dim FForm1 As New FrmALA01()
                tCode = SCode.Text
                tName = SName.Text
                Dim ddr As DialogResult = FForm1.ShowDialog(Me)
                If ddr = System.Windows.Forms.DialogResult.OK Or ddr = System.Windows.Forms.DialogResult.Yes Then
                    SCode.Text = FForm1.DG(1, FForm1.DG.CurrentRow.Index).Value
                End If
                FForm1.Dispose()
            End If
        End If
    End Sub

    Private Sub SCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SCode.KeyPress
        ' Only backspace (8), minus (45), period (46) and the digits 48–57 get through; every
        ' other key is marked handled.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
