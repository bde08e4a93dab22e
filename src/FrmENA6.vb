' Shows and saves one employee card, keyed by UUID, that moves a paid amount between two accounts
' and an employee. The card is spread over an Emp_B header row, an Emp_C detail row and an ACC_D
' voucher header. Me_Load takes the year, period numbers, table type and UUID from shared globals,
' then Fill_Card loads the rows into the controls. The Code2, Code3 and CCode change handlers
' resolve typed codes into NumCode2, NumCode3 and NCustomer, and S_Save checks these before
' SS_Save rewrites every row and the two voucher entries. IsChanged, NewEdit and Majed together
' decide when Save is enabled. Id_Number holds a list of UUIDs that the navigation buttons walk
' through.
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module09
Imports ACCOUNT.MdlConnection
Public Class FrmENA6

    ''' <summary>
    ''' Decides whether the form may close: Me_FormClosing cancels the close while it is False, and
    ''' Sub_Exit sets it from the outcome of the save prompt.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' Shared scratch DataSet for the card rows and the code lookups; each user clears its table,
    ''' or the whole set, after reading so later reads start empty.
    ''' </summary>
    Dim DS As New System.Data.DataSet
    ''' <summary>
    ''' Whether this card may be edited: seeded from New_Edit(28), then replaced by Check_For_Edit's
    ''' result, and combined with IsChanged in Majed.
    ''' </summary>
    Private NewEdit As Boolean
    ''' <summary>
    ''' Key shared by the Emp_B row, the Emp_C row (as C_UUID), the ACC_D row and the vouchers
    ''' written in SS_Save.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' SMos is the extra ACC_B filter built in Fill_Card. NCustomer, NumCode2 and NumCode3 hold the
    ''' UUIDs of the resolved employee and accounts, and are empty when a lookup finds nothing,
    ''' which blocks S_Save.
    ''' </summary>
    Dim SMos As String, ACC_D_NumRec, ACC_D_NoInv, ACC_D_NoInvE, NCustomer, NumCode2, NumCode3 As String
    Dim ACC_D_NumCodeD, ACC_D_NumB As Integer
    ''' <summary>
    ''' NumRec is the Emp_B Number and is 0 until the card is first saved; NumQ is the ACC_D Number,
    ''' 0 when no voucher row exists. TableType 0, 1 or 2 picks the day, week or month layout.
    ''' </summary>
    Dim NumQ, i, SMonth, SWeek, SDay, TableType, NumRec As Integer
    ''' <summary>
    ''' LSolM is a hidden list kept index for index with SMoney and holds each currency's rate. Ok
    ''' carries the result of a save back to the caller that set it True.
    ''' </summary>
    Dim LSolM As New ListBox, MenuType As Byte = 0, Ok As Boolean = False
    ''' <summary>
    ''' Id_Number is a hidden list of card UUIDs used only for navigation; IsChanged records an edit
    ''' since the last load or save.
    ''' </summary>
    Dim Id_Number As New ListBox, IsChanged As Boolean = False


    Private Sub C_Labels()
        Text = TEmployees06(27) & " ..."
        Label1.Text = TEmployees06(3) & " : "
        Label2.Text = TEmployees06(6) & " : "
        Label5.Text = TEmployees06(16) & " : "
        Label4.Text = TEmployees06(17) & " : "
        Label8.Text = TEmployees06(14) & " : "

        Label6.Text = TEmployees06(4) & " : "
        Label7.Text = TEmployees06(20) & " : "
        Label11.Text = TEmployees06(10) & " : "
        Label3.Text = TEmployees06(21) & " : "
        Label10.Text = TEmployees06(22) & " : "
        Label24.Text = TEmployees06(15) & " : "

        Audit.Text = TEmployees06(18)
        Send.Text = TEmployees06(19)

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)

        ' Captions come from the TEmployees06 table, so Read_TEmployees(6) must run before this,
        ' as Me_Load does.
        NewEdit = New_Edit(28)
    End Sub

    Private Sub Fill_Card()
        ' Any failing read leaves the defaults set below in place instead of stopping the load.
        On Error Resume Next
        NumCode3 = ""
        Code3.Text = Users_CBox
        NumCode2 = ""
        Code2.Text = Users_CEmpAdvan
        Send.Checked = Users_Check(12)
        NumRec = 0
        NCustomer = ""
        Customer.Text = ""
        CCode.Text = ""
        SMoney.Text = Users_LMoney
        SPaid.Text = 0
        Note.Text = ""
        SDate.Value = Now.Date
        NumQ = 0
        ' A new card starts with voucher numbering taken from entry 36 of the operation-type
        ' tables; a saved card keeps these unless ACC_D reloads them.
        ACC_D_NoInv = OperationType1(36)
        ACC_D_NumRec = ""
        ACC_D_NoInvE = OperationType2(36)
        ACC_D_NumB = 0
        NoInv.Text = Users_PartName
        Audit.Checked = False
        ' In history mode the Emp_B and Emp_C reads are not filtered by UUID and come from the
        ' history store.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)
            Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "'", "Emp_C", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
            Read_To_His_DataSet("SELECT * FROM Emp_C", "Emp_C", DS)
        End If
        ' A card counts as saved when an Emp_B row exists; the Emp_C row is read at index 0 on the
        ' same assumption.
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            SWeek = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
            NumRec = DS.Tables("Emp_B").Rows(0)("Number").ToString
            SMonth = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
            ' The day number is stored in Emp_B's NumCode1 column, and the table type in NumCode2.
            SDay = DS.Tables("Emp_B").Rows(0)("NumCode1").ToString
            NoInv.Text = DS.Tables("Emp_B").Rows(0)("NoInv").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0)("SYear").ToString
            SDate.Value = DS.Tables("Emp_B").Rows(0)("Date").ToString
            SMoney.Text = DS.Tables("Emp_C").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Emp_C").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Emp_C").Rows(0)("SolM").ToString
            SPaid.Text = DS.Tables("Emp_C").Rows(0)("SPaid").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString
            Code3.Text = DS.Tables("Emp_B").Rows(0)("Code3").ToString
            ' CCode_TextChanged copies the employee's RMoney into Code2 when it is set. The stored
            ' Code2 and Customer are put back after the lookup is run again below.
            CCode.Text = DS.Tables("Emp_C").Rows(0)("CCode").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0)("Customer").ToString
            ' Emp_B's Name1 column holds the ACC_D record number, which SS_Save writes back.
            ACC_D_NumRec = DS.Tables("Emp_B").Rows(0)("Name1").ToString
            TableType = DS.Tables("Emp_B").Rows(0)("NumCode2").ToString
            Note.Text = DS.Tables("Emp_C").Rows(0)("Note").ToString
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            End If

            ' Without an ACC_D row, NumQ stays 0, which makes SS_Save create one and makes Majed
            ' disable CmdMaster.
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                NumQ = DS.Tables("ACC_D").Rows(0)("Number").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
                ACC_D_NumCodeD = DS.Tables("ACC_D").Rows(0)("NumCodeD").ToString
                ' Send and Audit are read as text and converted to Boolean on assignment.
                Send.Checked = DS.Tables("ACC_D").Rows(0)("Send").ToString
                Audit.Checked = DS.Tables("ACC_D").Rows(0)("Audit").ToString
            End If
            ' The title names the user who last saved the card and the last save date, formatted
            ' with R_Date.
            Text = TEmployees06(27) & " / " & DS.Tables("Emp_B").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_B").Rows(0)("LastDate").ToString), R_Date)
        Else
            Text = TEmployees06(27) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' SMos is rebuilt here, after CCode was reloaded above, so the employee lookup is run
        ' again below with this card's filter. TableType 0, 1 and 2 select day, week and month.
        ' The filter admits ACC_B rows whose Mos is 0 or matches that layout.
        If TableType = 0 Then
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 1)"
            Label2.Text = TEmployees06(7) & " : "
            Month_Week.Text = SDay
        ElseIf TableType = 1 Then
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)"
            Label2.Text = TEmployees06(5) & " : "
            Month_Week.Text = SWeek
        ElseIf TableType = 2 Then
            Label2.Text = TEmployees06(6) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 3)"
            Month_Week.Text = SMonth
            ' Only the monthly layout sets CardG_Date1, to the first of the month.
            CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)
        End If
        ' The Boolean test is written as a bare literal for DatabaseType 1 and as a quoted string
        ' for the other engine.
        If DatabaseType = 1 Then
            SMos = SMos & " And ACC_B.SP = False"
        Else
            SMos = SMos & " And ACC_B.SP = 'False'"
        End If
        ' Calling the handler directly repeats the employee lookup with the SMos just built. It
        ' sets NCustomer, and may overwrite Code2 from the employee's RMoney.
        CCode_TextChanged(CCode, EventArgs.Empty)
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0)("Customer").ToString
        End If
        ' Check_For_Edit gets the record number, date, form Tag and Send flag and returns whether
        ' the card stays editable.
        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Tag, 16, Send.Checked, NoInv.Text, True)
        ' Clears every table in DS, so the navigation list and later lookups do not see this
        ' card's rows.
        DS.Clear()
        ' Setting the control values above fired the change handlers, so the card is marked
        ' unchanged only after the load is done.
        IsChanged = False
        Majed()

    End Sub
    ''' <summary>
    ''' Order matters: the old detail row and voucher balances are removed or new numbers are
    ''' allocated first. Missing rows are created next, the two voucher entries are posted after
    ''' that, and the rows are rewritten last.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing step raises its error to S_Save, which reports it and leaves the card unsaved.
        On Error GoTo 0
        Last_UUID_History = UUID
        Cursor = Cursors.WaitCursor
        ' Shared value read by the data helpers; this card always uses 1.
        NumP = 1
        ' Logs code 164 for every save, and code 163 is added below for a first save.
        History_Check(164, ACC_D_NumRec, ACC_D_NoInv, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
        If NumRec <> 0 Then
            ' The Emp_C row is deleted here and inserted again below rather than updated in place.
            DataDelete("Emp_C", " Where [C_UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
            ' The previous vouchers' effect on balances is removed before new ones are posted, so
            ' an edit does not count the amount twice.
            RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        Else
            ' A new card takes its NumB, NumCodeD and record number from Read_NumB_ACC_D for
            ' voucher type 12.
            Read_NumB_ACC_D(12, ACC_D_NoInv, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, ACC_D_NumRec)
        End If
        If NumRec = 0 Then
            History_Check(163, ACC_D_NumRec, ACC_D_NoInv, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
            ' NumRec becomes the number of the new Emp_B row, which the Emp_B and ACC_D updates
            ' below use.
            NumRec = Add_Empty_Rec(20, "Emp_B", 0, ACC_D_NumRec, ACC_D_NoInv, UUID)
        End If
        ' An ACC_D row is also created when NumB is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then NumQ = Add_Empty_Rec(25, "ACC_D", 12, ACC_D_NumRec, ACC_D_NoInv, UUID)
        ' Two matching entries are posted for type 12: the paid amount goes in the first amount
        ' argument for Code2 and the employee, and in the second for Code3. The rate is Val(SolM),
        ' which SolM_TextChanged keeps from being 0.
        Save_Accounts_To_Vouchers(Val(SPaid.Text), 0, Code2.Text, Name2.Text, CCode.Text, Customer.Text,
                                  LVoucher(79) & " / " & Customer.Text, SMoney.Text, Val(SolM.Text), "", "", 0, "", "", 0, SDate.Value, UUID,
                                  ACC_D_NumRec, ACC_D_NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 12)
        Save_Accounts_To_Vouchers(0, Val(SPaid.Text), Code3.Text, Name3.Text, "", "", LVoucher(79) & " / " & Customer.Text,
                                  SMoney.Text, Val(SolM.Text), "", "", 0, "", "", 0, SDate.Value,
                                  UUID, ACC_D_NumRec, ACC_D_NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 12)

        ' Emp_C's RMoney column stores the Code2 account code; the columns this card does not use
        ' are written as 0.
        DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]",
                   "'" & UUID & "', 1, '" & Replace(SMoney.Text, "'", "''") & "', '" & Replace(Code2.Text, "'", "''") & "', " _
                       & Val(SolM.Text) & ", 0, '" & Replace(CCode.Text, "'", "''") & "', '" & Replace(Customer.Text, "'", "''") & "', 0, 0, " & Val(SPaid.Text) & ", 0, 0, 0, 0, '" & Replace(Note.Text.Trim, "'", "''") & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
        ' Maden and Daen both get the paid amount, and NumInv links the voucher header to the
        ' Emp_B record number.
        DataUpDate("ACC_D", "[NumRec] = '" & ACC_D_NumRec & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB _
                   & ", [Code] = 12, [NoInv] = '" & ACC_D_NoInv & "', [SSendE] = '', [NoInvE] = '" & ACC_D_NoInvE _
                   & "', [Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) _
                   & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [NumInv] = " & NumRec & ", [SolM] = " & Val(SolM.Text) _
                   & ", [NameD] = '" & Replace(NoInv.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [Send] = " & Change_To_String(Send.Checked) & ", Audit = " & Change_To_String(Audit.Checked) _
                   & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)


        ' Stores the period values, the table type in NumCode2 and the voucher numbers in Name1
        ' and Name2, which Fill_Card reads back when it reloads the card.
        DataUpDate("Emp_B", "[SWeek] = " & SWeek & ", [NumCode1] = " & SDay _
       & ", [SMonth] = " & SMonth & ", [NoInv] = '" & Replace(NoInv.Text, "'", "''") _
       & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [SYear] = " & Val(SYear.Text) _
       & ", [SPaid] = " & Val(SPaid.Text) _
       & ", [NumCode3] = 0, [NumRec1] = 1, [SQty] = 1, [Code3] = '" & Replace(Code3.Text, "'", "''") _
       & "', [Name1] = '" & ACC_D_NumRec & "', [NumCode2] = " & TableType _
       & ", [Code2] = '" & Replace(Code2.Text, "'", "''") & "', [Name2] = '" & ACC_D_NoInv _
       & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [UserName] = '" & Users_UserName _
       & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
        Cursor = Cursors.Default
        Text = TEmployees06(27) & " / " & Users_UserName
    End Sub

    ''' <summary>
    ''' Every early exit and the error path call Close_Net, so the connection opened below is not
    ''' left open.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo SaveFailed
        ' When Check_Sync reports True, nothing is saved and Ok tells the caller the save did not
        ' happen.
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If
        Open_Net()
        ' The checks run in order: employee, then Code3, then Code2. Each stops at the first empty
        ' lookup and moves focus to that code field.
        If NCustomer = "" Then
            MsgBox(LMessage(122), MsgBoxStyle.Exclamation, STitle) : CCode.Focus() : Ok = False
            Close_Net() : Exit Sub
        End If
        If NumCode3 = "" Then
            MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle) : Code3.Focus() : Ok = False
            Close_Net() : Exit Sub
        End If
        If NumCode2 = "" Then
            MsgBox(LMessage(123), MsgBoxStyle.Exclamation, STitle) : Code2.Focus() : Ok = False
            Close_Net() : Exit Sub
        End If
        SS_Save() ' تعديل / اضافة سلف العمال
        ' Flags entry 28 of the shared save table so other screens can tell this card was saved.
        Is_Save(28) = True
        SPaid.Focus()
        ' On success Ok keeps the value the caller set, which lets Sub_Exit and CmdNew_Click go
        ' on.
        IsChanged = False : Majed()
        Close_Net()
        Exit Sub
