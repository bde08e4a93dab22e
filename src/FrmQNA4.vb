Public Class FrmQNA4
    Dim DS As New DataSet
#Region "Procedures and Functions"
    Private Sub Read_SNoInv(ByRef ACombo1 As ComboBox, ByRef CodeInv As Byte)
        On Error Resume Next
        ACombo1.Items.Clear()
        ACombo1.Sorted = 0
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where [T_UUID] = '0' And [Amount] = " & CodeInv & " And [Num] = 101 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        ' Emptied so these rows are not listed again when DS is filled for the next combo.
        DS.Clear()
        ACombo1.SelectedIndex = 0
    End Sub
#End Region
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Text = TVoucher04(22)
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)
        Option1.Text = TVoucher04(25)
        Option2.Text = TVoucher04(26)
        Label20.Text = TVoucher04(23) & " : "
        Label18.Text = TVoucher04(24) & " : "
        Group1.Text = " " & TVoucher04(22) & " "
        TDate.Value = Now.Date
        Option1.Checked = True
        Code3.Text = ""
        Name3.Text = ""
        ' OK stays off until a code matches an account.
        BtnOK.Enabled = 0
        Read_SNoInv(NoInv1, 46)
        Read_SNoInv(NoInv2, 49)
    End Sub
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        ' Yes closes with OK and No closes with Cancel. Cancel leaves the dialog open so the user
        ' can keep editing.
        Select Case MsgBox(LMessage(138), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            Case MsgBoxResult.Cancel
                Exit Sub
            Case MsgBoxResult.No
                DialogResult = DialogResult.Cancel
            Case MsgBoxResult.Yes
                DialogResult = DialogResult.OK
        End Select
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TDate.ValueChanged
        ' The date is only rechecked once an account name has been found; otherwise OK stays
        ' disabled.
        If Name3.Text <> "" Then BtnOK.Enabled = Not Check_For_Quarter(TDate.Value)
    End Sub

    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = DatabaseTypeEnum.Access Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' OK needs both a known account and Check_For_Quarter returning False for the
                ' chosen date.
                BtnOK.Enabled = Not Check_For_Quarter(TDate.Value)
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name3.Text = ""
                BtnOK.Enabled = 0
            End If
            ' DS is shared with Read_SNoInv, so lookup rows are cleared after each use.
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            BtnOK.Enabled = 0
        End If
    End Sub

    Private Sub Code3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA1a As New FrmALA01
            tCode = Code3.Text
            tName = Name3.Text
            Select Case FrmALA1a.ShowDialog(Me)
                Case DialogResult.OK, DialogResult.Yes
                    ' Setting the text raises TextChanged, which looks up the name and
                    ' re-evaluates OK.
                    Code3.Text = FrmALA1a.DG.Item(1, FrmALA1a.DG.CurrentRow.Index).Value
            End Select
        End If
    End Sub

    Private Sub Code3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Code3.KeyPress
        ' Only Backspace (8), '-' (45), '.' (46) and the digits 0-9 reach the box; every other key
        ' is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
End Class
