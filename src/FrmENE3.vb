''' <summary>
''' Edits one Emp_A time record, identified by UUID, for a person chosen from ACC_B. It works out
''' the minutes between two time pickers and splits them into extra or short minutes using the
''' shift's parameters, then saves the record with an update statement. Me_Load sets the captions,
''' takes the record key from T_UUID, loads the card with Fill_Card and builds the navigation list.
''' It wires the change handlers last, so that loading does not count as an edit. The first edit
''' enables Save through Garsarex, and S_Save checks the person and looks for a duplicate date
''' (Is_Older) before SS_Save writes. The methods share a single DataSet, DS, which each reader
''' clears after use, and an Ok flag that each step sets for the step that called it.
''' </summary>
Public Class FrmENE3
    ''' <summary>
    ''' Default shift text, copied from tNoInv in Me_Load and put back each time Fill_Card resets
    ''' the card.
    ''' </summary>
    Dim tShift As String
    ''' <summary>
    ''' Tells Me_FormClosing whether the close may go ahead: it is set by Sub_Exit, and a False
    ''' value cancels the close.
    ''' </summary>
    Dim SExit As Boolean

    ''' <summary>
    ''' One DataSet serves every query on the form, so each reader clears its table after use to
    ''' stop old rows leaking into the next lookup.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Whether the current record may be edited; Save is enabled only when this is True and
    ''' IsChanged is also True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' UUID of the matched, allowed ACC_B row. An empty value means no valid person is chosen, and
    ''' S_Save then refuses to save.
    ''' </summary>
    Dim NCustomer As String
    ''' <summary>
    ''' Key of the record on screen. It is empty for a new card, so Fill_Card finds no row and shows
    ''' a blank form.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Number of the loaded record, where 0 means it has not been stored yet. SS_Save creates the
    ''' row when it is 0, and Is_Older treats a match on this number as the same record.
    ''' </summary>
    Dim NumRec As Integer
    Dim i As Integer
    Dim LCCode As String = ""
    ''' <summary>
    ''' Result flag passed between steps: Is_Older sets it, S_Save and SS_Save clear it on refusal,
    ''' and CmdNew_Click and Sub_Exit read it after calling S_Save.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim LDate As Date = Now.Date
    ''' <summary>
    ''' An in-memory ListBox holding the record UUIDs in query order; its SelectedIndex is the
    ''' navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' Set by SomethingChanged on the first user edit, and cleared after every load and successful
    ''' save.
    ''' </summary>
    Dim IsChanged As Boolean = False

    ''' <summary>
    ''' Fills the captions from the TEmployees03, DailyWorking2 and LCommand text arrays, so it must
    ''' run after Read_TEmployees(3). It ends by reading the edit permission into NewEdit.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees03(0) + " ..."
        Label1.Text = TEmployees03(1) + " : "
        Label11.Text = TEmployees03(2) + " : "
        Label12.Text = TEmployees03(3) + " : "
        Label16.Text = TEmployees03(18) + " : "

        Label7.Text = TEmployees03(4) + " : "
        Label8.Text = TEmployees03(5) + " : "
        Label4.Text = TEmployees03(6) + " : "
        Label24.Text = TEmployees03(22) + " : "

        Label2.Text = TEmployees03(7)
        Label3.Text = TEmployees03(8)
        Label9.Text = TEmployees03(9)
        Label10.Text = TEmployees03(10)
        Label5.Text = TEmployees03(11)
        Label6.Text = TEmployees03(12)

        ' The three options are stored as 0, 1 and 2 in the NCustomer column; only Option1 leaves
        ' the time fields usable.
        Option1.Text = DailyWorking2(0)
        Option2.Text = DailyWorking2(1)
        Option3.Text = DailyWorking2(2)

        EditCustomer.Text = TEmployees03(24)
        MoveCustomer.Text = TEmployees03(25)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        NewEdit = New_Edit(24)
    End Sub

    ''' <summary>
    ''' Shift parameters used to split worked minutes. tTimes is the shift's expected minutes,
    ''' tRate1 scales minutes above it, tRate2 scales minutes below it, and tExtra scales all
    ''' minutes when no shift is set. A rate of 1 gives 0 extra.
    ''' </summary>
    Dim tRate1 As Double
    Dim tRate2 As Double
    Dim tExtra As Double
    Dim tPhone2 As Double
    Dim tTimes As Integer

    ''' <summary>
    ''' Resets every field to its default and then overwrites the fields from the Emp_A row for UUID
    ''' when one exists. It finishes by refreshing NewEdit, clearing DS and resetting IsChanged.
    ''' </summary>
    Private Sub Fill_Card()
        ' A failed statement, such as a bad date or a missing column, is skipped and loading
        ' continues, so a card can end up partly filled.
        On Error Resume Next
        tRate1 = 1
        NumRec = 0
        LDate = Now.Date
        LCCode = ""
        tTimes = 0
        tRate2 = 1
        ' Clearing the weekday shift pattern stops a date change from applying the previous
        ' person's shifts.
        Text01 = ""
        Text02 = ""
        Text03 = ""
        Text04 = ""
        Text05 = ""
        Text06 = ""
        Text07 = ""
        tExtra = 1
        Phone2.Text = TEmployees03(13) + " : "
        NCustomer = ""
        CCode.Text = ""
        Customer.Text = ""
        SDate.Value = Now.Date
        Times1.Text = 0
        Hours1.Text = ""
        Times2.Text = 0
        Hours2.Text = ""
        Note.Text = ""
        ' Builds a date-and-time string from the card date plus 8:0 and lets VB convert it back to
        ' a Date, so both pickers start at 8:00.
        Hour1.Value = SDate.Value & " 8:0"
        Times.Text = 0
        Hour2.Value = SDate.Value & " 8:0"
        Hours.Text = ""
        Mos.Text = TEmployees03(14) + " : "
        Shift.Text = tShift
        Option1.Checked = True
        UserName.Text = Users_PartName
        ' In history mode the query has no UUID filter, and row 0 of the history table is loaded.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM " + "Emp_A" + " Where UUID = " + "'" + UUID + "'", "Emp_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [" + "Emp_A" + "]", "Emp_A", DS)
        End If
        If DS.Tables("Emp_A").Rows.Count > 0 Then
            LCCode = DS.Tables("Emp_A").Rows(0).Item("CCode").ToString
            ' The Number text is converted implicitly to Integer.
            NumRec = DS.Tables("Emp_A").Rows(0).Item("Number").ToString
            CCode.Text = DS.Tables("Emp_A").Rows(0).Item("CCode").ToString
            LDate = DS.Tables("Emp_A").Rows(0).Item("Date").ToString
            Customer.Text = DS.Tables("Emp_A").Rows(0).Item("Customer").ToString
            Shift.Text = DS.Tables("Emp_A").Rows(0).Item("Shift").ToString

            UserName.Text = DS.Tables("Emp_A").Rows(0).Item("UserName").ToString

            ' Setting the date fires SDate_ValueChanged, which overwrites Shift from the weekday
            ' pattern that CCode_TextChanged loaded at the line above. That is why Shift is read
            ' again just below.
            SDate.Value = CDate(DS.Tables("Emp_A").Rows(0).Item("Date").ToString)
            Shift.Text = DS.Tables("Emp_A").Rows(0).Item("Shift").ToString

            ' These picker changes fire HourValueChanged and then Times_TextChanged, which
            ' recompute every time field. The stored values are therefore assigned after them so
            ' they win.
            Hour1.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
            Hour2.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0).Item("Hour2").ToString
            Times.Text = DS.Tables("Emp_A").Rows(0).Item("Times").ToString
            Hours.Text = DS.Tables("Emp_A").Rows(0).Item("Hours").ToString
            Times1.Text = DS.Tables("Emp_A").Rows(0).Item("Times1").ToString
            Hours1.Text = DS.Tables("Emp_A").Rows(0).Item("Hours1").ToString
            Times2.Text = DS.Tables("Emp_A").Rows(0).Item("Times2").ToString
            Hours2.Text = DS.Tables("Emp_A").Rows(0).Item("Hours2").ToString
            Note.Text = DS.Tables("Emp_A").Rows(0).Item("Note").ToString
            ' The column text is compared with numbers through VB conversion. Any value other than
            ' 0, 1 or 2 leaves Option1 checked from the reset.
            If DS.Tables("Emp_A").Rows(0).Item("NCustomer").ToString = 0 Then
                Option1.Checked = True
            ElseIf DS.Tables("Emp_A").Rows(0).Item("NCustomer").ToString = 1 Then
                Option2.Checked = True
            ElseIf DS.Tables("Emp_A").Rows(0).Item("NCustomer").ToString = 2 Then
                Option3.Checked = True
            End If
            Me.Text = TEmployees03(0) + " / " + Format(CDate(DS.Tables("Emp_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TEmployees03(0) + " / " + LCommand(2)
        End If
        ' The value Check_For_Edit returns becomes the new NewEdit, and Garsarex then uses it to
        ' decide whether Save can be enabled.
        NewEdit = Check_For_Edit("Emp_A", NumRec, NewEdit, True, SDate.Value, Me.Tag, 13, False, UserName.Text, True)
        DS.Clear()
        ' Must come after all the control writes above, because once Me_Load has wired the
        ' handlers those writes raise SomethingChanged.
        IsChanged = False
        Garsarex()
    End Sub
    ''' <summary>
    ''' Looks for an Emp_A row with the same code and date. It sets Ok to True when there is none or
    ''' when that row is the current NumRec. For example, a new card (NumRec 0) dated the same day
    ''' as stored row 5 gets Ok = False, and S_Save shows LMessage(117). Only the first returned row
    ''' is compared.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' DatabaseType 1 uses the # date delimiters of Access SQL; other databases get a quoted
        ' string.
        If DatabaseType = 1 Then
            Read_To_DataSet("Select [Number] From [Emp_A] Where [CCode] = '" + CCode.Text.Replace("'", "''") + "'" + " And [Date] = #" + Format(SDate.Value, R_Date) + "#", "Emp_A", DS)
        Else
            Read_To_DataSet("Select [Number] From [Emp_A] Where [CCode] = '" + CCode.Text.Replace("'", "''") + "'" + " And [Date] = '" + Format(SDate.Value, R_Date) + "'", "Emp_A", DS)
        End If
        If DS.Tables("Emp_A").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Emp_A").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Emp_A").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If
        ' Clears the table so the next Emp_A read starts from no rows.
        DS.Tables("Emp_A").Clear()
    End Sub

    ''' <summary>
    ''' Writes the card. When Check_Sync(True) is True it stops with Ok = False. Otherwise it
    ''' creates an empty row for an unsaved card and updates every column of the row whose UUID
    ''' matches, so UUID must identify that row by the time of the update.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim LHour1 As String, LHour2 As String, LMos As Integer = 0
            ' Hours are stored without zero padding, so 8:05 becomes "8:5"; Fill_Card later joins
            ' this text to the date to rebuild the picker.
            LHour1 = Hour1.Value.Hour & ":" & Hour1.Value.Minute
            LHour2 = Hour2.Value.Hour & ":" & Hour2.Value.Minute
            History_Check(153, CCode.Text, Format(SDate.Value, "dd/MM/yyyy"), Customer.Text)
            ' Only an unsaved card makes the extra History_Check call and gets a new row, whose
            ' number Add_Empty_Rec returns into NumRec.
            If NumRec = 0 Then
                History_Check(152, CCode.Text, Format(SDate.Value, "dd/MM/yyyy"), Customer.Text)
                NumRec = Add_Empty_Rec(7, "Emp_A", 0, CCode.Text, Format(SDate.Value, S_Date), UUID)
            End If
            ' Encodes the chosen option with the same 0/1/2 mapping that Fill_Card reads back.
            If Option1.Checked Then
                LMos = 0
            ElseIf Option2.Checked Then
                LMos = 1
            ElseIf Option3.Checked Then
                LMos = 2
            End If

            Last_UUID_History = UUID

            ' Text values are trimmed and their single quotes doubled so they fit inside the SQL
            ' literals. Numbers pass through Val, so any text that is not a number becomes 0.
            ' LastDate is stamped with today's date.
            DataUpDate("Emp_A", "[Hour1] = " + "'" + LHour1 + "'" + ", [Hour2] = " + "'" + LHour2 + "'" + ", [Times] = " & Val(Times.Text) & ", [Hours] = " + "'" + Hours.Text.Trim.Replace("'", "''") + "'" + ", [Times1] = " & Val(Times1.Text) & ", [Hours1] = " + "'" + Hours1.Text.Trim.Replace("'", "''") + "'" + ", [Times2] = " & Val(Times2.Text) & ", [Hours2] = " + "'" + Hours2.Text.Trim.Replace("'", "''") + "'" + ", [Shift] = " + "'" + Shift.Text.Trim.Replace("'", "''") + "'" + ", [NCustomer] = " & LMos & ", [CCode] = " + "'" + CCode.Text.Trim.Replace("'", "''") + "'" + ", [Customer] = " + "'" + Customer.Text.Trim.Replace("'", "''") + "'" + ", [Note] = " + "'" + Note.Text.Trim.Replace("'", "''") + "'" + ", [Audit] = " + Change_To_String(False) + ", [Date] = " + "'" + Format(SDate.Value, S_Date) + "'" + ", [UserName] = " + "'" + UserName.Text.Replace("'", "''") + "'" + ", [LastDate] = " + "'" + Format(Now.Date, S_Date) + "'", " Where [UUID] = " + "'" + UUID + "'", CCode.Text, Format(SDate.Value, R_Date), 0, False)

            Me.Cursor = Cursors.Default
            LCCode = CCode.Text
            LDate = SDate.Value
            Me.Text = TEmployees03(0) + " / " + Users_UserName
        End If
    End Sub
    ''' <summary>
    ''' Runs the save checks in order: a person must be matched, the date must not clash with
    ''' another record, and only then does SS_Save run. The outcome is left in Ok for CmdNew_Click
    ''' and Sub_Exit, and Close_Net runs on every path.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        ' NCustomer stays empty until CCode or Customer matches an allowed ACC_B row.
        If NCustomer = "" Then
            MsgBox(LMessage(116), vbExclamation, stitle)
            CCode.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                SS_Save()
                ' Marks slot 24 of Is_Save as saved, then resets IsChanged so Garsarex disables
                ' Save again.
                Is_Save(24) = True
                CCode.Focus()
                IsChanged = False
                Garsarex()
            Else
                MsgBox(LMessage(117), vbExclamation, stitle)
                CCode.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Recomputes which buttons are enabled. Save needs both a change and edit permission, New is
    ''' disabled in history mode, and the other controls follow the Users_EmpChk flags.
    ''' </summary>
    Private Sub Garsarex()
        On Error Resume Next
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_EmpChk(23) And Not OpenHistory
        UserName.Enabled = Users_EmpChk(28)
        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
    End Sub

    ''' <summary>
    ''' Ok starts as True so that a card with no pending changes goes straight to a blank card. With
    ''' changes, and when Users_Check(0) is set, Cancel aborts, Yes continues only if the save
    ''' succeeded, and No discards the changes.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, stitle)
            If Answer = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
        End If
        If Ok Then
            ' Called for the record being left, with the same arguments used on close and on
            ' navigation.
            Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
            NewEdit = True
            ' An empty UUID makes Fill_Card find no row and show a blank card titled as new.
            UUID = ""
            Fill_Card()
            CCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Asks whether to save when changes are pending and Users_Check(3) is set. SExit records
    ''' whether closing may go ahead: Cancel keeps the form open, No closes without saving, and Yes
    ''' closes only if the save succeeded.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, stitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then
                Me.Close()
            End If
        Else
            ' Nothing to save, or no prompt wanted, so the form closes directly.
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Resetting SExit first makes Sub_Exit decide afresh, and its value then settles
        ' Me_FormClosing without a second prompt.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only when the matching button is enabled, while Escape always goes
        ' through the exit path.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: texts first, then the lists, the record key from T_UUID, Fill_Card and
    ''' navigation. Change handlers are attached last so the initial fill does not mark the card as
    ''' changed.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TEmployees(3)

        C_Labels()
        Read_Text(Shift, "Emp_S", "Shift")
        ' A blank entry lets the user clear the shift, which switches the minute split to tExtra.
        Shift.Items.Add("")
        Read_PartName(UserName, "Emp_A", "UserName")

        UUID = T_UUID

        tShift = tNoInv

        Fill_Card()

        FillDataSetAndView()
        ShowPosition()

        ' Each control returned by GetAllControls gets the key-press handler and the change
        ' handler that fits its type.
        For Each ctrl In GetAllControls(Me.Controls)
            If TypeOf (ctrl) Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf (ctrl) Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf (ctrl) Is RadioButton Then
                AddHandler CType(ctrl, RadioButton).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf (ctrl) Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' An AccessibleName of "K" marks a control that should also get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    ''' <summary>
    ''' A close that did not come through CmdExit_Click arrives with SExit False, so Sub_Exit asks
    ''' first. e.Cancel keeps the form open when the user cancelled or the save failed.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit = True Then
            Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Only the first change runs Garsarex, because later edits cannot change the result until the
    ''' next save or load.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Garsarex()
        End If
    End Sub
    ''' <summary>
    ''' Works out the minutes from Hour1 to Hour2, wrapping past midnight. For example, 22:00 to
    ''' 06:00 gives 1320 &gt; 360, so 1440 - 1320 + 360 = 480. Equal times give 0, not 1440.
    ''' </summary>
    Private Sub HourValueChanged()
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute >= Hour1.Value.Hour * 60 + Hour1.Value.Minute Then
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        Else
            Times.Text = 1440 - (Hour1.Value.Hour * 60 + Hour1.Value.Minute) + (Hour2.Value.Hour * 60 + Hour2.Value.Minute)
        End If
    End Sub
    ''' <summary>
    ''' Only Option1 allows times. The other options disable the time fields and set them to 0, and
    ''' switching back to Option1 recomputes Times from the pickers.
    ''' </summary>
    Private Sub Option_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        Hour1.Enabled = Option1.Checked
        Hour2.Enabled = Option1.Checked
        Times.Enabled = Option1.Checked
        Hours.Enabled = Option1.Checked
        Times1.Enabled = Option1.Checked
        Hours1.Enabled = Option1.Checked
        Times2.Enabled = Option1.Checked
        Hours2.Enabled = Option1.Checked
        If Option1.Checked = False Then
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
    ''' Shift names for Saturday through Friday, in that order, read from the person's Employee row.
    ''' </summary>
    Dim Text01 As String
    Dim Text02 As String
    Dim Text03 As String
    Dim Text04 As String
    Dim Text05 As String
    Dim Text06 As String
    Dim Text07 As String
    ''' <summary>
    ''' Chooses the shift for the new date's weekday and then repeats the minute split of
    ''' Times_TextChanged, so a date change alone updates the figures.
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
        ' With no shift: tExtra 1.5 and 480 minutes gives 720 - 480 = 240 in Times1. With a shift
        ' of tTimes 480 and tRate1 1.5, 540 minutes gives 60 * 1.5 - 60 = 30. With tRate2 2, 420
        ' minutes gives 60 * 2 - 60 = 60 in Times2.
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0)
            Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0)
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0)
                Times1.Text = 0
            End If
        End If
        ' Writes minutes as hours and minutes after the point. For example, 135 gives 135 \ 60 = 2
        ' plus (2.25 - 2) * 0.6 = 0.15, so "2.15" means 2 h 15 min.
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + ((Val(Times.Text) / 60) - Fix(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub
    ''' <summary>
    ''' Runs on every keystroke. An allowed ACC_B match with this code fills the name, rates and
    ''' weekday shifts. No match, or an empty code, clears the person and resets tExtra to 1.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If Not CCode.Text = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = " + "'" + CCode.Text.Replace("'", "''") + "'" + " And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Read_To_DataSet("SELECT * FROM [" + "Employee" + "] Where [Code] = '" + CCode.Text.Replace("'", "''") + "'", "Employee", DS)
                ' The pattern is cleared before the Employee row is read, so a missing Employee
                ' row leaves it empty instead of keeping the previous person's shifts.
                Text01 = "" : Text02 = "" : Text03 = "" : Text04 = "" : Text05 = "" : Text06 = "" : Text07 = ""
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString

                tExtra = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)

                tPhone2 = Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)

                ' The Mos value is used as an index into SalaryType1 to show the salary type.
                Mos.Text = TEmployees03(14) + " : " + SalaryType1(CInt(Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString)))

                Text01 = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                Text02 = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                Text03 = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                Text04 = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                Text05 = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                Text06 = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                Text07 = DS.Tables("Employee").Rows(0).Item("Text07").ToString

                ' Assigning "" first forces the text to change, so the Shift change events fire
                ' even when the weekday's shift equals the current text.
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
                Mos.Text = TEmployees03(14) + " : "
                Phone2.Text = TEmployees03(13) + " : "
                Customer.Text = ""
                NCustomer = ""
                tExtra = 1
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Mos.Text = TEmployees03(14) + " : "
            Phone2.Text = TEmployees03(13) + " : "
            Customer.Text = ""
            NCustomer = ""
            tExtra = 1
        End If
    End Sub
    ''' <summary>
    ''' Reverse lookup by exact name, used only while the code is empty. Setting CCode then fires
    ''' CCode_TextChanged, which fills in the rest.
    ''' </summary>
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Not Customer.Text = "" And CCode.Text = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" + Customer.Text.Replace("'", "''") + "'" + " And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected shift's expected minutes, rates and hours from Emp_S. Moving the pickers
    ''' then recomputes Times through HourValueChanged. An unknown or blank shift resets tTimes to 0
    ''' and both rates to 1.
    ''' </summary>
    Private Sub Shift_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Shift.SelectedIndexChanged
        On Error Resume Next
        If Not Shift.Text = "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" + Shift.Text.Replace("'", "''") + "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                tTimes = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
                Hour1.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString
                Hour2.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString
                Phone2.Text = TEmployees03(13) + " : " & Val(DS.Tables("Emp_S").Rows(0).Item("Hours").ToString)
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
            ' With no shift, the person's Phone2 value from ACC_B is shown in place of the shift's
            ' hours.
            Phone2.Text = TEmployees03(13) + " : " & tPhone2
        End If
    End Sub
    Private Sub Hour_ValueChanged(sender As Object, e As EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged
        HourValueChanged()
    End Sub
    ''' <summary>
    ''' Splits Times into extra minutes (Times1) or short minutes (Times2) as in SDate_ValueChanged.
    ''' Each of those changes then updates its own hours field.
    ''' </summary>
    Private Sub Times_TextChanged(sender As Object, e As EventArgs) Handles Times.TextChanged
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0)
            Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0)
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0)
                Times1.Text = 0
            End If
        End If
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + ((Val(Times.Text) / 60) - Fix(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub
    Private Sub Times1_TextChanged(sender As Object, e As EventArgs) Handles Times1.TextChanged
        Hours1.Text = Format(Math.Round(Val(Times1.Text) \ 60 + ((Val(Times1.Text) / 60) - Fix(Val(Times1.Text) / 60)) * 0.6, 2), "0.00")
    End Sub
    Private Sub Times2_TextChanged(sender As Object, e As EventArgs) Handles Times2.TextChanged
        Hours2.Text = Format(Math.Round(Val(Times2.Text) \ 60 + ((Val(Times2.Text) / 60) - Fix(Val(Times2.Text) / 60)) * 0.6, 2), "0.00")
    End Sub
    ''' <summary>
    ''' Enter moves to the next field. F4, when allowed and not in history mode, opens the FrmELE1
    ''' picker with the current code and name passed through tCode and tName, and copies column 1 of
    ''' the chosen grid row into CCode, which starts the lookup.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) And Not OpenHistory Then
            Dim FrmC2A2 = New FrmELE1
            tCode = CCode.Text
            tName = Customer.Text
            FrmC2A2.Tag = ""
            i = FrmC2A2.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = FrmC2A2.DG.Item(1, FrmC2A2.DG.CurrentRow.Index).Value
            End If
            FrmC2A2.Dispose()
        End If
    End Sub
    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And Not NCustomer = "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NCustomer = "")) And Users_EmpChk(1) And Not OpenHistory Then
            Dim FrmC2A2 = New FrmELE1
            tCode = CCode.Text
            tName = Customer.Text
            FrmC2A2.Tag = ""
            i = FrmC2A2.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = FrmC2A2.DG.Item(1, FrmC2A2.DG.CurrentRow.Index).Value
            End If
            FrmC2A2.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' A right-click shows PopMnu. Any button press on a matched, non-history card also publishes
    ''' the person's UUID and code through T_UUID and tCode.
    ''' </summary>
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown, Label1.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_UUID = NCustomer
        tCode = CCode.Text
    End Sub
    ''' <summary>
    ''' Prepares the shared New_Edit, GSearch and Is_Save slots, then opens FrmENE1, modeless when
    ''' Users_Check(10) is set and modal otherwise.
    ''' </summary>
    Private Sub EditCustomer_Click(sender As Object, e As EventArgs) Handles EditCustomer.Click
        Dim FrmDAE4 = New FrmENE1
        New_Edit(23) = Users_EmpChk(2)
        GSearch(22) = ""
        Is_Save(23) = False
        If Users_Check(10) Then
            FrmDAE4.Show(Me)
        Else
            FrmDAE4.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveCustomer_Click(sender As Object, e As EventArgs) Handles MoveCustomer.Click
        Dim FrmDAH10 = New FrmEAE2
        If Users_Check(10) Then
            FrmDAH10.Show(Me)
        Else
            FrmDAH10.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Builds the navigation list only when an existing record was opened and GSearch(23) holds a
    ''' query; otherwise the navigation panel is hidden. FindString selects the first UUID that
    ''' starts with the current one.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If Not UUID = "" And Not GSearch(23) = "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(23), "Emp_A", DS)
            Id_Number.Items.AddRange(DS.Tables("Emp_A").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Shows a 1-based position, so no selection reads as "0 Of n".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons, told apart by sender.Name. Ok becomes True only when
    ''' the position can change, so Previous and Next do nothing at the ends. Moving does not ask
    ''' about pending changes.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveLast.Click, MoveNext.Click, MovePrevious.Click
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

        If Ok = True Then
            Check_For_Edit("Emp_A", NumRec, NewEdit, False, SDate.Value, Me.Tag, 13, True, UserName.Text, True)
            ShowPosition()
            NewEdit = New_Edit(24)
            ' The selected item's text is a UUID, and Fill_Card loads that record.
            UUID = Id_Number.Text
            Fill_Card()
        End If
    End Sub
End Class
