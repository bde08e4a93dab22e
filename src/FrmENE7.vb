''' <summary>
''' Edits one shift record of the Emp_S table, showing its start and end times, minutes, hours, two
''' rates and a note. The record is loaded by UUID, or from the history data set when OpenHistory is
''' set. Saving writes the record, and renames the old shift name in Emp_A and in the Employee
''' columns Text01 to Text07. NumRec, UUID and LShift identify the loaded record, and DS is one
''' shared data set that is cleared after each read. C_Labels must run before Fill_Card because
''' Fill_Card uses TEmployees07 and NewEdit, and IsChanged with NewEdit decides through Majed
''' whether Save is enabled.
''' </summary>
Public Class FrmENE7
    ''' <summary>
    ''' Set to True once the form may close; FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded Emp_S row; 0 means no row exists yet, so S_Save adds an empty record
    ''' first.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag shared by S_Save, Is_Older and the button handlers: False stops a New or an
    ''' exit.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Shift name as loaded or last saved, compared with Shift.Text to detect a rename.
    ''' </summary>
    Private LShift As String = ""
    Dim IsChanged As Boolean = False

    Private Sub C_Labels()
        Read_TEmployees(7)
        Me.Text = TEmployees07(0) & " ..."
        Label5.Text = TEmployees07(1) & " : "
        Label1.Text = TEmployees07(2) & " : "
        Label2.Text = TEmployees07(3) & " : "
        Label7.Text = TEmployees07(4) & " : "
        Label6.Text = TEmployees07(5) & " : "
        Label4.Text = TEmployees07(6) & " : "
        Label8.Text = TEmployees07(7) & " : "
        Label3.Text = TEmployees07(8) & " : "
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(25)
    End Sub
    Private Sub Fill_Card()
        ' Any failing step, for example parsing a bad stored time, is skipped and leaves the
        ' default set above.
        On Error Resume Next
        Rate1.Text = 1
        Rate2.Text = 1
        LShift = ""
        NumRec = 0
        Shift.Text = ""
        SDate.Value = Now.Date
        Note.Text = ""
        ' The time pickers take today's date plus a time text, so only their hour and minute carry
        ' meaning.
        Hour1.Value = CDate(SDate.Value & " 8:0")
        Times.Text = 0
        Hour2.Value = CDate(SDate.Value & " 8:0")
        Hours.Text = ""

        ' Outside history the row is filtered by UUID; in history the whole table is read and only
        ' its first row is shown.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Emp_S]" & "" _
                          & " Where [UUID] = '" & UUID & "'", "Emp_S", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Emp_S]", "Emp_S", DS)
        End If

        If DS.Tables("Emp_S").Rows.Count > 0 Then
            LShift = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
            NumRec = DS.Tables("Emp_S").Rows(0).Item("Number").ToString
            Shift.Text = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
            ' Hour1 and Hour2 are stored as "H:M" text by S_Save, so they are prefixed with the
            ' date to be parsed.
            Hour1.Value = CDate(SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString)
            Hour2.Value = CDate(SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString)
            Times.Text = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
            Hours.Text = DS.Tables("Emp_S").Rows(0).Item("Hours").ToString
            Rate1.Text = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
            Rate2.Text = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
            Note.Text = DS.Tables("Emp_S").Rows(0).Item("Note").ToString
            Me.Text = TEmployees07(0) & " / " & DS.Tables("Emp_S").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_S").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TEmployees07(0) & " / " & LCommand(2)
        End If
        ' Check_For_Edit gets the record number and the current NewEdit and returns the edit
        ' permission used from now on.
        NewEdit = Check_For_Edit("Emp_S", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        DS.Clear()
        ' Reset after filling because, on calls after Load, the fills above fire TextChanged and
        ' would mark the card changed.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Save is enabled only when there are changes and NewEdit allows editing; New needs right 48
    ''' and is off in history mode.
    ''' </summary>
    Private Sub Majed()

        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Users_EmpChk(48) And OpenHistory = False
    End Sub
    ''' <summary>
    ''' Checks that the shift name is not used by another record: Ok is True when no row has this
    ''' name or the first match is the loaded record itself. With NumRec 5 and a match whose Number
    ''' is "5", Ok is True; a match of "7" gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Emp_S]" _
                      & " Where [Shift] = '" & Shift.Text.Replace("'", "''") & "'", "Emp_S", DS)
        If DS.Tables("Emp_S").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Emp_S").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            Else
                If DS.Tables("Emp_S").Rows(0).Item("Number").ToString = NumRec Then
                Else
                    Ok = False
                End If
            End If
        End If
        ' Empties the table so the next read into DS starts clean.
        DS.Tables("Emp_S").Clear()
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True, the save is refused before the connection is opened.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Open_Net()
        Last_UUID_History = UUID
        If Shift.Text.Trim = "" Then
            MsgBox(LMessage(114), vbExclamation, STitle)
            Shift.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                History_Check(150, Shift.Text, "", Shift.Text)
                ' A new card gets its row from Add_Empty_Rec, whose returned Number is then kept
                ' as NumRec.
                If NumRec = 0 Then
                    History_Check(149, Shift.Text, "", Shift.Text)
                    NumRec = Add_Empty_Rec(11, "Emp_S", 0, Shift.Text, "", UUID)
                End If
                ' A zero, empty or non-numeric rate is stored as 1.
                If Val(Rate1.Text) = 0 Then Rate1.Text = 1
                If Val(Rate2.Text) = 0 Then Rate2.Text = 1
                ' Times are written without padding, so 8:05 becomes "8:5"; Fill_Card parses this
                ' form back.
                Dim Time1 = Hour1.Value.Hour & ":" & Hour1.Value.Minute
                Dim Time2 = Hour2.Value.Hour & ":" & Hour2.Value.Minute

                ' Text values have single quotes doubled to stay inside the SQL literals, while
                ' numbers go in through Val.
                DataUpDate("Emp_S", "[Hour1] = '" & Time1 & "', " _
                                  & "[Hour2] = '" & Time2 & "', " _
                                  & "[Shift] = '" & Shift.Text.Replace("'", "''") & "', " _
                                  & "[Times] = " & Val(Times.Text) & ", " _
                                  & "[Hours] = '" & Hours.Text.Replace("'", "''") & "', " _
                                  & "[Rate1] = " & Val(Rate1.Text) & ", " _
                                  & "[Rate2] = " & Val(Rate2.Text) & ", " _
                                  & "[Note] = '" & Note.Text.Replace("'", "''") & "', " _
                                  & "[UserName] = '" & Users_UserName & "', " _
                                  & "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                  " Where [UUID] = '" & UUID & "'", Shift.Text.Trim, "", 0, False)
                ' On a rename of an existing shift, every row holding the old name in Emp_A or in
                ' Employee Text01 to Text07 gets the new one.
                If LShift <> "" And LShift <> Shift.Text Then
                    DataUpDate("Emp_A", "[Shift] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Shift] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text01] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text01] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text02] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text02] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text03] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text03] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text04] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text04] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text05] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text05] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text06] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text06] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text07] = '" & Shift.Text.Replace("'", "''") & "'", " Where [Text07] = '" & LShift.Replace("'", "''") & "'", "", "", 0, False)
                End If
                ' Updated so that a later save does not repeat the rename.
                LShift = Shift.Text
                Is_Save(25) = True
                Shift.Focus()
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(115), vbExclamation, STitle)
                Shift.Focus()
                Ok = False
            End If
        End If
        ' Pairs with Open_Net on every path that opened it; the Check_Sync exit returns before
        ' opening.
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives 3, the YesNoCancel style. Cancel
            ' aborts, Yes saves first, and No discards the changes.
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            Select Case Answer
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case Else
                    Me.Cursor = Cursors.WaitCursor
                    If Answer = MsgBoxResult.Yes Then S_Save()
            End Select
        End If
        If Ok Then
            ' Releases the edit hold on the current record before the blank card is loaded.
            Check_For_Edit("Emp_S", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            ' An empty UUID matches no row, so Fill_Card shows a blank card with NumRec 0.
            UUID = ""
            Fill_Card()
            Shift.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Asks about unsaved changes; the form closes only when the user picks No or the save
    ''' succeeds.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            Select Case Answer
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case Else
                    Ok = True
                    Me.Cursor = Cursors.WaitCursor
                    If Answer = MsgBoxResult.Yes Then S_Save()
                    Me.Cursor = Cursors.Default
                    ' A failed save leaves Ok False, so SExit stays False and the form stays open.
                    SExit = Ok
                    If Ok Then Me.Close()
            End Select
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Cleared so that Sub_Exit decides; its Me.Close then reaches FormClosing with SExit
        ' already True.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call C_Labels()
        ' The UUID must be set before Fill_Card, which reads the record by it.
        UUID = T_UUID
        Fill_Card()

        ' Handlers are attached after the first Fill_Card, so loading the card does not count as a
        ' change.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler DirectCast(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, TextBox).TextChanged, Sub(ByVal a As Object, ByVal a1 As EventArgs) SomethingChanged()
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler DirectCast(C, DateTimePicker).ValueChanged, Sub(ByVal a As Object, ByVal a1 As EventArgs) SomethingChanged()
            End If
            ' Only controls whose AccessibleName is "K" get the shared Field_KeyDown handler.
            If C.AccessibleName = "K" Then
                AddHandler C.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' A close from the title bar goes through Sub_Exit first; once closing is allowed, the edit
    ''' hold is released.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit = True Then Check_For_Edit("Emp_S", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
    End Sub
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' Gives the minutes from Hour1 to Hour2 and wraps past midnight: 22:00 to 6:00 gives 1440 −
    ''' 1320 + 360 = 480.
    ''' </summary>
    Private Sub Hour1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Hour2.ValueChanged, Hour1.ValueChanged
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute >= Hour1.Value.Hour * 60 + Hour1.Value.Minute Then
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        Else
            Times.Text = (1440 - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)) + (Hour2.Value.Hour * 60 + Hour2.Value.Minute)
        End If

    End Sub
    Private Sub Times_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Times.TextChanged
        ' Turns minutes into hours.minutes, not decimal hours: 90 gives 1 + 0.5 × 0.6 = 1.30, and
        ' 480 gives 8.00.
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + ((Val(Times.Text) / 60) - Math.Truncate(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub
End Class
