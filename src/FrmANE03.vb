''' <summary>
''' Shows and edits one account row of the ACC_A table, keyed by UUID, and saves it back together
''' with any change of its code or name. Me_Load fills the lists, loads the row through Fill_Card
''' and builds a UUID list that the four move buttons walk through. Edits raise IsChanged through
''' SomethingChanged, and Majed turns that flag and the user checks into button states. S_Save
''' checks the input, tests the code with Is_Older, writes the row and, when the code or name
''' changed, rewrites matching references in other tables. The field Ok carries the result of S_Save
''' back to the New, move and exit paths, which go ahead only when it is True.
''' </summary>
Public Class FrmANE03

    ''' <summary>
    ''' Ok is the shared pass/fail flag: Is_Older and S_Save set it, and CmdNew_Click, Sub_Exit and
    ''' MoveFirst_Click read it after calling S_Save. MoveFirst_Click also reuses it to record
    ''' whether the selection moved.
    ''' </summary>
    Dim Ok As Boolean, Mos As Byte = 1
    ''' <summary>
    ''' SExit tells Me_FormClosing whether the close may go on; Sub_Exit sets it from the save
    ''' result.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' NumRec stays 0 until the row has a Number, and S_Save uses 0 to decide that an empty record
    ''' must be added first.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    Dim TPay As String, TPayE As String
    ''' <summary>
    ''' Id_Number is used only as an in-memory list of UUIDs, in the order the search query returned
    ''' them; its selected index is the current position.
    ''' </summary>
    Dim Id_Number As New ListBox, IsChanged As Boolean = False
    ''' <summary>
    ''' LCode and LName hold the code and name as last loaded or saved, so S_Save can tell whether
    ''' references elsewhere must follow a rename.
    ''' </summary>
    Dim LCode As String, LName As String, NameR As String

    Private Sub C_Labels()
        ' Each caption comes from TAccounts04 by a fixed index, and EditLabel_Click relies on the
        ' same indexes when it renames a caption; Label17 uses index 29, out of sequence.
        Me.Text = TAccounts04(0) & " ..."
        Label1.Text = TAccounts04(1) & " : "
        Label5.Text = TAccounts04(2) & " : "
        Label10.Text = TAccounts04(3) & " : "
        Label4.Text = TAccounts04(4) & " : "
        Label2.Text = TAccounts04(5) & " : "
        Label3.Text = TAccounts04(6) & " : "
        Label25.Text = TAccounts04(7) & " : "
        Label13.Text = TAccounts04(8) & " : "
        Label33.Text = TAccounts04(9) & " : "
        Label7.Text = TAccounts04(10) & " : "
        SP.Text = TAccounts04(11)
        Label16.Text = TAccounts04(12) & " : "
        Label8.Text = TAccounts04(13) & " : "
        Label9.Text = TAccounts04(14) & " : "
        Label24.Text = TAccounts04(15) & " : "
        Label17.Text = TAccounts04(29) & " : "
        GroupBox4.Text = " " & TAccounts04(16) & " "
        Label15.Text = TAccounts04(17)
        Label20.Text = TAccounts04(18)
        Label22.Text = TAccounts04(19)
        Label23.Text = TAccounts04(20)
        '
        EditLabel.Text = LCommand(26)
        '============================================
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(27)
        CmdExit.Text = LCommand(1)
        CmdImage.Text = LCommand(65)
        '
        NewEdit = New_Edit(5)
        '============================================
    End Sub

    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing field or conversion below is skipped silently; for example an empty Number
        ' leaves NumRec at the 0 set above.
        On Error Resume Next
        '============================================
        If MR = True Then
            '=======================================
            SMoney.Text = Users_Money
            NameKh.Text = ""
            Kind.Text = Users_PartName
            CodeR.Text = ""
            TPay = ""
            TPayE = ""
            SNameR.Text = ""
            TSale.SelectedIndex = Users_SupPrice
            '======================================
            Mos = 1
        End If
        Identity.Text = ""
        NameR = ""
        NumRec = 0
        ' Setting these boxes fires their TextChanged handlers once Me_Load has attached them,
        ' which is why IsChanged is reset at the end.
        Discount.Text = 0
        SP.Checked = Users_Check(19)
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr6.Text = ""
        Fax.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Note.Text = ""
        Maden.Text = 0
        SRased.Text = ""
        Daen.Text = 0
        Rased.Text = 0
        NameKhE.Text = ""
        LName = ""
        '
        '=========================================
        '
        If OpenHistory = False Then
            ' Outside history mode only the row with the current UUID is read; in history mode the
            ' whole history table is read and its first row is shown.
            Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & UUID & "'", "ACC_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        End If
        '
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            '
            Mos = DS.Tables("ACC_A").Rows(0)("Mos").ToString
            '
            LCode = DS.Tables("ACC_A").Rows(0)("Code").ToString
            LName = DS.Tables("ACC_A").Rows(0)("Name").ToString
            NameR = DS.Tables("ACC_A").Rows(0)("NameR").ToString
            '
            NumRec = DS.Tables("ACC_A").Rows(0)("Number").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Addr6.Text = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
            CodeR.Text = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            Kind.Text = DS.Tables("ACC_A").Rows(0)("Kind").ToString
            NameKh.Text = DS.Tables("ACC_A").Rows(0)("NameKh").ToString
            NameKhE.Text = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString
            Identity.Text = DS.Tables("ACC_A").Rows(0)("Identity").ToString
            SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString
            SP.Checked = DS.Tables("ACC_A").Rows(0)("SP").ToString
            Maden.Text = DS.Tables("ACC_A").Rows(0)("Maden").ToString
            Daen.Text = DS.Tables("ACC_A").Rows(0)("Daen").ToString
            Rased.Text = DS.Tables("ACC_A").Rows(0)("Rased").ToString
            SRased.Text = DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
            Note.Text = DS.Tables("ACC_A").Rows(0)("Note").ToString
            Phone1.Text = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
            Fax.Text = DS.Tables("ACC_A").Rows(0)("Fax").ToString
            Addr1.Text = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
            TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
            Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString
            TPay = DS.Tables("ACC_A").Rows(0)("TPay").ToString
            TPayE = DS.Tables("ACC_A").Rows(0)("TPayE").ToString
            '
            Me.Text = TAccounts04(21) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0)("LastDate").ToString), R_Date)
            '
        Else
            '
            CodeR.Text = tCodeR
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, "3", SMoney.Text, "2", False, "ACC_A")
            '
        End If
        '
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        '
        DS.Clear()
        ' Cleared after all the assignments above, so loading a record never counts as a user
        ' edit.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Majed()
        ' Save is enabled only after an edit and only if NewEdit allows editing.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        '
        CmdImage.Enabled = True And OpenHistory = False
        CmdNew.Enabled = Users_EmpChk(63) And OpenHistory = False
        ' Moving needs a saved row (NumRec above 0), the user check and no history mode.
        If NumRec > 0 Then CmdMove.Enabled = Users_CheckL(153) And OpenHistory = False Else CmdMove.Enabled = False
        Maden.Visible = Users_EmpChk(66)
        Daen.Visible = Users_EmpChk(66)
        Rased.Visible = Users_EmpChk(66)
        SRased.Visible = Users_EmpChk(66)
        SP.Visible = Users_EmpChk(67)
        Kind.Enabled = Users_EmpChk(70)
        ' Without Users_CheckL(0) the kind, code and parent code are locked even if the check
        ' above enabled Kind.
        If Users_CheckL(0) = False Then
            Kind.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If
        ' A record that has never been saved has no image link, so this overrides the line above.
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub

    Private Function SqlText(ByVal Value As String) As String
        ' Doubles every single quote so a value can sit inside a quoted SQL literal; for example
        ' it's becomes it''s.
        Return Replace(Value, "'", "''")
    End Function
