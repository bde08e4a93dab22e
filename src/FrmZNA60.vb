''' <summary>
''' Edits one employee record at a time: the record is loaded by UUID into the form's controls,
''' edits are tracked to enable saving, and a save checks that the code is unique before writing an
''' UPDATE. A prior search's UUID list drives first/previous/next/last navigation. Load runs in a
''' fixed order: captions, lookup lists, the record, the navigation list, and only then the change
''' handlers, so filling the card does not count as an edit. Every query reuses the single `DS`
''' dataset and clears it afterwards. The `Ok` field carries success or failure from `S_Save` and
''' `Is_Older` back to the button handlers that call them.
''' </summary>
Public Class FrmZNA60
    ''' <summary>
    ''' Receives the result of the account picker dialogs in the F4 handlers.
    ''' </summary>
    Dim I As Integer

    Dim LCode As String
    ''' <summary>
    ''' True once the form may close; `Me_FormClosing` cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by every query in the form; each caller fills a named table and clears it again, so
    ''' no rows carry over between lookups.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Edit permission for the current record, from `New_Edit(29)` or `Check_For_Edit`; `Majed`
    ''' enables Save only when this is True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' `Number` of the loaded record; 0 means the card has not been saved yet, and `S_Save` then
    ''' creates the row first.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key of the record on the card; `Fill_Card` queries by it and the UPDATE targets it.
    ''' </summary>
    Dim UUID As String = ""
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Holds the UUIDs from the saved search in query order; its `SelectedIndex` is the navigation
    ''' position.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' Set on the first edit after a fill or save; together with `NewEdit` it decides whether Save
    ''' is enabled.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Sets captions from the `TAdditional16` and `LCommand` text tables and seeds `NewEdit` with
    ''' index 29, the same index `S_Save` passes to `Is_Save`.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional16(25) + " ..."
        Label1.Text = TAdditional16(1) + " : "
        Label5.Text = TAdditional16(3) + " : "
        Label2.Text = TAdditional16(4) + " : "
        Label6.Text = TAdditional16(2) + " : "
        Label11.Text = TAdditional16(15) + " : "
        Label3.Text = TAdditional16(13) + " : "
        Label13.Text = TAdditional16(16) + " : "
        Label14.Text = TAdditional16(17) + " : "
        Label12.Text = TAdditional16(14) + " : "
        Label15.Text = TAdditional16(18) + " : "
        Label17.Text = TAdditional16(19) + " : "
        Label4.Text = TAdditional16(21) + " : "
        Label7.Text = TAdditional16(22) + " : "
        Label8.Text = TAdditional16(23) + " : "
        Label9.Text = TAdditional16(24) + " : "
        Label10.Text = TAdditional16(26) + " : "
        Label16.Text = TAdditional16(27) + " : "
        Label21.Text = TAdditional16(20) + " : "
        Label18.Text = TAdditional16(28) + " : "
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(29)
    End Sub
    Private Sub Fill_Card()
        '================
        On Error Resume Next
        '================
        IDNumber.Text = Users_Money
        NumRec = 0
        Text04.Text = ""
        SText04.Text = ""
        Text05.Text = ""
        LCode = ""
        Text03.Text = 0
        PassportNo.Text = Users_PartName
        SCode.Text = ""
        NameA.Text = ""
        NameE.Text = ""
        Notes.Text = ""
        Salary.Text = 0
        Text01.Text = 0
        Text02.Text = 0
        SText05.Text = ""
        Nationality.Text = ""
        JobType.Text = ""
        JoiningDate.Value = Now.Date()
        PassportIssueDate.Value = Now.Date()
        PassportExpiryDate.Value = Now.Date()
        ResidentIssueDate.Value = Now.Date()
        ResidentExpiryDate.Value = Now.Date()
        '===========================================
        If Not (OpenHistory) Then
            Read_To_DataSet("SELECT * FROM Employee Where UUID = '" + UUID + "'", "Employee", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
        End If
        '===========================================
        If DS.Tables("Employee").Rows.Count > 0 Then
            LCode = DS.Tables("Employee").Rows(0)("Code").ToString
            NumRec = DS.Tables("Employee").Rows(0)("Number").ToString
            SCode.Text = DS.Tables("Employee").Rows(0)("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0)("NameA").ToString
            NameE.Text = DS.Tables("Employee").Rows(0)("NameE").ToString
            Notes.Text = DS.Tables("Employee").Rows(0)("Notes").ToString
            Salary.Text = DS.Tables("Employee").Rows(0)("Salary").ToString
            Text01.Text = DS.Tables("Employee").Rows(0)("Text01").ToString
            Text03.Text = DS.Tables("Employee").Rows(0)("Text03").ToString
            Text02.Text = DS.Tables("Employee").Rows(0)("Text02").ToString
            Text04.Text = DS.Tables("Employee").Rows(0)("Text04").ToString
            Text05.Text = DS.Tables("Employee").Rows(0)("Text05").ToString
            JobType.Text = DS.Tables("Employee").Rows(0)("JobType").ToString
            IDNumber.Text = DS.Tables("Employee").Rows(0)("IDNumber").ToString
            PassportNo.Text = DS.Tables("Employee").Rows(0)("PassportNo").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString
            JoiningDate.Value = DS.Tables("Employee").Rows(0)("JoiningDate").ToString
            PassportIssueDate.Value = DS.Tables("Employee").Rows(0)("PassportIssueDate").ToString
            PassportExpiryDate.Value = DS.Tables("Employee").Rows(0)("PassportExpiryDate").ToString
            ResidentIssueDate.Value = DS.Tables("Employee").Rows(0)("ResidentIssueDate").ToString
            ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0)("ResidentExpiryDate").ToString
            ' The title shows who last saved the record and when, using the `R_Date` format.
            Me.Text = TAdditional16(25) + " / " + DS.Tables("Employee").Rows(0)("UserName").ToString + " - " + Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString), R_Date)
        Else
            ' No row matched, so the card is a new record: the title shows the current user with
            ' the "new" caption, and a code is proposed.
            Me.Text = TAdditional16(25) + " / " + Users_UserName + " - " + LCommand(2)
            SCode.Text = Read_SCode_Employee(1)
        End If
        ' The returned flag replaces `NewEdit`, so Save stays disabled when this record may not be
        ' edited.
        NewEdit = Check_For_Edit("Employee", NumRec, NewEdit, True, Now.Date, "", 0, False, PassportNo.Text)
        DS.Clear()
        ' The assignments above raise `TextChanged` and set the flag, so it is reset only after
        ' filling; `Majed` then disables Save.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        ' Save is enabled only when there are unsaved edits and the record is editable.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sets `Ok` to True when no other record uses this code. For example, with `NumRec` = 0 (new)
    ''' and the code already on `Number` 5, "5" differs from 0, so `Ok` becomes False; when saving
    ''' record 5 itself, the numbers match and `Ok` is True.
    ''' </summary>
    Private Sub Is_Older()
        '================
        On Error Resume Next
        '================
        Read_To_DataSet("Select [Number] From [Employee] Where [Code] = '" + Replace(SCode.Text, "'", "''") + "'", "Employee", DS)
        If DS.Tables("Employee").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Employee").Rows(0)("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Employee").Rows(0)("Number").ToString <> NumRec Then
            Ok = False
        End If
        DS.Tables("Employee").Clear()
    End Sub
    Private Sub S_Save()
        '================
        On Error Resume Next
        '================
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        SCode.Text = SCode.Text.Trim
        Open_Net()
        ' Records which UUID the history entries written below belong to.
        Last_UUID_History = UUID
        ' A blank code is rejected before any database write.
        If SCode.Text.Trim = "" Then
            MsgBox(LMessage(191), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                ' History entry 173 is written on every save; entry 172 is added only when the
                ' record is new.
                History_Check(173, SCode.Text, "", JobType.Text)
                If NumRec = 0 Then
                    History_Check(172, SCode.Text, "", JobType.Text)
                    ' Creates the row first so that the UPDATE below has a row to target by
                    ' `UUID`, which is passed as the last argument.
                    NumRec = Add_Empty_Rec(21, "Employee", 1, SCode.Text, , UUID)
                End If
                ' Text values have single quotes doubled, so O'Neil is written as 'O''Neil'.
                ' `Salary` goes in unquoted as a number, while `Text01`–`Text03` are stored as
                ' quoted numbers. `Val` keeps only the leading number, so "12abc" becomes 12 and
                ' an empty box becomes 0. `Mos` is forced to 1, the value the lookup lists on load
                ' filter on. Dates use `S_Date`, and the row is stamped with the current user and
                ' today's date.
                DataUpDate("Employee", "[Code] = '" + Replace(SCode.Text, "'", "''") + "', [Mos] = 1, [ResidentFileNo] = ''" +
                                    ", [NameA] = '" + Replace(NameA.Text.Trim, "'", "''") +
                                    "', [NameE] = '" + Replace(NameE.Text.Trim, "'", "''") +
                                    "', [Salary] = " + Val(Salary.Text).ToString +
                                    ", [Text01] = '" + Val(Text01.Text).ToString +
                                    "', [Text02] = '" + Val(Text02.Text).ToString +
                                    "', [Text03] = '" + Val(Text03.Text).ToString +
                                    "', [Text04] = '" + Replace(Text04.Text.Trim, "'", "''") +
                                    "', [Text05] = '" + Replace(Text05.Text.Trim, "'", "''") +
                                    "', [JobType] = '" + Replace(JobType.Text.Trim, "'", "''") +
                                    "', [IDNumber] = '" + Replace(IDNumber.Text.Trim, "'", "''") +
                                    "', [PassportNo] = '" + Replace(PassportNo.Text.Trim, "'", "''") +
                                    "', [Nationality] = '" + Replace(Nationality.Text.Trim, "'", "''") +
                                    "', [JoiningDate] = '" + Format(JoiningDate.Value, S_Date) +
                                    "', [PassportIssueDate] = '" + Format(PassportIssueDate.Value, S_Date) +
                                    "', [PassportExpiryDate] = '" + Format(PassportExpiryDate.Value, S_Date) +
                                    "', [ResidentIssueDate] = '" + Format(ResidentIssueDate.Value, S_Date) +
                                    "', [ResidentExpiryDate] = '" + Format(ResidentExpiryDate.Value, S_Date) +
                                    "', [Notes] = '" + Replace(Notes.Text.Trim, "'", "''") +
                                    "', [UserName] = '" + Users_UserName +
                                    "', [LastDate] = '" + Format(Now.Date(), S_Date) + "'", " Where [UUID] = '" + UUID + "'", SCode.Text)
                ' Marks that a save happened, under the same index 29 used for the edit
                ' permission.
                Is_Save(29) = True
                SCode.Focus()
                LCode = SCode.Text
                IsChanged = False
                Majed()
            Else
                ' The code belongs to another record, so nothing is written.
                MsgBox(LMessage(192), MsgBoxStyle.Exclamation, STitle)
                SCode.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        ' Defaults to success so that the card is cleared when there are no pending edits.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' OkCancel plus AbortRetryIgnore adds up to the Yes/No/Cancel style: Yes saves, No
            ' discards the edits, and Cancel keeps the current card.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then
                S_Save()
            End If
        End If
        If Ok Then
            ' Called for the outgoing record while `NumRec` still identifies it, the same call
            ' made on close and on navigation.
            Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            NewEdit = True
            ' An empty UUID makes `Fill_Card` look for a row that normally does not exist, so it
            ' takes the new-record branch.
            UUID = ""
            Fill_Card()
            SCode.Focus()

        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Sub_Exit()
        ' Same save prompt as for New, but gated by `Users_Check(3)`; choosing Cancel leaves the
        ' form open.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then
                S_Save()
            End If
            Me.Cursor = Cursors.Default
            ' A failed save leaves `Ok` False, so the form stays open with the edits intact.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As System.EventArgs) Handles CmdExit.Click
        ' Cleared so that `Sub_Exit` decides; when it calls `Me.Close`, `SExit` is already True
        ' and the closing handler does not prompt again.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape exits, F9 starts a new record and F10 saves, and the shortcuts work only while
        ' the matching button is enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Read_TAdditional(16)
        C_Labels()
        ' The lookup lists are filled from existing employees (`Mos` = 1) before the record is
        ' loaded.
        Read_SMoney(IDNumber)
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1")
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' Guarantees the passport list offers at least the user's part name.
        If PassportNo.Items.Count = 0 Then PassportNo.Items.Add(Users_PartName)
        ' The record to open is passed in through `T_UUID`.
        UUID = T_UUID
        Fill_Card()
        FillDataSetAndView()
        ShowPosition()
        ' Handlers are attached only after the first fill, so loading does not mark the card as
        ' changed; fields whose `AccessibleName` is "K" also get `Field_KeyDown`.
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler ctl.KeyPress, AddressOf Field_KeyPress
                AddHandler ctl.TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is ComboBox Then
                AddHandler ctl.KeyPress, AddressOf Field_KeyPress
                AddHandler ctl.TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is DateTimePicker Then
                AddHandler CType(ctl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If ctl.AccessibleName = "K" Then AddHandler ctl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through `Sub_Exit` (for example the title bar) still gets the
        ' save prompt.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        ' Runs the same `Check_For_Edit` call for the record as New and navigation do, but only
        ' once the close is allowed.
        If SExit Then Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change in a session calls `Majed`; later edits leave the state as it is.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub Text01_TextChanged(sender As Object, e As System.EventArgs) Handles Text01.TextChanged, Text03.TextChanged
        ' `Text02` is the percentage `Text03` of `Text01`, rounded to `Users_Digits`. For example,
        ' 2000 and 5 give 100, and an empty box counts as 0.
        Text02.Text = Math.Round(Val(Text01.Text) * Val(Text03.Text) / 100.0, Users_Digits)
    End Sub
    Private Sub Text04_TextChanged(sender As Object, e As System.EventArgs) Handles Text04.TextChanged
        '================
        On Error Resume Next
        '================
        If Not Text04.Text = "" Then
            ' When `DatabaseType` is 1 the flag is compared as a Boolean literal; otherwise it is
            ' compared as the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Replace(Text04.Text, "'", "''") + "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Replace(Text04.Text, "'", "''") + "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SText04.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SText04.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SText04.Text = ""
        End If
    End Sub
    Private Sub Text05_TextChanged(sender As Object, e As System.EventArgs) Handles Text05.TextChanged
        '================
        On Error Resume Next
        '================
        If Not Text05.Text = "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Replace(Text05.Text, "'", "''") + "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Replace(Text05.Text, "'", "''") + "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SText05.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SText05.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SText05.Text = ""
        End If
    End Sub
    Private Sub Text04_KeyDown(sender As Object, e As KeyEventArgs) Handles Text04.KeyDown
        '================
        On Error Resume Next
        '================
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            ' The current code and name are handed to the picker through `tCode` and `tName`.
            Dim Sh As New FrmALA01 : tCode = Text04.Text : tName = SText04.Text : I = Sh.ShowDialog(Me)
            ' Only a Yes or OK result copies column 1 of the picked row; setting the text also
            ' runs the name lookup.
            If I = DialogResult.Yes Or I = DialogResult.OK Then Text04.Text = Sh.DG.Item(1, Sh.DG.CurrentRow.Index).Value
            Sh.Dispose()
        End If
    End Sub
    Private Sub Text05_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text05.KeyDown
        '================
        On Error Resume Next
        '================
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim Sh As New FrmALA01 : tCode = Text05.Text : tName = SText05.Text : I = Sh.ShowDialog(Me)
            If I = DialogResult.Yes Or I = DialogResult.OK Then Text05.Text = Sh.DG.Item(1, Sh.DG.CurrentRow.Index).Value
            Sh.Dispose()
        End If
    End Sub
    Private Sub FillDataSetAndView()
        '===========
        On Error Resume Next
        '===========
        If UUID <> "" And GSearch(28) <> "" Then
            ' Left unsorted so that the positions follow the query's order.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(28), "Employee", DS)
            Id_Number.Items.AddRange(DS.Tables("Employee").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' Selects the current record in the list; `FindString` returns -1 when the UUID is not
            ' found, which leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' Shows a 1-based position, such as "3  Of  10"; with nothing selected it reads "0  Of
        ' 10".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) + "  Of  " + CStr(Id_Number.Items.Count)
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by the sender's `Name`.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' Unsaved edits get the same Yes/No/Cancel prompt as New, and a failed save cancels
            ' the move.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            If T_NumRec = vbYes Then
                Me.Cursor = Cursors.WaitCursor
                S_Save()
                Me.Cursor = Cursors.Default
            End If
            If Not Ok Then Exit Sub
        End If
        ' From here on `Ok` means that the position actually changed, so a move past either end
        ' does nothing.
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < (Id_Number.Items.Count - 1) Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            ' With an empty list this sets the index to -1 and `Id_Number.Text` becomes empty, so
            ' the card is filled as a new record.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        '============================
        If Ok Then
            ' Runs for the outgoing record before `UUID` changes.
            Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            ShowPosition()
            ' The edit permission is reset to its default before `Fill_Card` checks the new
            ' record.
            NewEdit = New_Edit(29)
            UUID = Id_Number.Text
            Fill_Card()
        End If
    End Sub
End Class
