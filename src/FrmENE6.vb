' Shows and saves one payment card for an employee for a chosen day, week or month, keyed by UUID
' across the Emp_B header, the Emp_C detail row and an ACC_D voucher row. Me_Load takes the period
' and card UUID from shared globals, then Fill_Card resets the fields and reloads them, while code
' lookups resolve typed codes into the UUIDs NumCode2, NumCode3 and NCustomer. Edits set
' IsChanged, and Majed enables Save from it. S_Save checks that all three codes resolved before
' SS_Save posts two voucher lines and rewrites the three tables. One DataSet, DS, is reused by
' every query and cleared after each use.
Imports ACCOUNT.MdlConnection

Public Class FrmENE6
    ''' <summary>
    ''' Decides whether the form may close; FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' NewEdit holds whether this card may be edited, and Majed uses it to enable Save; an empty
    ''' UUID means a new, unsaved card.
    ''' </summary>
    Dim DS As New DataSet, NewEdit As Boolean, UUID As String = ""
    ''' <summary>
    ''' NCustomer, NumCode2 and NumCode3 hold the UUIDs found for the typed codes, and an empty
    ''' value blocks saving; SMos is an SQL fragment appended to the employee lookup.
    ''' </summary>
    Dim SMos, ACC_D_NumRec, ACC_D_NoInv, ACC_D_NoInvE, NCustomer, NumCode2, NumCode3 As String
    ''' <summary>
    ''' NumRec and NumQ are the Emp_B and ACC_D record numbers, where 0 means no row exists yet;
    ''' LSolM is a hidden list kept index-parallel to SMoney, holding each currency's rate.
    ''' </summary>
    Dim ACC_D_NumCodeD, ACC_D_NumB, NumRec, NumQ As Integer, LSolM As New ListBox, MenuType As Byte = 0
    ''' <summary>
    ''' TableType picks the period kind: 0 shows SDay, 1 shows SWeek, 2 shows SMonth; Id_Number
    ''' holds the UUIDs the navigation buttons step through.
    ''' </summary>
    Dim Ok As Boolean = False, i As Integer, SMonth, SWeek, SDay, TableType As Integer, Id_Number As New ListBox, IsChanged As Boolean = False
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

        ' Initial edit permission; Fill_Card replaces it with the result of Check_For_Edit once
        ' the card is loaded.
        NewEdit = New_Edit(28)

    End Sub
    Private Sub Fill_Card()
        ' A failed read or conversion leaves that field at the default set just below instead of
        ' stopping the load.
        On Error Resume Next
        NumCode3 = ""
        ' Default accounts, currency and send flag come from the user's settings and are kept only
        ' when no stored card is found.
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
        ACC_D_NoInv = OperationType1(36)
        ACC_D_NumRec = ""
        ACC_D_NoInvE = OperationType2(36)
        ACC_D_NumB = 0

        NoInv.Text = Users_PartName
        Audit.Checked = False
        ' In history mode the Emp_B and Emp_C queries have no UUID filter, and the first row
        ' returned is the one shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)
            Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "'", "Emp_C", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
            Read_To_His_DataSet("SELECT * FROM Emp_C", "Emp_C", DS)
        End If
        ' A stored card exists only when Emp_B has a row; Emp_C is read at the same row index, and
        ' if it is empty the error handler skips those fields.
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            SWeek = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
            NumRec = DS.Tables("Emp_B").Rows(0).Item("Number").ToString
            SMonth = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
            ' The day number lives in column NumCode1, the period kind in NumCode2 and the voucher
            ' number in Name1, matching what SS_Save writes to Emp_B.
            SDay = DS.Tables("Emp_B").Rows(0).Item("NumCode1").ToString
            NoInv.Text = DS.Tables("Emp_B").Rows(0).Item("NoInv").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString
            SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString

            SMoney.Text = DS.Tables("Emp_C").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Emp_C").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Emp_C").Rows(0).Item("SolM").ToString
            SPaid.Text = DS.Tables("Emp_C").Rows(0).Item("SPaid").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString
            Code3.Text = DS.Tables("Emp_B").Rows(0).Item("Code3").ToString
            CCode.Text = DS.Tables("Emp_C").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0).Item("Customer").ToString
            ACC_D_NumRec = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString
            TableType = DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString
            Note.Text = DS.Tables("Emp_C").Rows(0).Item("Note").ToString
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            End If
            ' The ACC_D row supplies the voucher numbers and the Send and Audit flags; without it
            ' NumQ stays 0, which later makes SS_Save create the row.
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
                ACC_D_NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString
                Send.Checked = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
                Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
            End If

            ' The title shows who last saved the card and when, formatted with R_Date.
            Text = TEmployees06(27) & " / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString & " - " & Format$(CDate(DS.Tables("Emp_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Text = TEmployees06(27) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' The period kind limits which employees the code lookup accepts through ACC_B.Mos; for
        ' example, TableType 1 gives " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)" and shows SWeek.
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
            ' For a monthly card, CardG_Date1 becomes day 1 of month SMonth of SYear; for example,
            ' SMonth 3 gives the first of month 3.
            CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)
        End If
        ' The boolean literal depends on the database kind: type 1 takes a bare False, the others
        ' a quoted 'False'.
        If DatabaseType = 1 Then
            SMos = SMos & " And ACC_B.SP = False"
        Else
            SMos = SMos & " And ACC_B.SP = 'False'"
        End If
        ' The employee lookup is run again with this card's SMos; the stored Code2 and Customer
        ' are put back after it.
        CCode_TextChanged(CCode, EventArgs.Empty)
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0).Item("Customer").ToString
        End If
        ' Check_For_Edit gets the card's number, date, Tag and send flag, and its result becomes
        ' NewEdit for this card.
        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Tag, 16, Send.Checked, NoInv.Text, True)
        ' Every table in DS is emptied so the next lookup or navigation starts with no leftover
        ' rows.
        DS.Clear()
        ' Filling the fields raised change events, so the flag is reset here, and Majed then
        ' leaves Save disabled until the user edits something.
        IsChanged = False
        Majed()
    End Sub
    Private Sub SS_Save()
        ' A failing step raises its error to S_Save, which reports it and leaves the card unsaved.
        On Error GoTo 0
        ' The steps run in a fixed order: history entry, then removal of the old detail or
        ' allocation of new numbers, creation of missing rows, voucher posting, and finally the
        ' Emp_C insert and the ACC_D and Emp_B updates.
        Last_UUID_History = UUID
        Cursor = Cursors.WaitCursor
        NumP = 1
        Call History_Check(164, ACC_D_NumRec, ACC_D_NoInvE, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
        ' For a stored card, its Emp_C row and voucher postings are removed first, because both
        ' are written again below from the current fields.
        If NumRec <> 0 Then
            Call DataDelete("Emp_C", " Where [C_UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
            Call RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        Else
            ' A new card instead gets its voucher numbering through Read_NumB_ACC_D with voucher
            ' code 12.
            Call Read_NumB_ACC_D(12, ACC_D_NoInv, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, ACC_D_NumRec)
        End If
        If NumRec = 0 Then
            History_Check(163, ACC_D_NumRec, ACC_D_NoInvE, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
            ' After this, NumRec is non-zero, so a later save of the same card takes the removal
            ' path above.
            NumRec = Add_Empty_Rec(20, "Emp_B", 0, ACC_D_NumRec, ACC_D_NoInv, UUID)
        End If
        ' An ACC_D row is added when none was loaded or when the voucher number is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then NumQ = Add_Empty_Rec(25, "ACC_D", 12, ACC_D_NumRec, ACC_D_NoInv, UUID)
        ' The same amount is posted twice to balance: SPaid goes in the first amount slot on Code2
        ' with the employee, then in the second slot on Code3; for example, SPaid 500 gives Code2
        ' 500/0 and Code3 0/500.
        Save_Accounts_To_Vouchers(Val(SPaid.Text), 0, Code2.Text, Name2.Text, CCode.Text, Customer.Text, LVoucher(79) & " / " & Customer.Text, SMoney.Text, Val(SolM.Text), "", "", 0, "", "", 0, SDate.Value, UUID, ACC_D_NumRec, ACC_D_NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 12)
        Save_Accounts_To_Vouchers(0, Val(SPaid.Text), Code3.Text, Name3.Text, "", "", LVoucher(79) & " / " & Customer.Text, SMoney.Text, Val(SolM.Text), "", "", 0, "", "", 0, SDate.Value, UUID, ACC_D_NumRec, ACC_D_NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 12)
        ' Emp_C gets one fresh row per save, and its RMoney column stores Code2; every text value
        ' has its single quotes doubled.
        Call DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", "'" & UUID & "', 1, '" & SMoney.Text.Replace("'", "''") & "', '" & Code2.Text.Replace("'", "''") & "', " & Val(SolM.Text) & ", 0, '" & CCode.Text.Replace("'", "''") & "', '" & Customer.Text.Replace("'", "''") & "', 0, 0, " & Val(SPaid.Text) & ", 0, 0, 0, 0, '" & Note.Text.Trim.Replace("'", "''") & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
        ' Maden and Daen both receive SPaid, and NumInv links the voucher back to the Emp_B record
        ' number.
        Call DataUpDate("ACC_D", "[NumRec] = '" & Replace(ACC_D_NumRec, "'", "''") & "', [Date] = '" & Format$(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 12, [NoInv] = '" & Replace(ACC_D_NoInv, "'", "''") & "', [SSendE] = '', [NoInvE] = '" & Replace(ACC_D_NoInvE, "'", "''") & "', [Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [NumInv] = " & NumRec & ", [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & NoInv.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [Send] = " & Change_To_String(Send.Checked) & ", Audit = " & Change_To_String(Audit.Checked) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
        ' Name1 and Name2 store the voucher number and voucher series, and NumCode2 stores
        ' TableType, which Fill_Card reads back on the next load.
        Call DataUpDate("Emp_B", "[SWeek] = " & SWeek & ", [NumCode1] = " & SDay & ", [SMonth] = " & SMonth & ", [NoInv] = '" & NoInv.Text.Replace("'", "''") & "', [Date] = '" & Format$(SDate.Value, S_Date) & "', [SYear] = " & Val(SYear.Text) & ", [SPaid] = " & Val(SPaid.Text) & ", [NumCode3] = 0, [NumRec1] = 1, [SQty] = 1, [Code3] = '" & Code3.Text.Replace("'", "''") & "', [Name1] = '" & Replace(ACC_D_NumRec, "'", "''") & "', [NumCode2] = " & TableType & ", [Code2] = '" & Code2.Text.Replace("'", "''") & "', [Name2] = '" & Replace(ACC_D_NoInv, "'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
        Cursor = Cursors.Default
        Text = TEmployees06(27) & " / " & Users_UserName
    End Sub
    ''' <summary>
    ''' Callers set Ok to true before calling, and this routine sets it to False whenever the card
    ''' is not saved, so CmdNew_Click and Sub_Exit can tell whether to go on.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo SaveFailed
        ' When Check_Sync returns true, nothing is written and the caller sees a failed save.
        If Check_Sync(True) Then
            Ok = False
        Else
            Open_Net()
            ' The checks run employee, then Code3, then Code2; the first unresolved code shows its
            ' message and takes the focus.
            If NCustomer = "" Then
                MsgBox(LMessage(122), MsgBoxStyle.Exclamation, STitle)
                CCode.Focus()
                Ok = False
            ElseIf NumCode3 = "" Then
                MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle)
                Code3.Focus()
                Ok = False
            ElseIf NumCode2 = "" Then
                MsgBox(LMessage(123), MsgBoxStyle.Exclamation, STitle)
                Code2.Focus()
                Ok = False
            Else
                Call SS_Save()
                ' Is_Save(28) records that this card type was saved.
                Is_Save(28) = True
                SPaid.Focus()
                IsChanged = False
                Majed()
            End If
            ' The connection opened above is closed on both the refused and the saved path.
            Call Close_Net()
        End If
        Exit Sub
SaveFailed:
        ' Any error raised inside SS_Save lands here: the cursor is restored, the connection
        ' closed and the message shown.
        Ok = False : Cursor = Cursors.Default : Call Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' Save is enabled only when something changed and NewEdit allows editing; the other buttons
    ''' follow user permissions and history mode.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdImage.Enabled = Not OpenHistory
        NoInv.Enabled = Users_EmpChk(50)
        CmdNew.Enabled = Users_EmpChk(43) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
        End If
        ' The voucher button needs an ACC_D row and the image button needs a stored Emp_B record;
        ' a "Freeze" Tag disables Save last, overriding everything above.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If Tag = "Freeze" Then CmdSave.Enabled = False
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts true so that when no save is asked for, the new card opens.
        Ok = 1
        If CmdSave.Enabled And Users_Check(0) Then
            i = MsgBox(LMessage(18), vbAbortRetryIgnore + vbQuestion + vbOKCancel, STitle)
            ' Cancel keeps the current card; Yes saves it first; any other answer drops the
            ' changes.
            If i = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If i = vbYes Then Call S_Save()
        End If
        If Ok Then
            ' Called with False for the card being left, as is also done when navigating and
            ' closing.
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
            NewEdit = True
            ' With an empty UUID, Fill_Card finds no Emp_B row outside history mode and shows the
            ' defaults.
            UUID = ""
            Call Fill_Card()
            SPaid.Focus()
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim NewMDIChild2 As New FrmQNE1

        ' The voucher form receives this card's UUID through the shared T_UUID; Users_Check(10)
        ' chooses a modeless window over a modal one.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            NewMDIChild2.Show(Me)
        Else
            NewMDIChild2.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim NewMDIChild2 As New FrmDocE
            ' Only a stored card can open the documents form, which gets the voucher series, the
            ' voucher number and the UUID through shared globals.
            Call History_Check(166, ACC_D_NumRec, ACC_D_NoInvE, Customer.Text & " - " & SPaid.Text & " " & SMoney.Text)
            tNoInv = ACC_D_NoInv
            tTPay = ACC_D_NumRec
            T_UUID = UUID
            NewMDIChild2.ShowDialog(Me)
        End If
    End Sub
    Private Sub Sub_Exit()
        ' When there are unsaved changes and the user setting asks for it, the answer decides:
        ' Cancel stays, Yes saves and closes only if the save worked, other answers close without
        ' saving.
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), vbAbortRetryIgnore + vbQuestion + vbOKCancel, STitle)
            If i = vbCancel Then Exit Sub
            Ok = 1
            Cursor = Cursors.WaitCursor
            If i = vbYes Then Call S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = 1
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so that Sub_Exit alone decides, and the FormClosing raised by its Close
        ' sees the value it set.
        SExit = 0
        Call Sub_Exit()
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
        Call Read_TEmployees(6)
        Call C_Labels()
        ' The year, week, month, day and period kind arrive through the shared globals tCode,
        ' tCodeR, tNoInv, tName and tTPay.
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SMonth = Val(tNoInv)
        SDay = Val(tName)
        TableType = Val(tTPay)
        If SYear.Text = "0" Then SYear.Text = Now.Date.Year
        ' When the active period kind has no value, today's day, week or month is used instead.
        If SMonth = 0 And TableType = 2 Or SWeek = 0 And TableType = 1 Or SDay = 0 And TableType = 0 Then
            If TableType = 0 Then
                SDay = Now.Date.DayOfYear
            ElseIf TableType = 1 Then
                ' The week counts started weeks from the start of SYear: with DayOfYear 20 the
                ' offset is 19, 19 Mod 7 = 5 is not 0, so SWeek = 19 \ 7 + 1 = 3; an offset of 14
                ' gives exactly 2.
                SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
                If SWeek > 0 Then SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7 + 1 Else SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7
            ElseIf TableType = 2 Then
                SMonth = Now.Date.Month
            End If
        End If
        UUID = T_UUID
        ' Fills the currency list and its parallel rate list, which SMoney_SelectedIndexChanged
        ' keeps aligned by index.
        Call Read_Money(SMoney, LSolM)
        Call Read_PartName(NoInv, "Emp_B", "NoInv")

        ' The card is loaded before the change handlers are attached, so the first load does not
        ' mark it changed.
        Call Fill_Card()
        Call FillDataSetAndView()
        Call ShowPosition()
        ' Every TextBox, ComboBox, CheckBox and DateTimePicker, however deeply nested, reports
        ' edits to SomethingChanged; controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each TControl As Control In GetAllControls(Me.Controls)
            If TypeOf TControl Is TextBox Then
                AddHandler CType(TControl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TControl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf TControl Is ComboBox Then
                AddHandler CType(TControl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TControl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(TControl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf TControl Is CheckBox Then
                AddHandler CType(TControl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf TControl Is DateTimePicker Then
                AddHandler CType(TControl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If TControl.AccessibleName = "K" Then AddHandler TControl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close not started by Sub_Exit runs the save prompt first and is cancelled unless that
        ' prompt allowed it.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then
            ' The card being left is passed to Check_For_Edit with False, as in CmdNew_Click.
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
        End If
    End Sub
    Private Sub SomethingChanged()
        ' Only the first edit calls Majed; later edits find IsChanged already set.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' A date for which Check_For_Quarter returns true disables Save even when editing is
        ' allowed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM holds each currency's rate at the same index, so picking a currency copies its
        ' rate into SolM.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A rate of zero or text that does not parse as a number is replaced by 1.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    ''' <summary>
    ''' Resolves Code2 against ACC_A accounts whose NoName flag is false; an unknown or empty code
    ''' clears Name2 and NumCode2, which blocks saving.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code2.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code2.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name2.Text = ""
                NumCode2 = ""
            End If
            ' Only the ACC_A table is cleared, so other tables loaded in DS survive this lookup.
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as for Code2, feeding Name3 and NumCode3.
    ''' </summary>
    Private Sub Code3_TextChanged(sender As Object, e As EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code3.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code3.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode3 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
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
    ''' <summary>
    ''' The employee must have Allow = 1 and pass the SMos period filter; an employee with an RMoney
    ''' value overwrites Code2, which is why Fill_Card restores the stored Code2 afterwards.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [Allow] = 1" & SMos, "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" Then
                    Code2.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
                End If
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
        ' Enter moves to the next field; F4 opens the account picker when allowed, and the code in
        ' column 1 of the chosen row is written back, which runs the lookup above.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim NewMDIChild2 As New FrmALE01
            tCode = Code2.Text
            tName = Name2.Text
            i = NewMDIChild2.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                Code2.Text = NewMDIChild2.DG.Item(1, NewMDIChild2.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub Code3_KeyDown(sender As Object, e As KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim NewMDIChild2 As New FrmALE01
            tCode = Code3.Text
            tName = Name3.Text
            i = NewMDIChild2.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                Code3.Text = NewMDIChild2.DG.Item(1, NewMDIChild2.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) And Not OpenHistory Then
            Dim NewMDIChild2 As New FrmELE1
            tCode = CCode.Text
            tName = Customer.Text
            ' The employee picker receives the period filter through its Tag, so it lists the same
            ' employees the lookup accepts.
            NewMDIChild2.Tag = SMos
            i = NewMDIChild2.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = NewMDIChild2.DG.Item(1, NewMDIChild2.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        ' The right-click menu appears only for a resolved code outside history mode; MenuType 0
        ' means an account, and T_UUID and tCode pass the chosen record to the form the menu
        ' opens.
        If NumCode3 <> "" And Not OpenHistory Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                EditAC.Enabled = Users_CheckL(2)
                MoveAC.Enabled = Users_CheckL(153)
                EditAC.Text = TEmployees06(23)
                MoveAC.Text = TEmployees06(24)
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                MenuType = 0
                T_UUID = NumCode3
                tCode = Code3.Text
            End If
        End If
    End Sub
    Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
        If NumCode2 <> "" And Not OpenHistory Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                EditAC.Enabled = Users_CheckL(2)
                MoveAC.Enabled = Users_CheckL(153)
                EditAC.Text = TEmployees06(23)
                MoveAC.Text = TEmployees06(24)
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                MenuType = 0
                T_UUID = NumCode2
                tCode = Code2.Text
            End If
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' MenuType 3 means the employee, with its own permission checks and captions.
        If NCustomer <> "" And Not OpenHistory Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                EditAC.Enabled = Users_EmpChk(2)
                MoveAC.Enabled = Users_EmpChk(11)
                EditAC.Text = TEmployees06(25)
                MoveAC.Text = TEmployees06(26)
                MenuType = 3
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                T_UUID = NCustomer
                tCode = CCode.Text
            End If
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim NewMDIChild As FrmANE01, NewMDIChild2 As FrmENE1
        ' MenuType picks the account form or the employee form; each gets its New_Edit, GSearch
        ' and Is_Save slots set before it opens.
        If MenuType = 0 Then
            NewMDIChild = New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                NewMDIChild.Show(Me)
            Else
                NewMDIChild.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            NewMDIChild2 = New FrmENE1
            New_Edit(23) = Users_EmpChk(2)
            GSearch(22) = ""
            Is_Save(23) = False
            If Users_Check(10) Then
                NewMDIChild2.Show(Me)
            Else
                NewMDIChild2.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Opens the movement form for the kind selected by MenuType.
        If MenuType = 0 Then
            Dim NewMDIChild4 As New FrmAAE11
            If Users_Check(10) Then
                NewMDIChild4.Show(Me)
            Else
                NewMDIChild4.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim NewMDIChild2 As New FrmEAE2
            If Users_Check(10) Then
                NewMDIChild2.Show(Me)
            Else
                NewMDIChild2.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' GSearch(26) holds the query from the list this card was opened from; its UUIDs are
        ' loaded in result order and the current one is selected, and without it the navigation
        ' panel is hidden.
        If UUID <> "" And GSearch(26) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(26), "Emp_B", DS)
            Id_Number.Items.AddRange(DS.Tables("Emp_B").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' Shows the position as "n Of m"; with no selection, the index -1 shows as 0.
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  " & "Of" & "  " & CStr(Id_Number.Items.Count)
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons by the sender's Name; Ok is true only when a position
    ''' was chosen, so Previous on the first card or Next on the last does nothing.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The card being left is passed to Check_For_Edit with False, the edit permission is
            ' reset, and the card at the new position is loaded by its UUID.
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 16, True, NoInv.Text, True)
            Call ShowPosition()
            NewEdit = New_Edit(28)
            UUID = Id_Number.Text
            Call Fill_Card()
        End If
    End Sub

End Class