#Region "Select"

    ''' <summary>
    ''' Sets Ok True when no row uses SCode, or when the row found has this card's own Number, so
    ''' re-saving an unchanged code passes; any other Number means the code is taken.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then
            Ok = True
        Else
            ' The Number text is compared with NumRec; if the read failed, On Error Resume Next
            ' leaves Ok as it was.
            If DS.Tables("ACC_A").Rows(0)("Number").ToString = NumRec Then Ok = True
            If DS.Tables("ACC_A").Rows(0)("Number").ToString <> NumRec Then Ok = False
        End If
        DS.Tables("ACC_A").Clear()
    End Sub

#End Region

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True nothing is written and Ok is False, so callers stop.
        If Check_Sync(True) = True Then
            '===========================================================
            Ok = False
            '===========================================================
        Else
            '===========================================================
            SCode.Text = SCode.Text.Trim
            Open_Net()
            '========================================================================================================
            If SCode.Text = "" And CodeR.Text = "" Then SCode.Text = Read_SCode(tCodeR, "", "", "2", False, "ACC_A")
            If SCode.Text = "" And CodeR.Text <> "" Then SCode.Text = Read_SCode(CodeR.Text, "", "", "2", False, "ACC_A")
            If SName.Text.Trim = "" Then
                MsgBox(LMessage(73), MsgBoxStyle.Exclamation, STitle)
                SName.Focus()
                Ok = False
            ElseIf SMoney.Text = "" Then
                MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
                SMoney.Focus()
                Ok = False
            ElseIf SNameR.Text = "" Then
                MsgBox(LMessage(70), MsgBoxStyle.Exclamation, STitle)
                CodeR.Focus()
                Ok = False
            Else
                '
                Is_Older()
                If Ok Then
                    Last_UUID_History = UUID
                    History_Check(9, SCode.Text, "", SName.Text)
                    ' Clears errors raised so far, so the Err check after the updates reports only
                    ' failures from the writes below.
                    Err.Clear()
                    ' A new card first gets an empty row, so the UPDATE below always has a row
                    ' with this UUID to change, and NumRec takes the returned Number.
                    If NumRec = 0 Then
                        History_Check(8, SCode.Text, "", SName.Text)
                        NumRec = Add_Empty_Rec(10, "ACC_A", 0, SCode.Text, "", UUID)
                    End If
                    ' NameR ends up as the account's own name unless it already equals the parent
                    ' name shown in SNameR.
                    If NameR = "" Then NameR = SName.Text
                    If NameR <> SNameR.Text Then NameR = SName.Text
                    ' A record with no payment type gets the entries at index 5 of both payment
                    ' lists.
                    If TPay = "" Then
                        TPay = PaymentType1(5)
                        TPayE = PaymentType2(5)
                    End If
                    ' The whole row is rewritten from the card; NoName and Tools are stored as
                    ' False, and TSale is stored both as the shown text and as the UnitPrice1
                    ' entry one past the selected index.
                    DataUpDate("ACC_A", "[Mos] = " & Mos & _
                              ", [Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text.Trim) & _
                              "', [CodeR] = '" & SqlText(CodeR.Text.Trim) & "', [NameR] = '" & SqlText(NameR.Trim) & "', [NameKh] = '" & SqlText(NameKh.Text.Trim) & _
                              "', [NameKhE] = '" & SqlText(NameKhE.Text.Trim) & "', [Identity] = '" & SqlText(Identity.Text.Trim) & _
                              "', [Kind] = '" & SqlText(Kind.Text.Trim) & _
                              "', [NoName] = " & Change_To_String(False) & ", [SNoName] = '3', [SNoNameE] = '2', [Money] = '" & SqlText(SMoney.Text.Trim) & _
                              "', [Note] = '" & SqlText(Note.Text.Trim) & "', [Phone1] = '" & SqlText(Phone1.Text.Trim) & _
                              "', [Phone2] = '" & SqlText(Phone2.Text.Trim) & "', [Phone3] = '" & SqlText(Phone3.Text.Trim) & _
                              "', [Fax] = '" & SqlText(Fax.Text.Trim) & "', [Addr1] = '" & SqlText(Addr1.Text.Trim) & _
                              "', [Addr2] = '" & SqlText(Addr2.Text.Trim) & "', [Addr3] = '" & SqlText(Addr3.Text.Trim) & _
                              "', [Addr6] = '" & SqlText(Addr6.Text.Trim) & "', [TSaleE] = '" & SqlText(TSale.Text.Trim) & _
                              "', [TSale] = '" & UnitPrice1(TSale.SelectedIndex + 1) & "', [TPay] = '" & TPay & _
                              "', [TPayE] = '" & TPayE & "', [Discount] = " & Val(Discount.Text) & _
                              ", [SP] = " & Change_To_String(SP.Checked) & _
                              ", [Tools] = " & Change_To_String(False) & _
                              ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)
                    '=================================================================================================================
                    If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                        ' A changed code is copied into ACC_B, ACC_S, Stock_D and ACC_T; in ACC_T
                        ' only rows with T_UUID '0' whose Num and Amount fall in the listed ranges
                        ' are rewritten.
                        If LCode <> SCode.Text Then
                            DataUpDate("ACC_B", "[RMoney] = '" & SqlText(SCode.Text) & "'", " Where [RMoney] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("ACC_S", "[Code1] = '" & SqlText(SCode.Text) & "'", " Where [Code1] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("ACC_S", "[Code2] = '" & SqlText(SCode.Text) & "'", " Where [Code2] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And" _
                                       & " (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] =" _
                                       & " 105 And [Amount] >= 39 And [Amount] <= 43")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                            UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >=" _
                                       & " 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")
                            '
                            DataUpDate("Stock_D", "[CodeA] = '" & SqlText(SCode.Text) & "'", " Where [CodeA] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        End If
                        ' Tables that store the name beside the code are updated when either one
                        ' changed, still matched on the old code.
                        If LCode <> SCode.Text Or LName <> SName.Text Then
                            DataUpDate("ACC_E", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("ACC_K", "[Code1] = '" & SqlText(SCode.Text) & "', [Name1] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code1] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("ACC_K", "[Code2] = '" & SqlText(SCode.Text) & "', [Name2] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code2] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("ACC_K", "[Code3] = '" & SqlText(SCode.Text) & "', [Name3] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code3] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            '
                            DataUpDate("Stock_F", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                            DataUpDate("Stock_L", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        End If
                    End If
                    '=================================================================================================================
                    If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Close_Net() : Exit Sub
                    Is_Save(5) = True
                    SCode.Focus()
                    '
                    LCode = SCode.Text
                    LName = SName.Text
                    '
                    IsChanged = False
                    Majed()
                Else
                    ' Ok was False from Is_Older: the code belongs to another row.
                    MsgBox(LMessage(74), MsgBoxStyle.Exclamation, STitle)
                    SCode.Focus()
                    Ok = False
                    ' After a duplicate code, a fresh code is proposed under the main account
                    ' shown.
                    SCode.Text = Read_SCode(CodeR.Text, "3", "", "2", False, "ACC_A")
                End If
            End If
            '========================================================================================================
            Close_Net()
        End If
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Ok = True
        ' The message box flags add up to the Yes/No/Cancel set, so 2 is Cancel, which aborts, 6
        ' is Yes, which saves first, and No goes on without saving.
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        '
        If Ok Then
            '
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            '
            NewEdit = True
            ' The parent code is carried over, and the empty UUID makes Fill_Card take its
            ' new-record branch when no row matches.
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
            '
        End If
        '
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMove.Click
        Dim MyForm As New FrmAAE11
        '
        tCode = SCode.Text
        '
        If Users_Check(10) = True Then  '                            مكرر للعرض
            MyForm.Show(Me)
        Else  '                                                مقيد باستدعاء وحيد
            MyForm.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdImage.Click
        '
        If NumRec = 0 Then Exit Sub
        Dim MyForm As New FrmDocE
        ' Values reach FrmDocE through the globals set here, so they must be assigned before
        ' ShowDialog.
        History_Check(186, SCode.Text, "", SName.Text)
        tNoInv = ""
        tTPay = SCode.Text
        T_UUID = UUID
        MyForm.ShowDialog(Me)
        '
    End Sub
    Private Sub Sub_Exit()
        ' The same Yes/No/Cancel values as in CmdNew_Click apply; Cancel returns with SExit
        ' unchanged, so the form stays open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim ANS As Integer = MsgBox(LMessage(17), vbQuestion + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If ANS = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If ANS = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            ' After a failed save SExit is False, and Me_FormClosing then cancels any close in
            ' progress.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' Cleared first so Me_FormClosing knows the exit question has not yet been answered.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Menu = True And Users_CheckL(0) = True Then
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label3.Font = New Font(Label3.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        '======================================
        Read_TAccounts(4)
        Call C_Labels()
        Read_TSale(TSale, True)
        Read_SMoney(SMoney)
        Read_Text(NameKh, "ACC_A", "NameKh")
        Read_PartName(Kind, "ACC_A", "Kind")
        ' The record to show is handed over through the global T_UUID.
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        '
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is K get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close not begun through Sub_Exit asks the save question here first; e.Cancel then
        ' keeps the form open unless that path set SExit.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
        '======================================
        If SExit Then
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
        End If
        '======================================
    End Sub

    Private Sub SomethingChanged()
        ' Only the first edit after a load or save calls Majed; later edits do nothing.
        If IsChanged = False Then
            IsChanged = True
            Call Majed()
        End If
    End Sub


    ''' <summary>
    ''' Runs when the code, parent code or name changes, and finds the parent name and the Mos value
    ''' to show.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles CodeR.TextChanged, SCode.TextChanged, SName.TextChanged
        On Error Resume Next
        Dim DS1 As New DataSet
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & SqlText(CodeR.Text) & "'", "ACC_A", DS1)
            ' The parent is accepted only when its row has NoName set and SCode is longer than
            ' CodeR and starts with it; for example CodeR 12 and SCode 1205 give TSCode 12, so the
            ' parent name is shown and Mos becomes the parent's Mos plus 1.
            Dim TSCode As String = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS1.Tables("ACC_A").Rows.Count > 0 Then
                If DS1.Tables("ACC_A").Rows(0)("Code").ToString = CodeR.Text And DS1.Tables("ACC_A").Rows(0)("NoName").ToString = True And Len(SCode.Text) > Len(CodeR.Text) And TSCode = CodeR.Text Then
                    SNameR.Text = DS1.Tables("ACC_A").Rows(0)("Name").ToString
                    Mos = Val(DS1.Tables("ACC_A").Rows(0)("Mos").ToString) + 1
                    Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS1.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' GSearch(2) holds the query text for the list; without it or without a UUID, the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(2) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(2), "ACC_A", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_A").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches the start of an item and ignores case; if no item matches, the
            ' index is -1.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
        '======================================
    End Sub

    Private Sub ShowPosition()
        ' The position is one-based; for example index 2 of 5 items shows 3  Of  5, and an index
        ' of -1 shows 0.
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four move buttons and tells them apart by sender.Name.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click, MoveLast.Click, MoveNext.Click, MovePrevious.Click
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True
            If T_NumRec = 6 Then S_Save()
            ' A cancelled or failed save keeps the current card.
            If Not Ok Then Exit Sub
        End If
        ' Ok now means the position changed; Previous at the first item and Next at the last leave
        ' it False, so nothing reloads.
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        '
        If Ok = True Then
            ' The old record is passed to Check_For_Edit while NumRec still points to it; NewEdit
            ' is then recomputed before Fill_Card hands it on.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            ShowPosition()
            NewEdit = New_Edit(5)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label10.MouseDown, Label17.MouseDown, Label3.MouseDown, Label7.MouseDown, Label24.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) = True Then
            ' The clicked label's Tag is kept in T_NumRec as an index into TAccounts04 for
            ' EditLabel_Click.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditLabel.Click
        Dim LCaptionT As String = TAccounts04(T_NumRec)
        LCaptionT = InputBox(LMessage(36), STitle, LCaptionT)
        ' An empty answer, including the one InputBox gives on Cancel, changes nothing.
        If LCaptionT.Trim <> "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & SqlText(LCaptionT.Trim) & "'", " Where [Number] = 4 And [NumP] = " & T_NumRec)
            ' Rows in List are matched on the old caption, so this must run before TAccounts04 is
            ' overwritten on the next line.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlText(LCaptionT.Trim) & "', [Field_Caption2] = '" & SqlText(LCaptionT.Trim) & "', [Def_Field_Caption2] = '" & SqlText(LCaptionT.Trim) & "'", " Where [Table_Number] = 103 And [Field_Caption1] = '" & SqlText(TAccounts04(T_NumRec)) & "'")
            TAccounts04(T_NumRec) = LCaptionT.Trim
            Call C_Labels()
        End If
    End Sub
End Class