SaveFailed:
        Ok = False : Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' Save is enabled only after an edit and only while the card is editable.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdImage.Enabled = Not OpenHistory
        NoInv.Enabled = Users_EmpChk(50)
        CmdNew.Enabled = Users_EmpChk(43) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
        End If
        ' The voucher button needs an ACC_D row and the document button needs a saved Emp_B row.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        ' The save prompt appears only when there are unsaved changes and the user setting at
        ' Users_Check(0) asks for it. MsgBox returns 2 for Cancel, 6 for Yes and 7 for No.
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Check As Integer = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If Check = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor

            If Check = 6 Then S_Save() ' تعديل / اضافة سلف العمال
        End If
        If Ok Then
            ' The same Check_For_Edit call with False runs whenever the card is left, as on
            ' navigation and close.
            Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
            ' Clearing UUID before Fill_Card makes the form show a blank new card.
            NewEdit = True : UUID = "" : Fill_Card() : SPaid.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim CardAdd As New FrmQNA1
        ' The voucher form reads the card key from T_UUID; Users_Check(10) picks between a
        ' modeless and a modal window.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then CardAdd.Show(Me) Else CardAdd.ShowDialog(Me)
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim CardAdd As New FrmDocA
        History_Check(166, ACC_D_NumRec, ACC_D_NoInv, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
        ' The key and voucher numbers travel through the shared globals, which Me_Load also reads
        ' its period values from.
        tNoInv = ACC_D_NoInv
        tTPay = ACC_D_NumRec
        T_UUID = UUID
        CardAdd.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Q2 As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            ' Cancel keeps the form open; after Yes, SExit takes Ok, so a failed save also keeps
            ' it open.
            If Q2 = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Q2 = 6 Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If

    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so that Sub_Exit alone decides whether the close goes ahead.
        SExit = False : Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Caption texts must be loaded before C_Labels uses them.
        Read_TEmployees(6)
        C_Labels()
        ' Shared globals carry the start values: tCode the year, tCodeR the week, tNoInv the
        ' month, tName the day and tTPay the table type.
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SMonth = Val(tNoInv)
        SDay = Val(tName)
        TableType = Val(tTPay)

        If SYear.Text = "0" Then SYear.Text = Now.Date.Year
        ' A zero period number for the chosen layout is replaced with today's day, week or month.
        If (SMonth = 0 And TableType = 2) Or (SWeek = 0 And TableType = 1) Or (SDay = 0 And TableType = 0) Then
            If TableType = 0 Then
                SDay = Now.Date.DayOfYear
            ElseIf TableType = 1 Then
                ' With d as today's DayOfYear minus 1: 10 February gives d = 40, and 40 Mod 7 = 5,
                ' so the week is 40 \ 7 + 1 = 6. 8 January gives d = 7, and 7 Mod 7 = 0, so the
                ' week is 1. 1 January gives week 0.
                SWeek = (Now.Date.DayOfYear - (CDate("01/01/" & SYear.Text)).DayOfYear) Mod 7
                If SWeek > 0 Then
                    SWeek = ((Now.Date.DayOfYear - (CDate("01/01/" & SYear.Text)).DayOfYear) \ 7) + 1
                Else
                    SWeek = (Now.Date.DayOfYear - (CDate("01/01/" & SYear.Text)).DayOfYear) \ 7
                End If
            ElseIf TableType = 2 Then
                SMonth = Now.Date.Month
            End If
        End If
        UUID = T_UUID
        ' Fills SMoney with the currencies and LSolM with their rates, in the same order.
        Read_Money(SMoney, LSolM)

        Read_PartName(NoInv, "Emp_B", "NoInv")

        ' The card is loaded before the change handlers are attached, so the first load does not
        ' mark it changed.
        Fill_Card()
        FillDataSetAndView()
        ShowPosition()
        ' Every text box, combo box, check box and date picker reports edits through
        ' SomethingChanged. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with the window button goes through Sub_Exit, which may prompt and save.
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first edit after a load or save needs to update the buttons.
        If Not IsChanged Then
            IsChanged = True : Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' A date for which Check_For_Quarter returns True disables Save even on an editable card.
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value)) And NewEdit : IsChanged = True
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The currency and rate lists are parallel, so the same index gives the rate for the
        ' chosen currency.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric rate becomes 1; that assignment fires this handler once more with
        ' 1, which then stays.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        ' Resolves the typed code to an ACC_A account whose NoName is False. Name2 and NumCode2
        ' are cleared when no account matches or the field is empty.
        If Not Code2.Text = "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            Else
                Name2.Text = ""
                NumCode2 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = ""
        End If
    End Sub

    Private Sub Code3_TextChanged(sender As Object, e As EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        ' Same lookup as Code2_TextChanged, filling Name3 and NumCode3.
        If Not Code3.Text = "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name3.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                NumCode3 = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            Else
                Name3.Text = ""
                NumCode3 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = ""
        End If
    End Sub

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If Not CCode.Text = "" Then
            ' The employee must have Allow = 1 and pass the SMos filter, so a code outside this
            ' card's layout leaves NCustomer empty.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [Allow] = 1" & SMos, "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                ' An employee with an RMoney value replaces Code2, and Code2_TextChanged then
                ' looks up that account.
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" Then Code2.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
    End Sub

    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves to the next field; F4 opens a picker, seeded through tCode and tName,
            ' only with permission and outside history mode.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim CardAdd As New FrmALA01
            tCode = Code2.Text : tName = Name2.Text
            i = CardAdd.ShowDialog(Me)
            ' Dialog results 1 (OK) and 6 (Yes) take the code from column 1 of the picker's
            ' current row.
            If i = 1 Or i = 6 Then Code2.Text = CardAdd.DG.Rows(CardAdd.DG.CurrentRow.Index).Cells(1).Value
        End If
    End Sub

    Private Sub Code3_KeyDown(sender As Object, e As KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim CardAdd As New FrmALA01
            tCode = Code3.Text : tName = Name3.Text
            i = CardAdd.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code3.Text = CardAdd.DG.Rows(CardAdd.DG.CurrentRow.Index).Cells(1).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) And Not OpenHistory Then
            Dim CardAdd As New FrmELA1
            ' The picker gets SMos through its Tag, so it lists the same employees the lookup
            ' accepts.
            tCode = CCode.Text : tName = Customer.Text : CardAdd.Tag = SMos
            i = CardAdd.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = CardAdd.DG.Rows(CardAdd.DG.CurrentRow.Index).Cells(1).Value
        End If
    End Sub
    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        ' The right-click menu is offered only for a resolved account outside history mode; T_UUID
        ' and tCode pass that account to the menu actions.
        If NumCode3 = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TEmployees06(23)
            MoveAC.Text = TEmployees06(24)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            MenuType = 0
            T_UUID = NumCode3 : tCode = Code3.Text
        End If
    End Sub

    Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
        If NumCode2 = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TEmployees06(23)
            MoveAC.Text = TEmployees06(24)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            MenuType = 0
            T_UUID = NumCode2 : tCode = Code2.Text
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_EmpChk(2)
            MoveAC.Enabled = Users_EmpChk(11)
            EditAC.Text = TEmployees06(25)
            MoveAC.Text = TEmployees06(26)
            ' MenuType 3 marks the employee menu; the account labels use 0, and EditAC_Click and
            ' MoveAC_Click branch on it.
            MenuType = 3 : PopMnu.Show(MousePosition.X, MousePosition.Y) : T_UUID = NCustomer : tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim CardAdd As New FrmANA01
            ' The account card opens with edit permission from Users_CheckL(2), an empty search
            ' and a cleared save flag; the employee branch does the same with its own slots.
            New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) = True Then CardAdd.Show(Me) Else CardAdd.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim CardAdd As New FrmENA1
            New_Edit(23) = Users_EmpChk(2) : GSearch(22) = "" : Is_Save(23) = False
            If Users_Check(10) Then CardAdd.Show(Me) Else CardAdd.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        If MenuType = 0 Then
            Dim CardAdd As New FrmAAA11
            If Users_Check(10) Then CardAdd.Show(Me) Else CardAdd.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim CardAdd As New FrmEAA2
            If Users_Check(10) Then CardAdd.Show(Me) Else CardAdd.ShowDialog(Me)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The list is built only when the card was opened from a search whose query is in
        ' GSearch(26); otherwise the navigation panel is hidden.
        If UUID <> "" And GSearch(26) <> "" Then
            ' Unsorted so the UUIDs keep the order the search query returned.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(26), "Emp_B", DS)
            Id_Number.Items.AddRange(DS.Tables("Emp_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and gives -1 when the UUID is absent, which
            ' ShowPosition shows as "0 Of n".
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) _
               Handles MovePrevious.Click, MoveNext.Click, MoveLast.Click, MoveFirst.Click
        Ok = False
        ' One handler serves all four buttons and tells them apart by name; Previous and Next do
        ' nothing at either end of the list.
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex -= 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex += 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
            ' The card is reloaded from the newly selected UUID, with editability reset from
            ' New_Edit(28) before Fill_Card.
            ShowPosition() : NewEdit = New_Edit(28) : UUID = Id_Number.Text : Fill_Card()
        End If
    End Sub
End Class
