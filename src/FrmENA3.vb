''' <summary>
''' Edits one Emp_A record: an account code and date, a shift, start and end times, the minutes
''' worked with the extra or short minutes derived from them, and a choice among three options.
''' Fill_Card loads the record named by UUID (or the history store) into the controls. Typing a code
''' pulls the name, per-weekday shift names and rates from ACC_B, Employee and Emp_S, and time
''' changes cascade from the pickers through Times, Times1 and Times2 into their hours fields.
''' S_Save checks that the account resolved and that no other row has the same code and date, then
''' SS_Save creates the row if needed and writes every field by UUID. Form-level fields such as DS,
''' Ok, NumRec, UUID and IsChanged carry state between these handlers.
''' </summary>
Public Class FrmENA3
    ''' <summary>
    ''' Default shift text for a reset card; Me_Load copies it from tNoInv before the first
    ''' Fill_Card.
    ''' </summary>
    Dim tShift As String
    ''' <summary>
    ''' Whether closing may go ahead; Me_FormClosing sets e.Cancel to its negation.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' Edit permission for the current record; Majed enables CmdSave only when this and IsChanged
    ''' are both True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' UUID of the ACC_B row matched by the code or name; empty means the account is unresolved,
    ''' and S_Save refuses to save.
    ''' </summary>
    Dim NCustomer As String
    ''' <summary>
    ''' Key of the Emp_A row on the card; it is the WHERE key in both Fill_Card and SS_Save.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Number of the loaded row; 0 makes SS_Save create a row first, and Is_Older compares found
    ''' rows against it.
    ''' </summary>
    Dim NumRec As Integer
    Dim i As Integer
    Dim LCCode As String = ""
    ''' <summary>
    ''' Shared result flag: Is_Older and S_Save set it, and CmdNew_Click, Sub_Exit and the
    ''' navigation handler read it to decide whether to go on.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim LDate As Date = Now.Date
    ''' <summary>
    ''' Never shown; it serves only as the ordered UUID list and current index behind the navigation
    ''' buttons.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Overtime and shortfall multipliers from the shift. A value of 1 makes the derived extra or
    ''' short minutes zero, so 1 is the reset value.
    ''' </summary>
    Dim tRate1 As Double
    Dim tRate2 As Double
    ''' <summary>
    ''' Multiplier from the account's Phone3 column, used when no shift is set.
    ''' </summary>
    Dim tExtra As Double
    Dim tPhone2 As Double
    ''' <summary>
    ''' Standard minutes of the selected shift; worked minutes above or below it become Times1 or
    ''' Times2.
    ''' </summary>
    Dim tTimes As Integer
    ''' <summary>
    ''' Shift names for Saturday through Friday, read from the Employee row in that order and chosen
    ''' by the weekday of SDate.
    ''' </summary>
    Dim Text01 As String
    Dim Text02 As String
    Dim Text03 As String
    Dim Text04 As String
    Dim Text05 As String
    Dim Text06 As String
    Dim Text07 As String
    Private Sub C_Labels()
        Text = TEmployees03(0) & " ..."
        Label1.Text = TEmployees03(1) & " : "
        Label11.Text = TEmployees03(2) & " : "
        Label12.Text = TEmployees03(3) & " : "
        Label16.Text = TEmployees03(18) & " : "
        Label7.Text = TEmployees03(4) & " : "
        Label8.Text = TEmployees03(5) & " : "
        Label4.Text = TEmployees03(6) & " : "
        Label24.Text = TEmployees03(22) & " : "
        Label2.Text = TEmployees03(7)
        Label3.Text = TEmployees03(8)
        Label9.Text = TEmployees03(9)
        Label10.Text = TEmployees03(10)
        Label5.Text = TEmployees03(11)
        Label6.Text = TEmployees03(12)

        Option1.Text = DailyWorking1(0)
        Option2.Text = DailyWorking1(1)
        Option3.Text = DailyWorking1(2)

        EditCustomer.Text = TEmployees03(24)
        MoveCustomer.Text = TEmployees03(25)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        ' Start from the stored permission for this form; Fill_Card later replaces it with
        ' Check_For_Edit's result.
        NewEdit = New_Edit(24)
    End Sub

    Private Sub Fill_Card()
        On Error Resume Next
        ' Reset every field and control to its default first, so a missing row or a failing read
        ' leaves a blank card and not the previous record.
        tRate1 = 1
        NumRec = 0
        LDate = Now.Date
        LCCode = ""
        tTimes = 0
        tRate2 = 1
        Text01 = ""
        Text02 = ""
        Text03 = ""
        Text04 = ""
        Text05 = ""
        Text06 = ""
        Text07 = ""
        tExtra = 1
        Phone2.Text = TEmployees03(13) & " : "
        NCustomer = ""
        CCode.Text = ""
        Customer.Text = ""
        SDate.Value = Now.Date
        Times1.Text = 0
        Hours1.Text = ""
        Times2.Text = 0
        Hours2.Text = ""
        Note.Text = ""
        ' The date text plus " 8:0" converts back to a DateTime, so both pickers start at 8:00 on
        ' the card's date.
        Hour1.Value = SDate.Value & " 8:0"
        Times.Text = 0
        Hour2.Value = SDate.Value & " 8:0"
        Hours.Text = ""
        Mos.Text = TEmployees03(14) & " : "
        Shift.Text = tShift
        Option1.Checked = True
        UserName.Text = Users_PartName
        ' Normal mode reads the single row by UUID. History mode reads the whole history Emp_A
        ' table and shows its first row.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM Emp_A Where UUID = '" & UUID & "'", "Emp_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Emp_A]", "Emp_A", DS)
        End If

        If DS.Tables("Emp_A").Rows.Count > 0 Then
            LCCode = DS.Tables("Emp_A").Rows(0)("CCode").ToString
            NumRec = DS.Tables("Emp_A").Rows(0)("Number").ToString
            ' Setting CCode fires CCode_TextChanged, which fills the name and rates and sets Shift
            ' from the weekday, so the stored Shift below must come after it.
            CCode.Text = DS.Tables("Emp_A").Rows(0)("CCode").ToString
            LDate = DS.Tables("Emp_A").Rows(0)("Date").ToString
            Customer.Text = DS.Tables("Emp_A").Rows(0)("Customer").ToString
            Shift.Text = DS.Tables("Emp_A").Rows(0)("Shift").ToString
            UserName.Text = DS.Tables("Emp_A").Rows(0)("UserName").ToString
            SDate.Value = DS.Tables("Emp_A").Rows(0)("Date").ToString
            ' Shift is assigned again because setting SDate just above fired SDate_ValueChanged,
            ' which overwrote it with the weekday shift.
            Shift.Text = DS.Tables("Emp_A").Rows(0)("Shift").ToString
            Hour1.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0)("Hour1").ToString
            Hour2.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0)("Hour2").ToString
            ' Setting the pickers recomputed Times and its derived fields through the change
            ' handlers, so the stored values are written afterwards to win.
            Times.Text = DS.Tables("Emp_A").Rows(0)("Times").ToString
            Hours.Text = DS.Tables("Emp_A").Rows(0)("Hours").ToString
            Times1.Text = DS.Tables("Emp_A").Rows(0)("Times1").ToString
            Hours1.Text = DS.Tables("Emp_A").Rows(0)("Hours1").ToString
            Times2.Text = DS.Tables("Emp_A").Rows(0)("Times2").ToString
            Hours2.Text = DS.Tables("Emp_A").Rows(0)("Hours2").ToString
            Note.Text = DS.Tables("Emp_A").Rows(0)("Note").ToString
            ' The NCustomer column holds the option index 0, 1 or 2 (unlike the NCustomer field,
            ' which holds an account UUID). Any other value keeps Option1 from the reset.
            If DS.Tables("Emp_A").Rows(0)("NCustomer").ToString = 0 Then
                Option1.Checked = True
            ElseIf DS.Tables("Emp_A").Rows(0)("NCustomer").ToString = 1 Then
                Option2.Checked = True
            ElseIf DS.Tables("Emp_A").Rows(0)("NCustomer").ToString = 2 Then
                Option3.Checked = True
            End If
            ' The title shows the row's LastDate in R_Date format; a new card shows the New
            ' command caption instead.
            Me.Text = TEmployees03(0) & " / " & Format(CDate(DS.Tables("Emp_A").Rows(0)("LastDate").ToString), R_Date)
        Else
            Me.Text = TEmployees03(0) & " / " & LCommand(2)
        End If
        ' Replace NewEdit with Check_For_Edit's answer for this record number and date, so Majed
        ' reflects the record just loaded.
        NewEdit = Check_For_Edit("Emp_A", NumRec, NewEdit, True, SDate.Value, Me.Tag, 13, False, UserName.Text, True)
        DS.Clear()
        ' The assignments above fired change handlers that set IsChanged, so it is reset here to
        ' leave Save disabled until the user edits.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok to whether saving keeps code plus date unique: True when no row has this code and
    ''' date, or when the found row is this record. For example, with NumRec 0 and an existing row
    ''' numbered 57, Ok becomes False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' DatabaseType 1 takes #-delimited date literals; other databases get the date as a quoted
        ' string.
        If DatabaseType = 1 Then
            Read_To_DataSet("Select [Number] From [Emp_A] Where [CCode] = '" & Replace(CCode.Text, "'", "''") & "' And [Date] = #" & Format(SDate.Value, R_Date) & "#", "Emp_A", DS)
        Else
            Read_To_DataSet("Select [Number] From [Emp_A] Where [CCode] = '" & Replace(CCode.Text, "'", "''") & "' And [Date] = '" & Format(SDate.Value, R_Date) & "'", "Emp_A", DS)
        End If
        ' Only the first matching row is compared with NumRec.
        If DS.Tables("Emp_A").Rows.Count = 0 Then Ok = True Else If DS.Tables("Emp_A").Rows(0)("Number").ToString = NumRec Then Ok = True Else If DS.Tables("Emp_A").Rows(0)("Number").ToString <> NumRec Then Ok = False
        DS.Tables("Emp_A").Clear()
    End Sub

    ''' <summary>
    ''' Writes the card to the Emp_A row keyed by UUID, creating the row first when NumRec is 0.
    ''' Callers must run Is_Older first.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim LHour1 As String
        Dim LHour2 As String
        Dim NCustomer1 As Integer = 0
        Cursor = Cursors.WaitCursor
        ' Times are stored as unpadded "H:M" text, e.g. 8:05 becomes "8:5". Fill_Card reads them
        ' back by appending this text to the date.
        LHour1 = Hour1.Value.Hour & ":" & Hour1.Value.Minute
        LHour2 = Hour2.Value.Hour & ":" & Hour2.Value.Minute
        ' History_Check 153 is logged on every save, and 152 is logged as well only when a new row
        ' is created.
        History_Check(153, CCode.Text, Format(SDate.Value, "dd/MM/yyyy"), Customer.Text)
        If NumRec = 0 Then
            History_Check(152, CCode.Text, Format(SDate.Value, "dd/MM/yyyy"), Customer.Text)
            NumRec = Add_Empty_Rec(7, "Emp_A", 0, CCode.Text, Format(SDate.Value, S_Date), UUID)
        End If
        ' Same 0/1/2 option mapping that Fill_Card reads back.
        If Option1.Checked Then
            NCustomer1 = 0
        ElseIf Option2.Checked Then
            NCustomer1 = 1
        ElseIf Option3.Checked Then
            NCustomer1 = 2
        End If
        Last_UUID_History = UUID

        ' Numeric fields go through Val, so non-numeric text is stored as 0. Text fields have
        ' single quotes doubled. Audit is reset to False and LastDate is set to today on each
        ' save.
        DataUpDate("Emp_A", "[Hour1] = '" & LHour1 & "', [Hour2] = '" & LHour2 & "', [Times] = " & Val(Times.Text) & ", [Hours] = '" & Replace(Hours.Text.Trim, "'", "''") & "', [Times1] = " & Val(Times1.Text) & ", [Hours1] = '" & Replace(Hours1.Text.Trim, "'", "''") & "', [Times2] = " & Val(Times2.Text) & ", [Hours2] = '" & Replace(Hours2.Text.Trim, "'", "''") & "', [Shift] = '" & Replace(Shift.Text.Trim, "'", "''") & "', [NCustomer] = " & NCustomer1 & ", [CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', [Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [Audit] = " & Change_To_String(False) & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [UserName] = '" & Replace(UserName.Text, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", CCode.Text, Format(SDate.Value, R_Date), 0, False)
        Cursor = Cursors.Default
        LCCode = CCode.Text
        LDate = SDate.Value
        Me.Text = TEmployees03(0) & " / " & Users_UserName
    End Sub

    ''' <summary>
    ''' Runs the checks and saves. Ok is left False on any refusal so callers such as CmdNew_Click
    ''' and Sub_Exit stay on the card.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' A True result from Check_Sync aborts before the connection is opened.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Call Open_Net()
        ' Every exit after Open_Net passes through Close_Net, including this early refusal.
        If NCustomer = "" Then
            MsgBox(LMessage(116), vbExclamation, STitle)
            CCode.Focus()
            Ok = False
            Call Close_Net()
            Exit Sub
        End If
        ' Is_Older must run before the save; with Ok False nothing is written and the duplicate
        ' message is shown.
        Is_Older()
        If Ok Then
            SS_Save()
            Is_Save(24) = True
            CCode.Focus()
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(117), vbExclamation, STitle)
            CCode.Focus()
            Ok = False
        End If
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Recomputes button and field availability from IsChanged, NewEdit, OpenHistory and the
    ''' Users_EmpChk flags; call it after any of these change.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdSave.Enabled = IIf(IsChanged, NewEdit, False)
        CmdNew.Enabled = Users_EmpChk(23) And Not OpenHistory
        UserName.Enabled = Users_EmpChk(28)
        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
    End Sub

    ''' <summary>
    ''' Starts a blank card. Ok defaults to True so the card is cleared when there is nothing to
    ''' save or the user answers No.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Dim mg As Integer
        Ok = True
        ' Unsaved changes prompt only when Users_Check(0) is set: Cancel aborts, Yes saves, and a
        ' failed save leaves Ok False so the current card stays.
        If CmdSave.Enabled = True And Users_Check(0) Then
            mg = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If mg = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If mg = vbYes Then S_Save()
        End If
        If Ok Then
            ' Check_For_Edit runs for the record being left before UUID is cleared.
            Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
            NewEdit = True
            ' Clearing UUID makes Fill_Card query an empty key, so the reset defaults stay on the
            ' card when no row matches.
            UUID = ""
            Fill_Card()
            CCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Closes the form, first offering to save when there are unsaved changes and Users_Check(3) is
    ''' set. SExit tells Me_FormClosing whether to allow the close.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim mg As Integer
        If CmdSave.Enabled = True And Users_Check(3) Then
            mg = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            ' Cancel returns with SExit still False, so a close started from the window is
            ' cancelled.
            If mg = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If mg = vbYes Then Call S_Save()
            Cursor = Cursors.Default
            ' A failed save leaves Ok and SExit False, so the form stays open with the edits.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clearing SExit forces Sub_Exit's checks even if an earlier close set it.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F9 is New and F10 is Save, each only when its button is enabled. Escape
    ''' goes through Exit.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Setup order matters: labels, the Shift list with a blank entry meaning no shift, then UUID
    ''' and tShift, which Fill_Card reads.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TEmployees(3)
        C_Labels()
        Read_Text(Shift, "Emp_S", "Shift")
        Shift.Items.Add("")
        Read_PartName(UserName, "Emp_A", "UserName")
        UUID = T_UUID
        tShift = tNoInv
        ' Fill_Card runs before the change handlers are attached below, so the first load does not
        ' mark the card as changed.
        Fill_Card()
        FillDataSetAndView()
        ShowPosition()
        ' Each TextBox, ComboBox, RadioButton and DateTimePicker gets a handler that flags the
        ' card as changed, including on programmatic writes such as derived minutes.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler DirectCast(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is ComboBox Then
                AddHandler DirectCast(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(C, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is RadioButton Then
                AddHandler DirectCast(C, RadioButton).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler DirectCast(C, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close not started by Sub_Exit (for example the window's close box) goes through the
        ' same unsaved-changes check.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        ' Check_For_Edit runs for the current record only when the form really closes.
        If SExit Then Call Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
    End Sub

    ''' <summary>
    ''' Only the first change refreshes Majed; later changes find IsChanged already True.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Converts both pickers to minutes after midnight and stores the span in Times. An end earlier
    ''' than the start wraps past midnight: 22:00 to 06:00 gives 1440 - 1320 + 360 = 480. Equal
    ''' times give 0.
    ''' </summary>
    Private Sub HourValueChanged()
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute >= Hour1.Value.Hour * 60 + Hour1.Value.Minute Then
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        Else
            Times.Text = 1440 - (Hour1.Value.Hour * 60 + Hour1.Value.Minute) + (Hour2.Value.Hour * 60 + Hour2.Value.Minute)
        End If
    End Sub

    ''' <summary>
    ''' Only Option1 allows entering times. Switching to another option disables the time fields and
    ''' zeroes them, and switching back recomputes Times from the pickers.
    ''' </summary>
    Private Sub Option_CheckedChanged(sender As Object, e As EventArgs) Handles Option3.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged
        Hour1.Enabled = Option1.Checked
        Hour2.Enabled = Option1.Checked
        Times.Enabled = Option1.Checked
        Hours.Enabled = Option1.Checked
        Times1.Enabled = Option1.Checked
        Hours1.Enabled = Option1.Checked
        Times2.Enabled = Option1.Checked
        Hours2.Enabled = Option1.Checked
        If Not Option1.Checked Then
            Times.Text = 0
            Hours.Text = 0
            Times1.Text = 0
            Hours1.Text = 0
            Times2.Text = 0
            Hours2.Text = 0
        Else
            HourValueChanged()
        End If
    End Sub

    ''' <summary>
    ''' Picks the shift for the new date's weekday from Text01 to Text07, then recomputes the
    ''' derived minutes exactly as Times_TextChanged does.
    ''' </summary>
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        If SDate.Value.DayOfWeek = DayOfWeek.Saturday Then
            Shift.Text = Text01
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Sunday Then
            Shift.Text = Text02
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Monday Then
            Shift.Text = Text03
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Tuesday Then
            Shift.Text = Text04
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Wednesday Then
            Shift.Text = Text05
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Thursday Then
            Shift.Text = Text06
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Friday Then
            Shift.Text = Text07
        End If
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text))
            Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes))
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)))
                Times1.Text = 0
            End If
        End If
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + (Val(Times.Text) / 60 - Math.Truncate(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    ''' <summary>
    ''' Resolves the typed code against allowed ACC_B rows. On a match it loads the account's name,
    ''' multipliers, salary-type label and per-weekday shifts from Employee. Otherwise it clears the
    ''' name, NCustomer and tExtra, which blocks saving.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "Employee", DS)
                ' The weekday shifts are cleared before reading so values from the previous
                ' account do not remain.
                Text01 = "" : Text02 = "" : Text03 = "" : Text04 = "" : Text05 = "" : Text06 = "" : Text07 = ""
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' Phone3 becomes the no-shift multiplier. Phone2 is kept for the Phone2 label
                ' shown when no shift is selected.
                tExtra = Val(DS.Tables("ACC_B").Rows(0)("Phone3").ToString)
                tPhone2 = Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)
                Mos.Text = TEmployees03(14) & " : " & SalaryType1(CInt(Val(DS.Tables("ACC_B").Rows(0)("Mos").ToString)))
                Text01 = DS.Tables("Employee").Rows(0)("Text01").ToString
                Text02 = DS.Tables("Employee").Rows(0)("Text02").ToString
                Text03 = DS.Tables("Employee").Rows(0)("Text03").ToString
                Text04 = DS.Tables("Employee").Rows(0)("Text04").ToString
                Text05 = DS.Tables("Employee").Rows(0)("Text05").ToString
                Text06 = DS.Tables("Employee").Rows(0)("Text06").ToString
                Text07 = DS.Tables("Employee").Rows(0)("Text07").ToString
                ' Clearing Shift first makes the following assignment a change even when the new
                ' account has the same shift as the old one.
                If SDate.Value.DayOfWeek = DayOfWeek.Saturday Then
                    Shift.Text = ""
                    Shift.Text = Text01
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Sunday Then
                    Shift.Text = ""
                    Shift.Text = Text02
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Monday Then
                    Shift.Text = ""
                    Shift.Text = Text03
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Tuesday Then
                    Shift.Text = ""
                    Shift.Text = Text04
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Wednesday Then
                    Shift.Text = ""
                    Shift.Text = Text05
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Thursday Then
                    Shift.Text = ""
                    Shift.Text = Text06
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Friday Then
                    Shift.Text = ""
                    Shift.Text = Text07
                End If
                DS.Tables("Employee").Clear()
            Else
                Mos.Text = TEmployees03(14) & " : "
                Phone2.Text = TEmployees03(13) & " : "
                Customer.Text = ""
                NCustomer = ""
                tExtra = 1
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Mos.Text = TEmployees03(14) & " : "
            Phone2.Text = TEmployees03(13) & " : "
            Customer.Text = ""
            NCustomer = ""
            tExtra = 1
        End If
    End Sub

    ''' <summary>
    ''' Reverse lookup by name, done only while the code is empty. The first allowed ACC_B row with
    ''' that name wins, and setting CCode then runs the full code lookup.
    ''' </summary>
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Loads the chosen shift's standard minutes, rates and default start and end times from Emp_S.
    ''' An unknown or empty shift resets tTimes to 0 and both rates to 1.
    ''' </summary>
    Private Sub Shift_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Shift.SelectedIndexChanged
        On Error Resume Next
        If Shift.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Replace(Shift.Text, "'", "''") & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                tTimes = DS.Tables("Emp_S").Rows(0)("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0)("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0)("Rate2").ToString
                ' Moving the pickers fires HourValueChanged, which recomputes Times and its
                ' derived fields.
                Hour1.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0)("Hour1").ToString
                Hour2.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0)("Hour2").ToString
                Phone2.Text = TEmployees03(13) & " : " & Val(DS.Tables("Emp_S").Rows(0)("Hours").ToString)
            Else
                tTimes = 0
                tRate1 = 1
                tRate2 = 1
            End If
            DS.Tables("Emp_S").Clear()
        Else
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
            ' With no shift, the Phone2 label shows the account's Phone2 value in place of the
            ' shift's hours.
            Phone2.Text = TEmployees03(13) & " : " & tPhone2
        End If
    End Sub

    Private Sub Hour_ValueChanged(sender As Object, e As EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged
        HourValueChanged()
    End Sub

    ''' <summary>
    ''' Splits worked minutes against the shift. Example with tTimes 480: Times 540 and tRate1 1.5
    ''' give Times1 = 60 × 1.5 − 60 = 30, and Times 420 and tRate2 2 give Times2 = 60 × 2 − 60 = 60.
    ''' With no shift, tExtra 1.25 and Times 480 give Times1 = 120.
    ''' </summary>
    Private Sub Times_TextChanged(sender As Object, e As EventArgs) Handles Times.TextChanged
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text))
            Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes))
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)))
                Times1.Text = 0
            End If
        End If
        ' Shows minutes as hours.minutes, not decimal hours. For 135 minutes, 135 \ 60 = 2 and the
        ' remainder 0.25 × 0.6 = 0.15, giving "2.15".
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + (Val(Times.Text) / 60 - Math.Truncate(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    ''' <summary>
    ''' Same hours.minutes display for the extra minutes; 90 gives "1.30".
    ''' </summary>
    Private Sub Times1_TextChanged(sender As Object, e As EventArgs) Handles Times1.TextChanged
        Hours1.Text = Format(Math.Round(Val(Times1.Text) \ 60 + (Val(Times1.Text) / 60 - Math.Truncate(Val(Times1.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub Times2_TextChanged(sender As Object, e As EventArgs) Handles Times2.TextChanged
        Hours2.Text = Format(Math.Round(Val(Times2.Text) \ 60 + (Val(Times2.Text) / 60 - Math.Truncate(Val(Times2.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    ''' <summary>
    ''' Enter moves to the next control. F4, when allowed and outside history mode, opens FrmELA1
    ''' seeded through tCode and tName.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) And Not OpenHistory Then
            Dim D As New FrmELA1
            tCode = CCode.Text
            tName = Customer.Text
            D.Tag = ""
            i = D.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                ' Column 1 of the chosen grid row becomes the code, which triggers
                ' CCode_TextChanged.
                CCode.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
            D.Dispose()
        End If
    End Sub

    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        ' Enter moves on only when the name has resolved; with an unresolved name, Enter opens the
        ' same picker as F4.
        If e.KeyCode = 13 And NCustomer <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = 13 And NCustomer = "")) And Users_EmpChk(1) And Not OpenHistory Then
            Dim D As New FrmELA1
            tCode = CCode.Text
            tName = Customer.Text
            D.Tag = ""
            i = D.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
            D.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Right-click on either account label opens PopMnu. Any click on it with a resolved account
    ''' outside history mode publishes the account through T_UUID and tCode.
    ''' </summary>
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown, Label1.MouseDown
        If NCustomer = "" Or OpenHistory Then Return
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_UUID = NCustomer
        tCode = CCode.Text
    End Sub

    ''' <summary>
    ''' Opens FrmENA1 with the edit permission and save flag set first. Users_Check(10) chooses a
    ''' modeless window; otherwise it is modal.
    ''' </summary>
    Private Sub EditCustomer_Click(sender As Object, e As EventArgs) Handles EditCustomer.Click
        Dim CustomerDB As New FrmENA1
        New_Edit(23) = Users_EmpChk(2)
        GSearch(22) = ""
        Is_Save(23) = False
        If Users_Check(10) Then
            CustomerDB.Show(Me)
        Else
            CustomerDB.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(sender As Object, e As EventArgs) Handles MoveCustomer.Click
        Dim D As New FrmEAA2
        If Users_Check(10) Then
            D.Show(Me)
        Else
            D.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' When the form opened on a record and GSearch(23) holds a query, the result UUIDs fill
    ''' Id_Number in query order and the current UUID is selected. Otherwise the navigation panel is
    ''' hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(23) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(23), "Emp_A", DS)
            Id_Number.Items.AddRange(DS.Tables("Emp_A").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix; when nothing matches, SelectedIndex is -1 and
            ' ShowPosition shows 0.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the one-based position, e.g. "3  Of  10".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' The four navigation buttons share this handler and are told apart by sender name. Previous
    ''' and Next stop at the ends and leave Ok False.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, _
        MoveLast.Click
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
        If Ok Then
            ' Check_For_Edit runs for the record being left. NewEdit is reset from New_Edit(24)
            ' before Fill_Card loads the newly selected UUID and recomputes it.
            Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
            ShowPosition()
            NewEdit = New_Edit(24)
            UUID = Id_Number.Text
            Fill_Card()
        End If
    End Sub
End Class
