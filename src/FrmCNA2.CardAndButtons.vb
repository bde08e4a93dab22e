Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    '================================================================================

    '================================================================================
    Private Sub Check10_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Check10.CheckedChanged
        Dim X As String = List1.Text

        If X = List1.Items(0) Then
            CheckList(10) = Check10.Checked
        ElseIf X = List1.Items(1) Then
            ChkEmpList(60) = Check10.Checked
        ElseIf X = List1.Items(2) Then
            ChkEmpList(70) = Check10.Checked
        ElseIf X = List1.Items(3) Then
            ChkEmpList(80) = Check10.Checked
        ElseIf X = List1.Items(4) Then
            ChkEmpList(10) = Check10.Checked

        ElseIf X = List1.Items(5) Then
            CheckList(20) = Check10.Checked
        ElseIf X = List1.Items(6) Then
            CheckList(30) = Check10.Checked
        ElseIf X = List1.Items(7) Then
            CheckList(40) = Check10.Checked
        ElseIf X = List1.Items(8) Then
            CheckList(50) = Check10.Checked
        ElseIf X = List1.Items(9) Then
            ChkEmpList(100) = Check10.Checked
        ElseIf X = List1.Items(10) Then
            CheckList(60) = Check10.Checked
        ElseIf X = List1.Items(11) Then
            CheckList(70) = Check10.Checked
        ElseIf X = List1.Items(12) Then
            CheckList(80) = Check10.Checked
        ElseIf X = List1.Items(13) Then
            CheckList(90) = Check10.Checked
        ElseIf X = List1.Items(14) Then
            CheckList(100) = Check10.Checked
        ElseIf X = List1.Items(15) Then
            CheckList(110) = Check10.Checked
        ElseIf X = List1.Items(16) Then
            CheckList(120) = Check10.Checked
        ElseIf X = List1.Items(17) Then
            CheckList(130) = Check10.Checked
        ElseIf X = List1.Items(18) Then
            ChkEmpList(90) = Check10.Checked
        ElseIf X = List1.Items(25) Then
            ChkEmpList(30) = Check10.Checked
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Check11_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Check11.CheckedChanged
        Dim X As String = List1.Text

        If X = List1.Items(5) Then
            ChkEmpList(19) = Check11.Checked
        ElseIf X = List1.Items(15) Then
            ChkEmpList(18) = Check11.Checked
        ElseIf X = List1.Items(17) Then
            CheckList(120) = Check11.Checked
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Check12_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Check12.CheckedChanged
        Dim X As String = List1.Text

        If X = List1.Items(5) Then
            ChkEmpList(20) = Check12.Checked
        End If
    End Sub
    '================================================================================
    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles List1.SelectedIndexChanged
        Checks()
    End Sub
    '================================================================================
    ''' <summary>
    ''' Shows the rights of the List1 category in Check1 to Check12. Box K shows the slot that its
    ''' CheckedChanged handler writes for that category: Slots lists them in box order, "C" for
    ''' CheckList and "E" for ChkEmpList, "first*count" for a run of slots. Boxes past the
    ''' category's slots are hidden. Setting Checked runs those handlers, which write the same
    ''' value back. DaysEdit shows the category's EditDays entry, the EditDay that its cards pass
    ''' to Check_For_Edit (categories 6 to 18 give 0 to 12, categories 25 to 28 give 13 to 16);
    ''' for the other categories it is hidden.
    ''' </summary>
    Private Sub Checks()
        On Error Resume Next
        Dim Slots() As String = {"C1*10", "E51*10", "E61*10", "E71*10", "E1*10", "C11*10 E19 E20", "C21*10", "C31*10", "C41*10", "E91*10",
                                 "C51*10", "C61*10", "C71*10", "C81*10", "C91*10", "C101*10 E18", "C111*10", "C121*10 C120", "E81*10",
                                 "C131*4", "C135*4", "C139*4", "E46*4", "C143*4", "C147*4", "E21*10", "E31*5", "E36*5", "E41*5",
                                 "C151*2", "C153*2", "E11*2", "C155*2", "C157*2", "C159*2", "C161*2", "C163*2", "C165*2", "E13*2", "E15*2",
                                 "C167", "C169", "C168", "E17"}
        Dim Boxes() As CheckBox = {Check1, Check2, Check3, Check4, Check5, Check6, Check7, Check8, Check9, Check10, Check11, Check12}
        Dim Index As Integer = List1.SelectedIndex
        Dim K As Integer = 0
        If Index >= 0 And Index <= UBound(Slots) Then
            For Each Part As String In Slots(Index).Split(" ")
                Dim First As Integer = Val(Mid(Part, 2))
                Dim Count As Integer = 1
                If Part.Contains("*") Then Count = Val(Part.Substring(Part.IndexOf("*") + 1))
                For J As Integer = First To First + Count - 1
                    Boxes(K).Visible = True
                    If Part.StartsWith("C") Then Boxes(K).Checked = CheckList(J) Else Boxes(K).Checked = ChkEmpList(J)
                    K += 1
                Next J
            Next
        End If
        For J As Integer = K To 11
            Boxes(J).Visible = False
        Next J
        '=================================================================================
        Dim Day As Integer = -1
        If Index >= 6 And Index <= 18 Then
            Day = Index - 6
        ElseIf Index >= 25 And Index <= 28 Then
            Day = Index - 12
        End If
        Label22.Visible = Day > -1 : DaysEdit.Visible = Day > -1
        If Day > -1 Then
            DaysEdit.Tag = Day
            DaysEdit.Text = Val(EditDays(Day))
        End If
    End Sub
    '================================================================================
    Private Sub Read_Card(ByVal Change As Boolean)
        On Error GoTo ReadFailed
        Read_To_DataSet("SELECT * FROM [Users] Where [Number] = " & NumRec, "Users", DS)
        Read_To_DataSet("SELECT * FROM [Emp_Users] Where [Number] = " & NumRec, "Emp_Users", DS)
        Read_To_DataSet("SELECT * FROM Others Where [Number] = " & NumRec, "Others", DS)

        If Change Then
            PassW = DS.Tables("Users").Rows(0).Item("PassWord").ToString
            UserName.Text = DS.Tables("Users").Rows(0).Item("UserName").ToString
            Check0.Checked = DS.Tables("Users").Rows(0).Item("Code").ToString
            OldPass.Clear() : NewPass.Clear()
        End If

        For I As Integer = 1 To 169
            CheckList(I) = DS.Tables("Users").Rows(0).Item("U" & Trim(Str(I))).ToString
        Next I

        For I As Integer = 1 To 100
            ChkEmpList(I) = DS.Tables("Emp_Users").Rows(0).Item("U" & Trim(Str(I))).ToString
        Next I
        '=================================================================================
        If DS.Tables("Others").Rows(0).Item("Text14").ToString <> "" Then
            EditDays = DS.Tables("Others").Rows(0).Item("Text14").ToString.Split(" ")
            If EditDays.Length < 18 Then ReDim Preserve EditDays(17)
            For I As Integer = 0 To 17
                If EditDays(I) = "" Then EditDays(I) = "0"
            Next I
        Else
            For I As Integer = 0 To 17
                EditDays(I) = "0"
            Next I
        End If
        '=================================================================================
        If OldPass.Text = PassW Then
            Label2.Enabled = True : NewPass.Enabled = True
        Else
            Label2.Enabled = False : NewPass.Enabled = False
        End If
        '=================================================================================
        If Check0.Checked Then
            Check0.Text = TConstants02(17)
        Else
            Check0.Text = TConstants02(18)
        End If
        '=================================================================================
        DS.Clear()
        List1.SelectedIndex = 0
        Checks()
        CmdSave.Enabled = True
        Exit Sub
ReadFailed:
        DS.Clear()
        If Change Then PassW = ""
        Label2.Enabled = False : NewPass.Enabled = False
        CmdSave.Enabled = False
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    '================================================================================
    Private Sub Users_List_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Users_List.SelectedIndexChanged
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Read_Card(True)
    End Sub
    '================================================================================
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        NumRec = 0
        PassW = "" : UserName.Clear()
        Check0.Checked = True : OldPass.Clear() : NewPass.Clear()
        For I As Integer = 1 To 169 : CheckList(I) = True : Next I
        For I As Integer = 1 To 100 : ChkEmpList(I) = True : Next I

        Label2.Enabled = True : NewPass.Enabled = True : CmdSave.Enabled = True
        List1.SelectedIndex = 0 : Checks() : UserName.Focus()
    End Sub
    '================================================================================
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Ok = True : S_Save()
        If Ok Then Read_Users() : Users_List.SelectedIndex = 0
    End Sub
    '================================================================================
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDel.Click
        If NumRec = Users_Number Then
            MsgBox(LMessage(92), MsgBoxStyle.Exclamation, STitle)

        ElseIf NumRec <> 0 Then
            If Check_Sync(True) Then Exit Sub
            Dim MsgA As Integer

            If Users_Check(1) Then
                MsgA = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
            Else
                MsgA = MsgBoxResult.Yes
            End If

            If MsgA = MsgBoxResult.Yes Then
                DeleteData("Users", " Where [Number] = " & NumRec)
                DeleteData("Others", " Where [Number] = " & NumRec)
                DeleteData("Emp_Users", " Where [Number] = " & NumRec)
                DeleteData("Constants", " Where [Number] = " & NumRec)
                Read_Users() : Users_List.SelectedIndex = 0
            End If
        End If
    End Sub
    '================================================================================
    Private Sub CmdDel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CmdDel.MouseDown
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Right And NumRec = Users_Number Then
            PassW = OldPass.Text
            Label2.Enabled = True : NewPass.Enabled = True
        End If
    End Sub
    '================================================================================
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim FForm As New FrmUserA
        If FForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            T_NumRec = NumRec
            FForm.List_Id.SelectedIndex = FForm.List1.SelectedIndex
            NumRec = FForm.List_Id.Items(FForm.List_Id.SelectedIndex)

            Read_Card(False)

            NumRec = T_NumRec
        End If
    End Sub
    '================================================================================
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim ANSWER As Integer = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If ANSWER = MsgBoxResult.Cancel Then Exit Sub

            Ok = True : Me.Cursor = Cursors.WaitCursor
            If ANSWER = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default : SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If

    End Sub
    '================================================================================
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()

        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub
    '================================================================================
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Read_TConstants(1) : Read_TConstants(2)
        C_Labels() : Read_Users()
        Users_List.SelectedIndex = 0
    End Sub
    '================================================================================
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    '================================================================================
    Private Sub OldPass_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OldPass.TextChanged
        If OldPass.Text = PassW Then
            Label2.Enabled = True : NewPass.Enabled = True
        Else
            Label2.Enabled = False : NewPass.Enabled = False
        End If
    End Sub
    '================================================================================
    Private Sub UserName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles UserName.KeyPress, NewPass.KeyPress, OldPass.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '================================================================================
    Private Sub DaysEdit_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DaysEdit.TextChanged
        EditDays(Val(sender.Tag)) = Val(sender.Text)
    End Sub
End Class
