''' <summary>
''' Shows one record of the Phones table, found by UUID, as an editable card, and lets the user
''' create, save and step between records. Me_Load sets the captions, loads the card through
''' Fill_Card, builds the list of UUIDs used for navigation, and then wires every text box, combo
''' box and check box to SomethingChanged. That marks the card as changed and lets Majed enable
''' Save. Leaving a changed card by New, navigation, Exit or closing asks whether to save, runs
''' S_Save on Yes, and goes on only while Ok is still True. The DataSet DS is shared by every reader
''' and is cleared after each use, and a NumRec of 0 means the card has no row yet.
''' </summary>
Public Class FrmZNA40
    ''' <summary>
    ''' Becomes True only once closing is allowed; Me_FormClosing cancels the close while it is
    ''' False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' One DataSet reused by Fill_Card, Is_Older and FillDataSetAndView, each of which clears it
    ''' after reading so their rows do not mix.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Whether saving is permitted; Majed uses it as Save's enabled state once the card has
    ''' changed.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded row; 0 means no row exists yet, and S_Save then creates one through
    ''' Add_Empty_Rec before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key of the shown record, used in the WHERE clause of both the read and the update.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag shared between methods: S_Save and Is_Older set it, and the callers only move on
    ''' while it is True.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Created in code; holds the UUIDs from the stored search in query order, and its
    ''' SelectedIndex is the current navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    Dim LFirstName As String
    Dim LLastName As String
    '=============================================================
    Private Sub C_Labels()
        ' Captions come from TAdditional15, which Me_Load fills first; the indices do not follow
        ' label order.
        Me.Text = TAdditional15(8) & " ..."
        Label1.Text = TAdditional15(1) & " : "
        Label5.Text = TAdditional15(2) & " : "
        Label2.Text = TAdditional15(9) & " : "
        Label4.Text = TAdditional15(10) & " : "
        Label6.Text = TAdditional15(11) & " : "
        Label11.Text = TAdditional15(12) & " : "
        Label3.Text = TAdditional15(13) & " : "
        Label13.Text = TAdditional15(14) & " : "
        Label18.Text = TAdditional15(15) & " : "
        Label14.Text = TAdditional15(16) & " : "
        Label12.Text = TAdditional15(5) & " : "
        Label15.Text = TAdditional15(6) & " : "
        Label17.Text = TAdditional15(17) & " : "
        Label7.Text = TAdditional15(3) & " : "
        Label8.Text = TAdditional15(18) & " : "
        Label9.Text = TAdditional15(4) & " : "
        Label26.Text = TAdditional15(19) & " : "
        Label10.Text = TAdditional15(20) & " : "
        Label32.Text = TAdditional15(21) & " : "
        Label16.Text = TAdditional15(22) & " : "
        Label27.Text = TAdditional15(23) & " : "
        Label28.Text = TAdditional15(24) & " : "
        Label29.Text = TAdditional15(25) & " : "
        Label30.Text = TAdditional15(26) & " : "
        Label31.Text = TAdditional15(27) & " : "
        Label24.Text = TAdditional15(28) & " : "
        UserName.Text = TAdditional15(29)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        ' Starting edit permission, from the same index 22 that S_Save passes to Is_Save and that
        ' navigation passes to New_Edit.
        NewEdit = New_Edit(22)
    End Sub
    '=============================================================
    Private Sub Fill_Card()
        ' Any failing line is skipped and the rest still runs; for example, if CDate fails on
        ' LastDate, the title keeps the caption C_Labels set.
        On Error Resume Next
        LFirstName = ""
        LLastName = ""
        ' Reset first so that a key with no matching row leaves a blank card with NumRec 0, which
        ' S_Save treats as new.
        NumRec = 0
        FirstName.Text = ""
        LastName.Text = ""
        Father.Text = ""
        Palce.Text = ""
        Birthday.Text = ""
        Nationality.Text = ""
        SCode.Text = ""
        DateBegin.Text = ""
        DateEnd.Text = ""
        Job.Text = ""
        Mark.Text = ""
        Mother.Text = ""
        ByName.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Fax.Text = ""
        EMail.Text = ""
        Web.Text = ""
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Note.Text = ""
        UserName.Checked = False
        ' In history mode the unfiltered Phones query is used and only its first row is shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM Phones Where UUID = '" & UUID & "'", "Phones", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Phones", "Phones", DS)
        End If
        ' Zero rows means a new card, so the title shows the user name and the New command's
        ' caption instead of a date.
        If DS.Tables("Phones").Rows.Count > 0 Then
            NumRec = DS.Tables("Phones").Rows(0).Item("Number").ToString()
            SCode.Text = DS.Tables("Phones").Rows(0).Item("Code").ToString()
            LLastName = DS.Tables("Phones").Rows(0).Item("LastName").ToString()
            LFirstName = DS.Tables("Phones").Rows(0).Item("FirstName").ToString()
            FirstName.Text = DS.Tables("Phones").Rows(0).Item("FirstName").ToString()
            LastName.Text = DS.Tables("Phones").Rows(0).Item("LastName").ToString()
            Father.Text = DS.Tables("Phones").Rows(0).Item("Father").ToString()
            Mother.Text = DS.Tables("Phones").Rows(0).Item("Mother").ToString()
            Palce.Text = DS.Tables("Phones").Rows(0).Item("Palce").ToString()
            Birthday.Text = DS.Tables("Phones").Rows(0).Item("Birthday").ToString()
            DateBegin.Text = DS.Tables("Phones").Rows(0).Item("DateBegin").ToString()
            DateEnd.Text = DS.Tables("Phones").Rows(0).Item("DateEnd").ToString()
            Nationality.Text = DS.Tables("Phones").Rows(0).Item("Nationality").ToString()
            Phone1.Text = DS.Tables("Phones").Rows(0).Item("Phone1").ToString()
            Phone2.Text = DS.Tables("Phones").Rows(0).Item("Phone2").ToString()
            Phone3.Text = DS.Tables("Phones").Rows(0).Item("Phone3").ToString()
            Fax.Text = DS.Tables("Phones").Rows(0).Item("Fax").ToString()
            EMail.Text = DS.Tables("Phones").Rows(0).Item("EMail").ToString()
            Web.Text = DS.Tables("Phones").Rows(0).Item("Web").ToString()
            Addr1.Text = DS.Tables("Phones").Rows(0).Item("Addr1").ToString()
            Addr2.Text = DS.Tables("Phones").Rows(0).Item("Addr2").ToString()
            Addr3.Text = DS.Tables("Phones").Rows(0).Item("Addr3").ToString()
            Addr4.Text = DS.Tables("Phones").Rows(0).Item("Addr4").ToString()
            Addr5.Text = DS.Tables("Phones").Rows(0).Item("Addr5").ToString()
            Addr6.Text = DS.Tables("Phones").Rows(0).Item("Addr6").ToString()
            Job.Text = DS.Tables("Phones").Rows(0).Item("Job").ToString()
            Mark.Text = DS.Tables("Phones").Rows(0).Item("Mark").ToString()
            ByName.Text = DS.Tables("Phones").Rows(0).Item("ByName").ToString()
            Note.Text = DS.Tables("Phones").Rows(0).Item("Note").ToString()
            ' Any non-empty UserName value ticks the box.
            If DS.Tables("Phones").Rows(0).Item("UserName").ToString() <> "" Then
                UserName.Checked = True
            Else
                UserName.Checked = False
            End If
            Me.Text = TAdditional15(8) & " / " & Format(CDate(DS.Tables("Phones").Rows(0).Item("LastDate").ToString()), R_Date)
        Else
            Me.Text = TAdditional15(8) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' Edit permission is derived again for the record now shown, passing True, while leaving a
        ' record passes False.
        NewEdit = Check_For_Edit("Phones", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        DS.Clear()
        ' Filling the boxes raises TextChanged once the handlers are attached, so the changed flag
        ' is cleared only after filling and Save stays off for an untouched card.
        IsChanged = False
        Majed()
    End Sub
    '=============================================================
    Private Sub Majed()
        ' Save is enabled only when something changed and NewEdit allows it; otherwise it is
        ' always off.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        ' New stays disabled while the history source is open.
        CmdNew.Enabled = Not OpenHistory
    End Sub
    '=============================================================
    Private Sub Is_Older()
        On Error Resume Next
        ' Looks for any row with the same first and last name, with quotes doubled so names such
        ' as O'Neil stay valid SQL text.
        Read_To_DataSet("Select [Number] From [Phones] Where [FirstName] = '" & FirstName.Text.Replace("'", "''") & "' And [LastName] = '" & LastName.Text.Replace("'", "''") & "'", "Phones", DS)
        ' Defaults to False, so a failed read that leaves no Phones table makes S_Save report a
        ' duplicate.
        Ok = False
        If Not DS.Tables.Contains("Phones") Then Exit Sub
        ' Only the first match is compared: if you edit row 12 and the first match is 12, it
        ' passes; if the first match is 15, Ok stays False.
        If DS.Tables("Phones").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Phones").Rows(0).Item("Number").ToString() = NumRec Then
                Ok = True
            Else
                If DS.Tables("Phones").Rows(0).Item("Number").ToString() <> NumRec Then Ok = False
            End If
        End If
        DS.Tables("Phones").Clear()
    End Sub
    '=============================================================
    Private Sub S_Save()
        On Error Resume Next
        ' A True result from Check_Sync stops the save before Open_Net, with Ok False so callers
        ' stay on the card.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Open_Net()
        ' Names are trimmed into the boxes themselves, so the duplicate check and the update both
        ' see the trimmed text.
        LastName.Text = LastName.Text.Trim
        FirstName.Text = FirstName.Text.Trim
        History_Check(170, FirstName.Text, LastName.Text, "")
        ' Checked in order: first name, then last name, then duplicates; each failure focuses the
        ' field at fault.
        If FirstName.Text.Trim = "" Then
            MsgBox(LMessage(188), vbExclamation, STitle)
            FirstName.Focus()
            Ok = False
        ElseIf LastName.Text.Trim = "" Then
            MsgBox(LMessage(189), vbExclamation, STitle)
            LastName.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                ' A card without a row gets one first; the returned number becomes NumRec, so a
                ' second save updates instead of adding.
                If NumRec = 0 Then
                    History_Check(169, FirstName.Text, LastName.Text, "")
                    NumRec = Add_Empty_Rec(8, "Phones", 0, FirstName.Text, LastName.Text, UUID)
                End If
                Last_UUID_History = UUID
                ' Writes every field in one update keyed by UUID; LastDate is stored in S_Date
                ' format, while Fill_Card displays it in R_Date.
                DataUpDate("Phones", "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', " & _
                         "[FirstName] = '" & FirstName.Text.Replace("'", "''") & "', " & _
                         "[LastName] = '" & LastName.Text.Replace("'", "''") & "', " & _
                         "[Father] = '" & Father.Text.Trim.Replace("'", "''") & "', " & _
                         "[Mother] = '" & Mother.Text.Trim.Replace("'", "''") & "', " & _
                         "[Palce] = '" & Palce.Text.Trim.Replace("'", "''") & "', " & _
                         "[Birthday] = '" & Birthday.Text.Trim.Replace("'", "''") & "', " & _
                         "[DateBegin] = '" & DateBegin.Text.Trim.Replace("'", "''") & "', " & _
                         "[DateEnd] = '" & DateEnd.Text.Trim.Replace("'", "''") & "', " & _
                         "[Nationality] = '" & Nationality.Text.Trim.Replace("'", "''") & "', " & _
                         "[Phone1] = '" & Phone1.Text.Trim.Replace("'", "''") & "', " & _
                         "[Phone2] = '" & Phone2.Text.Trim.Replace("'", "''") & "', " & _
                         "[Phone3] = '" & Phone3.Text.Trim.Replace("'", "''") & "', " & _
                         "[Fax] = '" & Fax.Text.Trim.Replace("'", "''") & "', " & _
                         "[EMail] = '" & EMail.Text.Trim.Replace("'", "''") & "', " & _
                         "[Web] = '" & Web.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr1] = '" & Addr1.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr2] = '" & Addr2.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr3] = '" & Addr3.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr4] = '" & Addr4.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr5] = '" & Addr5.Text.Trim.Replace("'", "''") & "', " & _
                         "[Addr6] = '" & Addr6.Text.Trim.Replace("'", "''") & "', " & _
                         "[Job] = '" & Job.Text.Trim.Replace("'", "''") & "', " & _
                         "[Mark] = '" & Mark.Text.Trim.Replace("'", "''") & "', " & _
                         "[ByName] = '" & ByName.Text.Trim.Replace("'", "''") & "', " & _
                         "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " & _
                         "[UserName] = '" & B_To_C(UserName.Checked) & "', " & _
                         "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                      " Where [UUID] = '" & UUID & "'", FirstName.Text, LastName.Text, 0, False)
                Is_Save(22) = True
                LLastName = LastName.Text
                LFirstName = FirstName.Text
                FirstName.Focus()
                ' A successful save clears the changed flag, so Majed turns Save off until the
                ' next edit.
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(190), vbExclamation, STitle)
                FirstName.Focus()
                Ok = False
            End If
        End If
        ' Runs on every path after Open_Net, including the validation and duplicate failures.
        Close_Net()
    End Sub
    '=============================================================
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Preset so that No, or no prompt at all, still opens a new card.
        Ok = True
        ' Asks only when there are unsaved changes and Users_Check(0) allows it.
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' vbOKCancel plus vbAbortRetryIgnore equals 3, the Yes/No/Cancel style, so the answer
            ' is 6 for Yes, 7 for No and 2 for Cancel.
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' On Yes, a failed save leaves Ok False and the card stays; No skips saving and
            ' discards the edits.
            If T_NumRec = 6 Then Call S_Save()
        End If
        If Ok Then
            ' Called with False for the record being left; its result is not kept.
            Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            ' Clearing the key makes Fill_Card read by an empty UUID, and with no match the card
            ' opens blank with NumRec 0.
            UUID = ""
            Call Fill_Card()
            FirstName.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '=============================================================
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    '=============================================================
    Private Sub Sub_Exit()
        ' The exit prompt uses Users_Check(3), where New and navigation use Users_Check(0).
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim T As Integer = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If T = 2 Then Exit Sub
            ' Preset so that answering No still closes without saving.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T = 6 Then Call S_Save()
            Me.Cursor = Cursors.Default
            ' A failed save keeps SExit False, so the form stays open with the user's edits.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    '=============================================================
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so Sub_Exit alone decides; when it calls Me.Close, Me_FormClosing sees SExit
        ' True and does not ask again.
        SExit = False
        Call Sub_Exit()
    End Sub
    '=============================================================
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc exits; F9 and F10 act only when their buttons are enabled, so the shortcuts obey the
        ' same rules as the buttons.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub
    '=============================================================
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before C_Labels, which reads TAdditional15.
        Read_TAdditional(15)
        Call C_Labels()
        ' Each call pairs an input control with the Phones column of the same name.
        Read_Text(Job, "Phones", "Job")
        Read_Text(Mark, "Phones", "Mark")
        Read_Text(Addr1, "Phones", "Addr1")
        Read_Text(Addr2, "Phones", "Addr2")
        Read_Text(Addr3, "Phones", "Addr3")
        Read_Text(Addr4, "Phones", "Addr4")
        Read_Text(Nationality, "Phones", "Nationality")
        UUID = T_UUID
        ' Fill_Card runs before FillDataSetAndView because both use DS, and both run before the
        ' handlers below are attached, so the first fill does not count as a change.
        Fill_Card()
        FillDataSetAndView()
        ShowPosition()

        ' Text boxes and combo boxes get key filtering and change tracking, and check boxes get
        ' change tracking only.
        For Each _Me As Control In GetAllControls(Me.Controls)
            If TypeOf _Me Is TextBox Then
                AddHandler CType(_Me, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(_Me, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf _Me Is ComboBox Then
                AddHandler CType(_Me, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(_Me, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(_Me, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf _Me Is CheckBox Then
                AddHandler CType(_Me, CheckBox).CheckedChanged, Sub() SomethingChanged()
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If _Me.AccessibleName = "K" Then AddHandler _Me.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    '=============================================================
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close from outside the Exit button arrives with SExit False, so it goes through the
        ' same save prompt.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        ' When the close goes ahead, Check_For_Edit is called with False for the current record,
        ' as when leaving a card.
        If SExit Then Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
    End Sub
    '=============================================================
    Private Sub SomethingChanged()
        ' Only the first change after a load or save calls Majed; later edits cost nothing.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    '=============================================================
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Navigation needs both a record key and the stored search GSearch(27); otherwise the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(27) <> "" Then
            ' Turned off so the list keeps the query's row order.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(27), "Phones", DS)
            Id_Number.Items.AddRange(DS.Tables("Phones").AsEnumerable().Select(Function(row As DataRow) row.Field(Of String)("UUID")).ToArray)
            ' FindString does a prefix match that ignores case; if nothing matches the index is -1
            ' and ShowPosition shows "0  Of  n".
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    '=============================================================
    Private Sub ShowPosition()
        ' Shows a 1-based position, so index 2 of 5 items reads "3  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    '=============================================================
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' One handler serves all four buttons and tells them apart by sender.Name, after the same
        ' save prompt that New uses.
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' The same Yes/No/Cancel prompt as CmdNew: 2 stays on the card, 6 saves first.
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then Call S_Save()
            Me.Cursor = Cursors.Default
            ' A failed save stops the move so the edits are not lost.
            If Not Ok Then Exit Sub
        End If
        ' Ok is reused here to mean that the position actually moved; at the first or last item,
        ' Previous or Next does nothing.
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
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The record being left is passed with False before the key changes to the newly
            ' selected UUID.
            Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            ShowPosition()
            NewEdit = New_Edit(22)
            ' A ListBox's Text is the selected item's text, here the UUID that Fill_Card will
            ' load.
            UUID = Id_Number.Text
            Call Fill_Card()
        End If
    End Sub
    '=============================================================
End Class
