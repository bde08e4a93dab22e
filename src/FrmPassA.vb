''' <summary>
''' Sign-in to the company file that has just opened (FrmMain's first tick, FrmOpenA). The user
''' name and password are checked against the file's Users table, as the user-management forms
''' FrmCNA2/FrmCNE2 store them. PassGo is True only after a matching user has been signed in; the
''' caller closes the file again when it is False.
''' </summary>
Public Class FrmPassA
    Dim DS As New DataSet

    Private Sub C_Labels()
        Me.Text = STitle
        If NameData <> "" Then Me.Text = NameData & " - " & STitle
        Label1.Text = TConstants02(2) & " : "
        Label2.Text = TConstants02(3) & " : "
        OK_Button.Text = LCommand(37)
        Cancel_Button.Text = LCommand(9)
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Nothing is signed in until OK finds the user, so closing the form any other way leaves
        ' PassGo False.
        PassGo = False
        Read_TConstants(2)
        C_Labels()

        UserName.Items.Clear()
        PassWord.Clear()
        Read_To_DataSet("SELECT * FROM [Users] Order By [Number]", "Users", DS)
        For I As Integer = 0 To DS.Tables("Users").Rows.Count - 1
            UserName.Items.Add(DS.Tables("Users").Rows(I)("UserName").ToString)
        Next
        DS.Clear()
        ' The last user signed in on this computer is offered first.
        If Users_UserName <> "" And UserName.Items.Contains(Users_UserName) Then
            UserName.Text = Users_UserName
        ElseIf UserName.Items.Count > 0 Then
            UserName.SelectedIndex = 0
        End If
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        PassWord.Focus()
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Sign_In(UserName.Text, PassWord.Text) Then
            PassGo = True
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PassGo = False
            MsgBox(LMessage(7), MsgBoxStyle.Exclamation, STitle)
            PassWord.Clear()
            PassWord.Focus()
        End If
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        PassGo = False
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Finds the Users row whose UserName and PassWord match and makes it the signed-in user: its
    ''' number and name, its rights (Users.Code and U1-U169 into Users_CheckL, Emp_Users U1-U100
    ''' into Users_EmpChk), the record filters SSP built from them, and its settings rows through
    ''' Read_Constants. Returns False, and changes nothing, when no row matches.
    ''' </summary>
    Private Function Sign_In(ByVal SName As String, ByVal SPass As String) As Boolean
        Dim Row As DataRow = Nothing
        Read_To_DataSet("SELECT * FROM [Users] Order By [Number]", "Users", DS)
        For I As Integer = 0 To DS.Tables("Users").Rows.Count - 1
            If DS.Tables("Users").Rows(I)("UserName").ToString = SName And DS.Tables("Users").Rows(I)("PassWord").ToString = SPass Then
                Row = DS.Tables("Users").Rows(I)
                Exit For
            End If
        Next
        If Row Is Nothing Then
            DS.Clear()
            Return False
        End If

        Users_Number = Val(Row("Number").ToString)
        Users_UserName = Row("UserName").ToString
        Users_CheckL(0) = Flag(Row("Code"))
        For I As Integer = 1 To 169
            Users_CheckL(I) = Flag(Row("U" & Trim(Str(I))))
        Next I

        ' The Emp_Users row carries the same Number as the Users row.
        Read_To_DataSet("SELECT * FROM [Emp_Users] Order By [Number]", "Emp_Users", DS)
        For I As Integer = 1 To 100
            Users_EmpChk(I) = False
        Next I
        For J As Integer = 0 To DS.Tables("Emp_Users").Rows.Count - 1
            If Val(DS.Tables("Emp_Users").Rows(J)("Number").ToString) = Users_Number Then
                For I As Integer = 1 To 100
                    Users_EmpChk(I) = Flag(DS.Tables("Emp_Users").Rows(J)("U" & Trim(Str(I))))
                Next I
                Exit For
            End If
        Next J
        DS.Clear()

        ' The record filters follow the rights as the user-management forms set them for the
        ' signed-in user.
        Dim NN As Byte = 0
        For Add As Integer = 1 To 169
            If (Add = 7 Or Add = 19 Or Add = 26 Or Add = 36 Or Add = 46 Or Add = 56 Or Add = 66 Or Add = 76 Or Add = 86 Or Add = 96 Or Add = 106 Or Add = 116 Or Add = 126) And Users_CheckL(Add) = True Then
                SSP(NN) = "" : NN += 1
            ElseIf (Add = 7 Or Add = 19 Or Add = 26 Or Add = 36 Or Add = 46 Or Add = 56 Or Add = 66 Or Add = 76 Or Add = 86 Or Add = 96 Or Add = 106 Or Add = 116 Or Add = 126) And Users_CheckL(Add) = False Then
                If DatabaseType = DatabaseTypeEnum.Access Then
                    SSP(NN) = " And [SP] = False"
                Else
                    SSP(NN) = " And [SP] = 'False'"
                End If
                NN += 1
            End If
        Next Add
        For I As Integer = 1 To 100
            If (I = 7 Or I = 57 Or I = 67 Or I = 77 Or I = 86) And Users_EmpChk(I) = True Then
                SSP(NN) = "" : NN += 1
            ElseIf (I = 7 Or I = 57 Or I = 67 Or I = 77 Or I = 86) And Users_EmpChk(I) = False Then
                If DatabaseType = DatabaseTypeEnum.Access Then
                    SSP(NN) = " And [SP] = False"
                Else
                    SSP(NN) = " And [SP] = 'False'"
                End If
                NN += 1
            End If
        Next I
        If DatabaseType = DatabaseTypeEnum.Access And Users_EmpChk(19) = False Then
            SSP(1) = SSP(1) & " And [DefType] = False"
        ElseIf DatabaseType <> DatabaseTypeEnum.Access And Users_EmpChk(19) = False Then
            SSP(1) = SSP(1) & " And [DefType] = 'False'"
        End If
        If DatabaseType = DatabaseTypeEnum.Access And Users_EmpChk(96) = False Then
            SSP(18) = " And ACC_D_E.SP = False"
        ElseIf DatabaseType <> DatabaseTypeEnum.Access And Users_EmpChk(96) = False Then
            SSP(18) = " And ACC_D_E.SP = 'False'"
        Else
            SSP(18) = ""
        End If

        Read_Constants()
        ' The linked older databases (Constants.SDataBase) that the lists and statements read too.
        Read_DataBases_List(DataName)
        ' The settings of ConnectionHistory, and the history database when HistoryVer is set.
        His_GeneralConnection(True)
        Return True
    End Function

    ''' <summary>A bit column as the rights arrays take it; an empty value is no right.</summary>
    Private Function Flag(ByVal Value As Object) As Boolean
        If IsDBNull(Value) OrElse Value.ToString = "" Then Return False
        Return CBool(Value.ToString)
    End Function
End Class
