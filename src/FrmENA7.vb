''' <summary>
''' Edits one shift record from the Emp_S table: it loads the record for the current UUID, shows its
''' start and end times, works out the duration, and writes the record back. Load runs C_Labels,
''' takes the UUID from T_UUID and calls Fill_Card, then wires the change handlers. Any edit sets
''' IsChanged, and Majed uses it to enable Save. S_Save first checks through Is_Older that the shift
''' name is not used by another record. When a shift is renamed, S_Save carries the new name into
''' Emp_A and the Employee columns Text01 to Text07. The Ok flag is shared by S_Save, Is_Older, New
''' and Exit, and tells each caller whether the last save succeeded.
''' </summary>
Public Class FrmENA7
    '
    ' Shifts Setup
    '
    Dim SExit As Boolean
    ''' <summary>
    ''' One dataset is reused by Fill_Card and Is_Older, and each clears it after reading so the
    ''' next query starts empty.
    ''' </summary>
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded Emp_S record; 0 means it has not been stored yet, and Is_Older compares
    ''' against it.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Result of the last uniqueness check or save; callers read it after S_Save to decide whether
    ''' to go on.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Shift name as last loaded or saved; S_Save compares it with the textbox to detect a rename.
    ''' </summary>
    Dim LShift As String = ""
    '
    Dim IsChanged As Boolean = False
    '
    Private Sub C_Labels()
        '
        ' Load Emp_S Labels
        '
        Read_TEmployees(7)
        Text = TEmployees07(0) & " ..."
        Label5.Text = TEmployees07(1) & " : "
        Label1.Text = TEmployees07(2) & " : "
        Label2.Text = TEmployees07(3) & " : "
        Label7.Text = TEmployees07(4) & " : "
        Label6.Text = TEmployees07(5) & " : "
        Label4.Text = TEmployees07(6) & " : "
        Label8.Text = TEmployees07(7) & " : "
        Label3.Text = TEmployees07(8) & " : "
        '
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        '
        NewEdit = New_Edit(25)
        '
    End Sub

    ''' <summary>
    ''' Resets every field to defaults and then overlays the first matching row, if there is one.
    ''' With On Error Resume Next, a failing step is skipped and the rest still run.
    ''' </summary>
    Private Sub Fill_Card()
        '
        On Error Resume Next
        '
        Rate1.Text = 1
        Rate2.Text = 1
        LShift = ""
        '
        NumRec = 0
        Shift.Text = ""
        SDate.Value = CDate(Now.Date)
        Note.Text = ""
        ' Both times default to 08:00, so the computed duration starts at 0 minutes.
        Hour1.Value = CDate(SDate.Value & " " & 8 & ":" & 0)
        Times.Text = 0
        Hour2.Value = CDate(SDate.Value & " " & 8 & ":" & 0)
        Hours.Text = ""
        If Not OpenHistory Then
            ' In history mode the query has no UUID filter, so the first row of the table is the
            ' one shown.
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [UUID] = '" & UUID & "'", "Emp_S", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Emp_S]", "Emp_S", DS)
        End If
        If DS.Tables("Emp_S").Rows.Count > 0 Then
            LShift = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
            NumRec = CLng(DS.Tables("Emp_S").Rows(0).Item("Number").ToString)
            Shift.Text = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
            Hour1.Value = CDate(SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString)
            Hour2.Value = CDate(SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString)
            Times.Text = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
            Hours.Text = DS.Tables("Emp_S").Rows(0).Item("Hours").ToString
            Rate1.Text = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
            Rate2.Text = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
            Note.Text = DS.Tables("Emp_S").Rows(0).Item("Note").ToString
            Text = TEmployees07(0) & " / " & DS.Tables("Emp_S").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_S").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Text = TEmployees07(0) & " / " & LCommand(2)
        End If
        ' NewEdit is recomputed for the loaded NumRec, and it decides whether Save can ever be
        ' enabled.
        NewEdit = Check_For_Edit("Emp_S", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        DS.Clear()
        ' On New the change handlers are already attached, so filling the fields marks the form
        ' changed; resetting here keeps Save disabled until a real edit.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Save needs both a pending change and edit permission; New needs permission 48 and is
    ''' unavailable in history mode.
    ''' </summary>
    Private Sub Majed()
        '
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdNew.Enabled = Users_EmpChk(48) And Not OpenHistory
        '
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no row has this shift name, or when the first row found is the current
    ''' record. For example, editing record 5 as "Night" passes if "Night" belongs to 5 but fails if
    ''' it belongs to 7. A new record (NumRec 0) fails on any existing name.
    ''' </summary>
    Private Sub Is_Older()
        '
        On Error Resume Next
        '
        Read_To_DataSet("Select [Number] From [Emp_S] Where [Shift] = '" & Replace(Shift.Text, "'", "''") & "'", "Emp_S", DS)
        If DS.Tables("Emp_S").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Emp_S").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Emp_S").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("Emp_S").Clear()
        '
    End Sub

    ''' <summary>
    ''' Order of steps: sync check, validation, uniqueness check, creating an empty row when the
    ''' record is new, a full update by UUID, then rename propagation. Ok reports success to New and
    ''' Exit.
    ''' </summary>
    Private Sub S_Save()
        '
        On Error Resume Next
        '
        If Check_Sync(True) Then Ok = False : Exit Sub

        Open_Net()
        Last_UUID_History = UUID
        '
        If Shift.Text.Trim = "" Then
            MsgBox(LMessage(114), MsgBoxStyle.Exclamation, STitle)
            Shift.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                '
                History_Check(150, Shift.Text, "", Shift.Text)
                If NumRec = 0 Then
                    History_Check(149, Shift.Text, "", Shift.Text)
                    NumRec = Add_Empty_Rec(11, "Emp_S", 0, Shift.Text, "", UUID)
                End If
                '
                If Val(Rate1.Text) = 0 Then Rate1.Text = 1
                If Val(Rate2.Text) = 0 Then Rate2.Text = 1
                ' Times are stored as unpadded H:M, so 08:05 becomes "8:5". Fill_Card parses them
                ' back by appending them to a date.
                Dim LH1 = Hour1.Value.Hour & ":" & Hour1.Value.Minute
                Dim LH2 = Hour2.Value.Hour & ":" & Hour2.Value.Minute
                '
                DataUpDate("Emp_S", "[Hour1] = '" & LH1 & "', [Hour2] = '" & LH2 &
                    "', [Shift] = '" & Replace(Shift.Text, "'", "''") & "', [Times] = " & Val(Times.Text) &
                    ", [Hours] = '" & Replace(Hours.Text, "'", "''") & "', [Rate1] = " & Val(Rate1.Text) & ", [Rate2] = " & Val(Rate2.Text) &
                    ", [Note] = '" & Replace(Note.Text, "'", "''") & "', [UserName] = '" & Users_UserName &
                    "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                    " Where [UUID] = '" & UUID & "'",
                    Shift.Text.Trim, "", 0, False)
                '
                If LShift <> "" And LShift <> Shift.Text Then
                    Dim NewShift As String = Replace(Shift.Text, "'", "''")
                    Dim OldShift As String = Replace(LShift, "'", "''")
                    DataUpDate("Emp_A", "[Shift] = '" & NewShift & "'",
                        " Where [Shift] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text01] = '" & NewShift & "'",
                        " Where [Text01] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text02] = '" & NewShift & "'",
                        " Where [Text02] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text03] = '" & NewShift & "'",
                        " Where [Text03] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text04] = '" & NewShift & "'",
                        " Where [Text04] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text05] = '" & NewShift & "'",
                        " Where [Text05] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text06] = '" & NewShift & "'",
                        " Where [Text06] = '" & OldShift & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text07] = '" & NewShift & "'",
                        " Where [Text07] = '" & OldShift & "'", "", "", 0, False)
                End If
                ' Updating LShift keeps a second save from repeating the propagation.
                LShift = Shift.Text
                Is_Save(25) = True
                Shift.Focus()
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(115), MsgBoxStyle.Exclamation, STitle)
                Shift.Focus()
                Ok = False
            End If
        End If
        Close_Net()
        '
    End Sub

    ''' <summary>
    ''' Unsaved changes trigger a prompt whose style adds OkCancel (1) and AbortRetryIgnore (2) to
    ''' make 3, which is YesNoCancel. Cancel aborts, Yes saves, and No discards. A failed save
    ''' leaves Ok False, so the form is not cleared.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        '
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' The same Check_For_Edit call with False that FormClosing makes is issued for the
            ' current record before its identity is discarded.
            Check_For_Edit("Emp_S", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            ' With an empty UUID, Fill_Card finds no row outside history mode and shows the
            ' new-record title.
            UUID = ""
            Fill_Card()
            Shift.Focus()
        End If
        Cursor = Cursors.Default
        '
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        '
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
        '
    End Sub

    ''' <summary>
    ''' SExit tells FormClosing whether to let the form close. Choosing No closes without saving,
    ''' while a failed save keeps the form open.
    ''' </summary>
    Private Sub Sub_Exit()
        '
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
        '
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        '
        SExit = False
        Sub_Exit()
        '
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
        '
    End Sub

    ''' <summary>
    ''' The handlers are attached after Fill_Card, so the first load does not mark the form changed.
    ''' Controls with AccessibleName "K" also get Field_KeyDown.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        C_Labels()
        UUID = T_UUID
        Fill_Card()
        '
        For Each ctl As Control In GetAllControls(Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler CType(ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is DateTimePicker Then
                AddHandler CType(ctl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If ctl.AccessibleName = "K" Then AddHandler ctl.KeyDown, AddressOf Field_KeyDown
        Next
        '
    End Sub

    ''' <summary>
    ''' Closing from the window frame passes through the same save prompt, and the close is
    ''' cancelled unless SExit ends up True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Emp_S", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
        '
    End Sub

    ''' <summary>
    ''' Only the first change after a load or save calls Majed; later edits leave the buttons as
    ''' they are.
    ''' </summary>
    Private Sub SomethingChanged()
        '
        If Not IsChanged Then IsChanged = True : Majed()
        '
    End Sub

    ''' <summary>
    ''' Duration in minutes, wrapping past midnight when the end is earlier than the start. For
    ''' 22:00 to 06:00, 360 &lt; 1320, so the result is 1440 − 1320 + 360 = 480.
    ''' </summary>
    Private Sub Hour1_ValueChanged(sender As Object, e As EventArgs) Handles Hour2.ValueChanged, Hour1.ValueChanged
        '
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute < Hour1.Value.Hour * 60 + Hour1.Value.Minute Then
            Times.Text = 1440 - (Hour1.Value.Hour * 60 + Hour1.Value.Minute) + (Hour2.Value.Hour * 60 + Hour2.Value.Minute)
        Else
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        End If
        '
    End Sub

    ''' <summary>
    ''' Shows hours.minutes with the fraction taken as minutes rather than decimal hours. For 90: 90
    ''' \ 60 = 1, (1.5 − 1) × 0.6 = 0.30, giving "1.30".
    ''' </summary>
    Private Sub Times_TextChanged(sender As Object, e As EventArgs) Handles Times.TextChanged
        '
        Hours.Text = Format(Math.Round(CLng(Val(Times.Text)) \ 60 + (Val(Times.Text) / 60 - Fix(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
        '
    End Sub

End Class
