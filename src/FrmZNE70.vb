''' <summary>
''' Shows one employee card, where a user can create, edit and save a record in the Employee table
''' and step through a list of records. Load fills the caption text and drop-down lists, then calls
''' Fill_Card to load the record whose key is in UUID, and builds the navigation list from a stored
''' search query. Edits from any text box, combo box or date picker set IsChanged, and Majed enables
''' Save only when something changed and NewEdit allows editing. S_Save checks the input, uses
''' Is_Older to make sure the code is unique, creates a row when NumRec is 0 and then writes every
''' field. Moving to a new record, starting a new one or closing first asks whether to save pending
''' changes.
''' </summary>
Public Class FrmZNE70

    ''' <summary>
    ''' Holds the dialog result from the account lookup form.
    ''' </summary>
    Dim i As Int32
    ''' <summary>
    ''' Code of the record as last loaded or saved.
    ''' </summary>
    Dim LCode As String
    ''' <summary>
    ''' True once closing is confirmed, so FormClosing lets the close go ahead instead of asking
    ''' again.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by all queries in the form, and each caller clears it or its table after reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Edit permission for the current record, and it gates the Save button through Majed.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Employee [Number] of the loaded record, where 0 means the record is not yet in the database.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key of the current record, and an empty value makes Fill_Card start a new card.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag shared by Is_Older, S_Save and their callers, where False stops the save, move,
    ''' new or close that follows.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Created in code and never shown, it only holds the ordered record keys used for
    ''' First/Previous/Next/Last navigation.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False

    ''' <summary>
    ''' Read_TAdditional(17) must run first, because every caption here comes from that table.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional17(12) & " ..."
        Label1.Text = TAdditional17(1) & " : "
        Label5.Text = TAdditional17(2) & " : "
        Label2.Text = TAdditional17(4) & " : "
        Label6.Text = TAdditional17(5) & " : "
        Label3.Text = TAdditional17(6) & " : "
        Label11.Text = TAdditional17(7) & " : "
        Label7.Text = TAdditional17(8) & " : "
        Label8.Text = TAdditional17(9) & " : "
        Label9.Text = TAdditional17(10) & " : "
        Label10.Text = TAdditional17(13) & " : "
        Label16.Text = TAdditional17(14) & " : "

        Label21.Text = TAdditional17(11) & " : "
        Label18.Text = TAdditional17(15) & " : "

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        NewEdit = New_Edit(30)
    End Sub

    ''' <summary>
    ''' Resets every field to its default, then loads the record for UUID or, in history mode, the
    ''' first row of the history Employee table. Setting fields raises TextChanged, so the change
    ''' flag is reset at the end.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        LCode = ""

        Text03.Text = 0
        SText05.Text = ""
        Text04.Text = ""
        SText04.Text = ""
        Text05.Text = ""
        Salary.Text = 0
        Text01.Text = 0
        Text02.Text = 0
        SCode.Text = ""
        NameA.Text = ""
        Notes.Text = ""
        Nationality.Text = ""
        JoiningDate.Value = Now.Date
        NumRec = 0

        ' Defaults for a new card, replaced below when a row is found.
        PassportNo.Text = Users_PartName
        IDNumber.Text = Users_Money

        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM Employee Where UUID = '" & UUID & "'", "Employee", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
        End If

        If DS.Tables("Employee").Rows.Count > 0 Then
            LCode = DS.Tables("Employee").Rows(0).Item("Code").ToString
            ' The number is converted implicitly from the text value, and it is later compared in
            ' Is_Older to detect duplicate codes.
            NumRec = DS.Tables("Employee").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("Employee").Rows(0).Item("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0).Item("NameA").ToString
            Notes.Text = DS.Tables("Employee").Rows(0).Item("Notes").ToString
            Salary.Text = DS.Tables("Employee").Rows(0).Item("Salary").ToString
            Text01.Text = DS.Tables("Employee").Rows(0).Item("Text01").ToString
            Text03.Text = DS.Tables("Employee").Rows(0).Item("Text03").ToString
            Text02.Text = DS.Tables("Employee").Rows(0).Item("Text02").ToString
            Text04.Text = DS.Tables("Employee").Rows(0).Item("Text04").ToString
            Text05.Text = DS.Tables("Employee").Rows(0).Item("Text05").ToString
            IDNumber.Text = DS.Tables("Employee").Rows(0).Item("IDNumber").ToString
            PassportNo.Text = DS.Tables("Employee").Rows(0).Item("PassportNo").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0).Item("Nationality").ToString
            JoiningDate.Value = DS.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            ' Title shows the user and date of the last save.
            Me.Text = TAdditional17(12) & " / " & DS.Tables("Employee").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Employee").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TAdditional17(12) & " / " & Users_UserName & " - " & LCommand(2)
            ' No row was found, so the card is new and gets a generated code.
            SCode.Text = Read_SCode_Employee(2)
        End If

        ' Called with True after loading, and its result replaces NewEdit, so a record that cannot
        ' be edited keeps Save disabled.
        NewEdit = Check_For_Edit("Employee", NumRec, NewEdit, True, Now.Date, "", 0, False, PassportNo.Text, True)
        DS.Clear()
        ' The TextChanged events raised by filling the fields above set IsChanged, and this clears
        ' it so a freshly loaded card does not count as modified.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Save is enabled only while changes are pending and NewEdit allows editing.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no employee has this code, or when the only match found is this record
    ''' itself (same Number). For example, code "E5" held by Number 7 while NumRec is 9 gives Ok =
    ''' False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Employee] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Employee", DS)
        If DS.Tables("Employee").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("Employee").Rows(0).Item("Number").ToString) = NumRec Then
                Ok = True
            Else
                If CDbl(DS.Tables("Employee").Rows(0).Item("Number").ToString) <> NumRec Then Ok = False
            End If
        End If
        DS.Tables("Employee").Clear()
    End Sub

    ''' <summary>
    ''' Saves the card. Ok reports success to callers, and it is False after a sync conflict, an
    ''' empty code or name, or a duplicate code.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        SCode.Text = SCode.Text.Trim

        Open_Net()

        Last_UUID_History = UUID

        ' Each early exit closes the connection opened above.
        If SCode.Text.Trim = "" Then
            MsgBox(LMessage(193), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        If NameA.Text.Trim = "" Then
            MsgBox(LMessage(194), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
            NameA.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        Is_Older()
        If Ok = True Then
            Call History_Check(176, SCode.Text, "", NameA.Text)
            ' A new card gets an empty row first, and its returned Number becomes NumRec, so the
            ' update below has a row to write into.
            If NumRec = 0 Then
                Call History_Check(175, SCode.Text, "", NameA.Text)
                NumRec = Add_Empty_Rec(21, "Employee", 1, SCode.Text, "", UUID)
            End If

            Last_UUID_History = UUID


            ' Rewrites every column of the row matched by UUID. Mos is fixed at 2, the same value
            ' the Nationality list is loaded with. Text01–Text03 are stored as quoted Val results,
            ' so non-numeric input is saved as 0.
            DataUpDate("Employee",
            "[Code] = '" & Replace(SCode.Text, "'", "''") & "', " &
            "[Mos] = 2, " &
            "[ResidentFileNo] = '', " &
            "[NameA] = '" & Replace(NameA.Text.Trim, "'", "''") & "', " &
            "[Salary] = " & Val(Salary.Text) & ", " &
            "[Text01] = '" & Val(Text01.Text) & "', " &
            "[Text02] = '" & Val(Text02.Text) & "', " &
            "[Text03] = '" & Val(Text03.Text) & "', " &
            "[Text04] = '" & Replace(Text04.Text.Trim, "'", "''") & "', " &
            "[Text05] = '" & Replace(Text05.Text.Trim, "'", "''") & "', " &
            "[IDNumber] = '" & Replace(IDNumber.Text.Trim, "'", "''") & "', " &
            "[PassportNo] = '" & Replace(PassportNo.Text.Trim, "'", "''") & "', " &
            "[Nationality] = '" & Replace(Nationality.Text.Trim, "'", "''") & "', " &
            "[JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', " &
            "[Notes] = '" & Replace(Notes.Text.Trim, "'", "''") & "', " &
            "[UserName] = '" & Users_UserName & "', " &
            "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
            " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)
            '************************************************************************************** 
            Is_Save(30) = True
            ' After a successful save LCode matches the saved code, and the card is marked
            ' unchanged.
            SCode.Focus()
            LCode = SCode.Text
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(195), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Asks to save pending changes first, and Cancel aborts. A failed save leaves Ok False, so the
    ''' current card stays. Otherwise the current record is released through Check_For_Edit and an
    ''' empty card is loaded.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor : If T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If

        If Ok = True Then
            Dim T As Boolean = Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            NewEdit = True
            UUID = ""
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor : S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' With unsaved changes (and Users_Check(3)), asks Yes/No/Cancel. Cancel leaves SExit False so
    ''' the form stays open, and No closes without saving. After Yes, the form closes only if the
    ''' save worked.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor : If Answer = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Reset so that Sub_Exit decides again whether the close is allowed.
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' Esc exits, and F9 and F10 act as New and Save only while those buttons are enabled.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the caption table is read before C_Labels, the combo lists before
    ''' Fill_Card, and the change handlers are attached last so the first load does not mark the
    ''' card as changed.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAdditional(17)
        C_Labels()
        Read_SMoney(IDNumber)
        Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1")
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 2")

        ' Makes sure the default value Fill_Card puts in PassportNo is one of the list items.
        If Not PassportNo.Items.Contains(Users_PartName) Then PassportNo.Items.Add(Users_PartName)

        UUID = T_UUID

        Call Fill_Card()

        FillDataSetAndView()
        ShowPosition()

        For Each c In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then
                AddHandler CType(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(c, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf c Is ComboBox Then
                AddHandler CType(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(c, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(c, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf c Is DateTimePicker Then
                AddHandler CType(c, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Only controls whose AccessibleName is "K" get the shared key-down handler.
            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    ''' <summary>
    ''' A close that did not come through Sub_Exit (for example the title-bar button) is routed
    ''' through it first. The close is cancelled unless SExit became True, and only then is the
    ''' record released through Check_For_Edit.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = If(SExit, False, True)
        If SExit Then Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
    End Sub

    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Text02 is Text01 × Text03 / 100, rounded to Users_Digits, so 2000 and 15 give 300.
    ''' </summary>
    Private Sub Text01_TextChanged(sender As Object, e As EventArgs) Handles Text01.TextChanged, Text03.TextChanged
        Text02.Text = Math.Round((Val(Text01.Text)) * Val(Text03.Text) / 100, Users_Digits)
    End Sub

    ''' <summary>
    ''' Shows the name of the account whose code is typed, ignoring accounts flagged NoName.
    ''' DatabaseType 1 compares with a boolean literal, and other types compare with the text
    ''' 'False'.
    ''' </summary>
    Private Sub Text04_TextChanged(sender As Object, e As EventArgs) Handles Text04.TextChanged
        On Error Resume Next
        If Text04.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text04.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text04.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then SText04.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString Else SText04.Text = ""
            DS.Tables("ACC_A").Clear()
        Else
            SText04.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same account-name lookup as Text04, for Text05 and SText05.
    ''' </summary>
    Private Sub Text05_TextChanged(sender As Object, e As EventArgs) Handles Text05.TextChanged
        On Error Resume Next
        If Text05.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text05.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text05.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then SText05.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString Else SText05.Text = ""
            DS.Tables("ACC_A").Clear()
        Else
            SText05.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field. F4, when allowed and not in history mode, opens the account
    ''' lookup seeded through tCode/tName. A result of 1 or 6 (OK or Yes) copies column 1 of the
    ''' selected row, and the TextChanged lookup then fills SText04.
    ''' </summary>
    Private Sub Text04_KeyDown(sender As Object, e As KeyEventArgs) Handles Text04.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim F As New FrmALE01
            tCode = Text04.Text
            tName = SText04.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Text04.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same Enter and F4 behaviour as Text04_KeyDown, applied to Text05.
    ''' </summary>
    Private Sub Text05_KeyDown(sender As Object, e As KeyEventArgs) Handles Text05.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim F As New FrmALE01
            tCode = Text05.Text
            tName = SText05.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Text05.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Loads the keys returned by the stored query GSearch(29) in query order and selects the
    ''' current one. FindString matches by prefix and returns -1 when nothing matches. Without a key
    ''' or a query, the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(29) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(29), "Employee", DS)
            Id_Number.Items.AddRange(DS.Tables("Employee").
                AsEnumerable().
                Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Index 2 of 10 shows "3  Of  10", and no selection (-1) shows "0  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler for the four buttons, told apart by sender.Name. It asks to save first, in the
    ''' same way as CmdNew. A move that is impossible, such as Previous at index 0, leaves Ok False
    ''' and the card unchanged.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor : If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = False Then Exit Sub
        End If
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0            ' First record
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1   ' Previous record
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1  ' Next record
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            ' Unlike the other three, this move has no bounds check, so an empty list sets index
            ' -1 and still reloads.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1    ' Last record
            Ok = True
        End If
        If Ok = True Then
            Dim T As Boolean = Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
            ShowPosition()
            ' The new key is the selected list text, so the permission is read again before
            ' Fill_Card loads that record.
            NewEdit = New_Edit(30) : UUID = Id_Number.Text : Fill_Card()
        End If
    End Sub

End Class
