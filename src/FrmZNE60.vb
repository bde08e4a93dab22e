' A form for editing one Employee record. On load it reads captions and fills the lookup lists,
' then loads the record whose UUID arrives in T_UUID, or prepares a blank card with a fresh code.
' It hooks change handlers so that the first edit enables Save. Saving checks that the code is
' filled in and not held by another record, adds an empty row first when the record is new, then
' writes every field in one update keyed by UUID. The navigation buttons walk a list of UUIDs
' filled from the GSearch(28) query, and each move reloads the card through Fill_Card. New,
' navigation and exit all offer to save pending edits first, and the shared Ok flag carries
' whether that save succeeded.
Imports System.Data.SqlClient
Imports ACCOUNT.MdlConnection
Imports System.Data.SQLite

Public Class FrmZNE60
    ''' <summary>
    ''' Receives the dialog result of the FrmALE01 picker opened from Text04_KeyDown and
    ''' Text05_KeyDown.
    ''' </summary>
    Dim i As Integer
    Dim LCode As String
    ''' <summary>
    ''' Set True only when closing may go ahead; Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Scratch DataSet shared by every query here; each reader clears it or its table afterwards,
    ''' so the next query does not see stale rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Whether this card may be saved; Majed enables CmdSave only when this is True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number column of the loaded row; 0 means the record is not in the table yet, so S_Save adds
    ''' an empty row before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key of the record on the card; an empty value makes Fill_Card find no row and start a new
    ''' card.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Success flag shared by Is_Older, S_Save and their callers: callers set it True, and a failed
    ''' check or save leaves it False so they stay on the current card.
    ''' </summary>
    Dim Ok As Boolean = False

    ''' <summary>
    ''' Must run after Read_TAdditional(16) in Me_Load, since every caption comes from
    ''' TAdditional16; it also seeds NewEdit from New_Edit(29).
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional16(25) & " ..."
        Me.Label1.Text = TAdditional16(1) & " : "
        Me.Label5.Text = TAdditional16(3) & " : "
        Me.Label2.Text = TAdditional16(4) & " : "
        Me.Label6.Text = TAdditional16(2) & " : "
        Me.Label11.Text = TAdditional16(15) & " : "
        Me.Label3.Text = TAdditional16(13) & " : "
        Me.Label13.Text = TAdditional16(16) & " : "
        Me.Label14.Text = TAdditional16(17) & " : "
        Me.Label12.Text = TAdditional16(14) & " : "
        Me.Label15.Text = TAdditional16(18) & " : "
        Me.Label17.Text = TAdditional16(19) & " : "
        Me.Label4.Text = TAdditional16(21) & " : "
        Me.Label7.Text = TAdditional16(22) & " : "
        Me.Label8.Text = TAdditional16(23) & " : "
        Me.Label9.Text = TAdditional16(24) & " : "
        Me.Label10.Text = TAdditional16(26) & " : "
        Me.Label16.Text = TAdditional16(27) & " : "
        Me.Label21.Text = TAdditional16(20) & " : "
        Me.Label18.Text = TAdditional16(28) & " : "
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(29)
    End Sub

    ''' <summary>
    ''' Doubles single quotes so typed text stays inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil; numeric fields go through Val instead.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Resets every field to a default, then loads the row for UUID. Under On Error Resume Next a
    ''' failing line is skipped and the default stays, e.g. a null date gives "" and CDate("")
    ''' fails, so the picker keeps today's date.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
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
        JoiningDate.Value = Now.Date
        PassportIssueDate.Value = Now.Date
        PassportExpiryDate.Value = Now.Date
        ResidentIssueDate.Value = Now.Date
        ResidentExpiryDate.Value = Now.Date
        ' The history query has no UUID filter, so the first row it returns is the one shown.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM Employee Where UUID = '" & UUID & "'", "Employee", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
        End If
        If DS.Tables("Employee").Rows.Count > 0 Then
            LCode = DS.Tables("Employee").Rows(0)("Code").ToString
            NumRec = CLng(DS.Tables("Employee").Rows(0)("Number").ToString)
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
            JoiningDate.Value = CDate(DS.Tables("Employee").Rows(0)("JoiningDate").ToString)
            PassportIssueDate.Value = CDate(DS.Tables("Employee").Rows(0)("PassportIssueDate").ToString)
            PassportExpiryDate.Value = CDate(DS.Tables("Employee").Rows(0)("PassportExpiryDate").ToString)
            ResidentIssueDate.Value = CDate(DS.Tables("Employee").Rows(0)("ResidentIssueDate").ToString)
            ResidentExpiryDate.Value = CDate(DS.Tables("Employee").Rows(0)("ResidentExpiryDate").ToString)
            ' The title shows who last saved the record and its LastDate, formatted with R_Date.
            Me.Text = TAdditional16(25) & " / " & DS.Tables("Employee").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString), R_Date)
        Else
            ' No row matched, so the card is new: the title marks it with the New caption and
            ' Read_SCode_Employee(1) proposes a code.
            Me.Text = TAdditional16(25) & " / " & Users_UserName & " - " & LCommand(2)
            SCode.Text = Read_SCode_Employee(1)
        End If
        ' Called with True when a record is opened and its result becomes NewEdit; the other
        ' callers pass False and ignore the result before leaving the record.
        NewEdit = Check_For_Edit("Employee", NumRec, NewEdit, True, Now.Date, "", 0, False, PassportNo.Text, True)
        DS.Clear()
        ' Reset after filling, because the assignments above fire the TextChanged handlers hooked
        ' in Me_Load and would otherwise enable Save straight after a load.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Save is enabled only when something changed since the last load or save and NewEdit allows
    ''' editing.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok when the typed code is unused or belongs to this record. Example: on a new card
    ''' (NumRec 0) with a code already held by Number 5, the numbers differ and Ok becomes False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Employee] Where [Code] = '" & SqlText(SCode.Text) & "'", "Employee", DS)
        If DS.Tables("Employee").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("Employee").Rows(0)("Number").ToString) = NumRec Then
                Ok = True
            ElseIf CDbl(DS.Tables("Employee").Rows(0)("Number").ToString) <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("Employee").Clear()
    End Sub

    ''' <summary>
    ''' Order matters: the sync check runs before Open_Net, so that exit needs no Close_Net, while
    ''' each later exit closes the connection. The new row is created before DataUpDate, which
    ''' targets the row by UUID.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        SCode.Text = SCode.Text.Trim
        Open_Net()

        Last_UUID_History = UUID

        ' A blank code stops the save with a message and leaves focus on the code box.
        If SCode.Text.Trim = "" Then
            MsgBox(LMessage(191), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        Call Is_Older()

        If Ok Then
            Call History_Check(173, SCode.Text, "", JobType.Text)
            ' NumRec 0 means a new record: Add_Empty_Rec creates the row and returns its Number,
            ' so a second save of the same card updates it instead of adding another row.
            If NumRec = 0 Then
                Call History_Check(172, SCode.Text, "", JobType.Text)
                NumRec = Add_Empty_Rec(21, "Employee", 1, SCode.Text, "", UUID)
            End If
            ' Mos is always written as 1, the same filter Me_Load uses to fill the JobType,
            ' PassportNo and Nationality lists. Numbers pass through Val, which stops at the first
            ' character it cannot read, e.g. a salary of "1,500" is stored as 1. Dates use the
            ' S_Date format.
            DataUpDate("Employee", "[Code] = '" & SqlText(SCode.Text) &
                       "', [Mos] = 1, [ResidentFileNo] = '', [NameA] = '" & SqlText(NameA.Text.Trim) &
                       "', [NameE] = '" & SqlText(NameE.Text.Trim) &
                       "', [Salary] = " & Val(Salary.Text) &
                       ", [Text01] = '" & Val(Text01.Text) &
                       "', [Text02] = '" & Val(Text02.Text) &
                       "', [Text03] = '" & Val(Text03.Text) &
                       "', [Text04] = '" & SqlText(Text04.Text.Trim) &
                       "', [Text05] = '" & SqlText(Text05.Text.Trim) &
                       "', [JobType] = '" & SqlText(JobType.Text.Trim) &
                       "', [IDNumber] = '" & SqlText(IDNumber.Text.Trim) &
                       "', [PassportNo] = '" & SqlText(PassportNo.Text.Trim) &
                       "', [Nationality] = '" & SqlText(Nationality.Text.Trim) &
                       "', [JoiningDate] = '" & Format(JoiningDate.Value, S_Date) &
                       "', [PassportIssueDate] = '" & Format(PassportIssueDate.Value, S_Date) &
                       "', [PassportExpiryDate] = '" & Format(PassportExpiryDate.Value, S_Date) &
                       "', [ResidentIssueDate] = '" & Format(ResidentIssueDate.Value, S_Date) &
                       "', [ResidentExpiryDate] = '" & Format(ResidentExpiryDate.Value, S_Date) &
                       "', [Notes] = '" & SqlText(Notes.Text.Trim) &
                       "', [UserName] = '" & Users_UserName &
                       "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                       " Where [UUID] = '" & UUID &
                       "'", SCode.Text, "", 0, False)
            ' Flags index 29 in Is_Save, the same index given to New_Edit for this form.
            Is_Save(29) = True
            SCode.Focus()
            LCode = SCode.Text
            IsChanged = False
            Majed()
        Else
            ' The code belongs to a different record, so nothing is written and Ok stays False.
            MsgBox(LMessage(192), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' With pending edits and Users_Check(0), the user is asked first: Cancel keeps the card, Yes
    ''' saves and a failed save (Ok False) also keeps it, No discards the edits. After that the open
    ''' record is released and an empty UUID makes Fill_Card start a blank card.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then
                Call S_Save()
            End If
        End If
        If Ok Then
            Call Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            NewEdit = True
            UUID = ""
            Call Fill_Card()
            SCode.Focus()
        End If
        ' Also resets the wait cursor set in the save branch; the Cancel exit leaves before the
        ' cursor was changed.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Cancel leaves SExit False, so the form stays open. After Yes, SExit follows the save result,
    ''' so a failed save keeps the form. After No, Ok is already True, so the form closes without
    ''' saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If Answer = vbCancel Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then
                S_Save()
            End If
            Me.Cursor = Cursors.Default
            ' Set before Me.Close so that Me_FormClosing sees the decision and does not ask again.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so that Sub_Exit alone decides whether the form may close.
        SExit = False
        Call Sub_Exit()
    End Sub
    ''' <summary>
    ''' Escape exits; F9 and F10 press New and Save only while those buttons are enabled.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: captions need TAdditional16 loaded; UUID must be set from T_UUID before
    ''' Fill_Card; the navigation list must be filled before ShowPosition. Change handlers are added
    ''' only after the first load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAdditional(16)
        Call C_Labels()
        Call Read_SMoney(IDNumber)
        Call Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Call Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1")
        Call Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' Falls back to Users_PartName, the same default Fill_Card puts in PassportNo.
        If PassportNo.Items.Count = 0 Then
            PassportNo.Items.Add(Users_PartName)
        End If
        UUID = T_UUID
        Call Fill_Card()
        Call FillDataSetAndView()
        Call ShowPosition()
        ' Every TextBox, ComboBox and DateTimePicker returned by GetAllControls marks the card
        ' changed on edit; controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' A close from the window frame still goes through Sub_Exit's save prompt; if SExit stays
    ''' False the close is cancelled, otherwise the record is released with Check_For_Edit(False).
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SExit = False Then
            Call Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit Then
            Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Only the first change after a load or save calls Majed; later changes find IsChanged already
    ''' True.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    ''' <summary>
    ''' Runs when Text01 or Text03 changes: Text02 = Text01 × Text03 / 100, rounded to Users_Digits,
    ''' e.g. 2000 and 5 give 100.
    ''' </summary>
    Private Sub Text01_TextChanged(sender As Object, e As EventArgs) Handles Text03.TextChanged, Text01.TextChanged
        Text02.Text = Math.Round(Val(Text01.Text) * Val(Text03.Text) / 100, Users_Digits)
    End Sub

    ''' <summary>
    ''' Shows the ACC_A name for the code in Text04, skipping rows whose NoName is true.
    ''' DatabaseType 1 compares NoName with a bare False, other databases with the string 'False'.
    ''' An empty or unknown code clears the name.
    ''' </summary>
    Private Sub Text04_TextChanged(sender As Object, e As EventArgs) Handles Text04.TextChanged
        On Error Resume Next
        If Text04.Text = "" = False Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Text04.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Text04.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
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

    ''' <summary>
    ''' Same lookup as Text04_TextChanged, filling SText05 from the code in Text05.
    ''' </summary>
    Private Sub Text05_TextChanged(sender As Object, e As EventArgs) Handles Text05.TextChanged
        On Error Resume Next
        If Text05.Text = "" = False Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Text05.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Text05.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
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

    ''' <summary>
    ''' Enter moves on as if Tab were pressed. F4 opens the FrmALE01 picker seeded through tCode and
    ''' tName, but only when Users_CheckL(1) allows it and OpenHistory is off. On OK or Yes, column
    ''' 1 of the picked row goes into Text04, which fires Text04_TextChanged to fill the name.
    ''' </summary>
    Private Sub Text04_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text04.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then  '115 is F4
            Dim FrmU As New FrmALE01
            tCode = Text04.Text
            tName = SText04.Text
            i = FrmU.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                Text04.Text = FrmU.DG.Item(1, FrmU.DG.CurrentRow.Index).Value
            End If
            FrmU.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same picker behaviour as Text04_KeyDown, writing into Text05, whose TextChanged then fills
    ''' SText05.
    ''' </summary>
    Private Sub Text05_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text05.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then  '115 is F4
            Dim FrmU As New FrmALE01
            tCode = Text05.Text
            tName = SText05.Text
            i = FrmU.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                Text05.Text = FrmU.DG.Item(1, FrmU.DG.CurrentRow.Index).Value
            End If
            FrmU.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Only an existing record with a stored GSearch(28) query gets navigation. Sorting is turned
    ''' off so the UUIDs keep the query's order, and FindString selects the first item starting with
    ''' the current UUID. Otherwise the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(28) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(28), "Employee", DS)
            Id_Number.Items.AddRange(DS.Tables("Employee").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Shows a one-based position, e.g. index 2 of 10 items gives "3  Of  10"; with no selection,
    ''' index -1 gives "0  Of  n".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  " & "Of" & "  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' Shared by all four move buttons. A Cancel or a failed save stays on the current card. Ok is
    ''' then reused to mean "the position moved": First, Previous and Next move only inside the list
    ''' bounds. The old record is released with its own NumRec before Fill_Card loads the newly
    ''' selected UUID.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            If T_NumRec = vbYes Then
                Me.Cursor = Cursors.WaitCursor
                Call S_Save()
                Me.Cursor = Cursors.Default
            End If
            If Not Ok Then Exit Sub
        End If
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
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            ' Unlike the other moves this is not bounds-checked, so an empty list sets
            ' SelectedIndex to -1.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            ShowPosition()
            NewEdit = New_Edit(29)
            UUID = Id_Number.Text
            Call Fill_Card()
        End If
    End Sub
    ''' <summary>
    ''' Built in code and used only as an ordered list of UUIDs with a current index for the move
    ''' buttons.
    ''' </summary>
    Private Id_Number As New ListBox
    ''' <summary>
    ''' True once the card has been edited since the last load or save; Majed and SomethingChanged
    ''' read it.
    ''' </summary>
    Private IsChanged As Boolean = False
End Class
