Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    Private Sub Check10_CheckedChanged(sender As Object, e As EventArgs) Handles Check10.CheckedChanged

        Select Case List1.Text
            Case List1.Items(0) : CheckList(10) = Check10.Checked '                                            المشتريات
            Case List1.Items(1) : ChkEmpList(60) = Check10.Checked ' ادارة المخازن __________________________   شؤون الموردين
            Case List1.Items(2) : ChkEmpList(70) = Check10.Checked ' ادارة المخازن __________________________   الاصناف
            Case List1.Items(3) : ChkEmpList(80) = Check10.Checked ' ادارة المخازن __________________________   المخازن
            Case List1.Items(4) : ChkEmpList(10) = Check10.Checked ' ادارة المخازن __________________________   اوامر البيع
            Case List1.Items(5) : CheckList(20) = Check10.Checked '                                            المبيعات
            Case List1.Items(6) : CheckList(30) = Check10.Checked '                                            الشؤون المالية
            Case List1.Items(7) : CheckList(40) = Check10.Checked '                                            شؤون العملاء
            Case List1.Items(8) : CheckList(50) = Check10.Checked '                                            شؤون الموردين
            Case List1.Items(9) : ChkEmpList(100) = Check10.Checked '                                          شؤون طلبات المشتريات
            Case List1.Items(10) : CheckList(60) = Check10.Checked '                                           وحدات التكلفة
            Case List1.Items(11) : CheckList(70) = Check10.Checked '                                           شؤون الأصناف
            Case List1.Items(12) : CheckList(80) = Check10.Checked '                                           شؤون المخازن
            Case List1.Items(13) : CheckList(90) = Check10.Checked '                                           الضريبة المضافة
            Case List1.Items(14) : CheckList(100) = Check10.Checked '                                          طلبات المشتريات
            Case List1.Items(15) : CheckList(110) = Check10.Checked '                                          المعاملات
            Case List1.Items(16) : CheckList(120) = Check10.Checked '                                          الشؤون الإدارية
            Case List1.Items(17) : CheckList(130) = Check10.Checked '                                          شؤون الموظفين
            Case List1.Items(18) : ChkEmpList(90) = Check10.Checked '                                          عمليات خاصة
            Case List1.Items(25) : ChkEmpList(30) = Check10.Checked '                                          عمليات خاصة
        End Select

    End Sub

    Private Sub Check11_CheckedChanged(sender As Object, e As EventArgs) Handles Check11.CheckedChanged

        Select Case List1.Text
            Case List1.Items(5) : ChkEmpList(19) = Check11.Checked ' المبيعات ______________________________   مرتجع
            Case List1.Items(15) : ChkEmpList(18) = Check11.Checked ' المبيعات ______________________________   المعاملات
            Case List1.Items(17) : CheckList(120) = Check11.Checked '                                           شؤون الموظفين
        End Select

    End Sub

    Private Sub Check12_CheckedChanged(sender As Object, e As EventArgs) Handles Check12.CheckedChanged

        Select Case List1.Text
            Case List1.Items(5) : ChkEmpList(20) = Check12.Checked '                                           المبيعات
        End Select

    End Sub

    Private Sub List1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List1.SelectedIndexChanged

        Checks()

    End Sub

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

    Private Sub Read_Card(Change As Boolean)

        On Error GoTo ReadFailed
        Read_To_DataSet("SELECT * FROM [Users] Where [Number] = " & NumRec, "Users", DS) '                                                           جدول البرامج
        Read_To_DataSet("SELECT * FROM [Emp_Users] Where [Number] = " & NumRec, "Emp_Users", DS) '                                                   جدول البرامج
        Read_To_DataSet("SELECT * FROM Others Where [Number] = " & NumRec, "Others", DS) '                                                           جدول البرامج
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
        Next
        If DS.Tables("Others").Rows(0).Item("Text14").ToString <> "" Then
            EditDays = DS.Tables("Others").Rows(0).Item("Text14").ToString.Split(" "c)
            If EditDays.Length < 18 Then ReDim Preserve EditDays(17)
            For I As Integer = 0 To 17
                If EditDays(I) = "" Then EditDays(I) = "0"
            Next
        Else
            For I As Integer = 0 To 17
                EditDays(I) = "0"
            Next
        End If
        If OldPass.Text = PassW Then Label2.Enabled = True : NewPass.Enabled = True Else Label2.Enabled = False : NewPass.Enabled = False
        If Check0.Checked Then Check0.Text = TConstants02(17) Else Check0.Text = TConstants02(18)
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

    Private Sub Users_List_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Users_List.SelectedIndexChanged
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Read_Card(1)
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click

        NumRec = 0 : PassW = "" : UserName.Clear() : Check0.Checked = True
        OldPass.Clear() : NewPass.Clear()
        For I As Integer = 1 To 169 : CheckList(I) = True : Next
        For I As Integer = 1 To 100 : ChkEmpList(I) = True : Next
        Label2.Enabled = True : NewPass.Enabled = True : CmdSave.Enabled = True
        List1.SelectedIndex = 0
        Checks() : UserName.Focus()

    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click

        Ok = True
        S_Save()
        If Ok Then Read_Users() : Users_List.SelectedIndex = 0

    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        Dim Mg As Integer

        If NumRec = Users_Number Then MsgBox(LMessage(92), MsgBoxStyle.Exclamation, STitle) : Exit Sub
        If NumRec = 0 Then Exit Sub
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            Mg = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            Mg = vbYes
        End If
        If Mg = vbYes Then
            DeleteData("Users", " Where [Number] = " & NumRec)
            DeleteData("Others", " Where [Number] = " & NumRec)
            DeleteData("Emp_Users", " Where [Number] = " & NumRec)
            DeleteData("Constants", " Where [Number] = " & NumRec)
            Read_Users() : Users_List.SelectedIndex = 0
        End If

    End Sub

    Private Sub CmdDel_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdDel.MouseDown

        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right And NumRec = Users_Number Then PassW = OldPass.Text : Label2.Enabled = True : NewPass.Enabled = True

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim FrmU As New FrmUserE
        If FrmU.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            T_NumRec = NumRec
            FrmU.List_Id.SelectedIndex = FrmU.List1.SelectedIndex
            NumRec = FrmU.List_Id.Items(FrmU.List_Id.SelectedIndex)
            Read_Card(0)
            NumRec = T_NumRec
        End If

    End Sub

    Private Sub Sub_Exit()
        Dim St As Integer, CmdS As Boolean

        CmdS = CmdSave.Enabled
        If CmdS And Users_Check(3) Then
            St = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, STitle)
            If St = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If St = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click

        SExit = False
        Sub_Exit()

    End Sub

    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Read_TConstants(1) '	   قراءة اسماء الجداول	   TConstants01
        Read_TConstants(2) '	   قراءة اسماء الجداول	   TConstants02
        C_Labels()
        Read_Users()

        Users_List.SelectedIndex = 0
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit

    End Sub

    Private Sub OldPass_TextChanged(sender As Object, e As EventArgs) Handles OldPass.TextChanged

        If OldPass.Text = PassW Then Label2.Enabled = True : NewPass.Enabled = True Else Label2.Enabled = False : NewPass.Enabled = False

    End Sub

    Private Sub UserName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles UserName.KeyPress, NewPass.KeyPress, OldPass.KeyPress

        If e.KeyChar = "'" Then e.Handled = True

    End Sub

    Private Sub DaysEdit_TextChanged(sender As Object, e As EventArgs) Handles DaysEdit.TextChanged

        EditDays(Val(sender.Tag)) = Val(sender.Text)

    End Sub

End Class
