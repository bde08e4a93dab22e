Public Class FrmZNA70
    ''' <summary>
    ''' DS is one DataSet that every read on the form reuses, so each reader clears it or its table
    ''' when done. NumRec holds the Number of the loaded Employee row and stays 0 until a new card
    ''' is first saved. NewEdit decides whether Save may be enabled. SExit tells FormClosing whether
    ''' the close may proceed.
    ''' </summary>
    Private i As Integer, LCode As String, SExit As Boolean, DS As DataSet = New DataSet, NewEdit As Boolean, NumRec As Long = 0
    ''' <summary>
    ''' Ok passes a yes/no outcome between methods: the code check, the save result, and whether a
    ''' navigation step moved. Id_Number is kept as an ordered list of record UUIDs for the
    ''' navigation buttons. IsChanged marks unsaved edits.
    ''' </summary>
    Private UUID As String = "", Ok As Boolean = False, Id_Number As New ListBox, IsChanged As Boolean = False

    Private Sub C_Labels()
        ' Captions are indexed into TAdditional17, so Read_TAdditional(17) must run before this,
        ' as Me_Load does.
        Text = TAdditional17(12) + " ..."
        Label1.Text = TAdditional17(1) + " : "
        Label5.Text = TAdditional17(2) + " : "

        Label2.Text = TAdditional17(4) + " : "
        Label6.Text = TAdditional17(5) + " : "
        Label3.Text = TAdditional17(6) + " : "
        Label11.Text = TAdditional17(7) + " : "
        Label7.Text = TAdditional17(8) + " : "
        Label8.Text = TAdditional17(9) + " : "
        Label9.Text = TAdditional17(10) + " : "
        Label10.Text = TAdditional17(13) + " : "
        Label16.Text = TAdditional17(14) + " : "

        Label21.Text = TAdditional17(11) + " : "
        Label18.Text = TAdditional17(15) + " : "

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        ' The starting NewEdit comes from New_Edit(30). Fill_Card later replaces it with the
        ' result of Check_For_Edit.
        NewEdit = New_Edit(30)
    End Sub

    Private Sub Fill_Card()
        On Error Resume Next
        ' The card is reset first so a missing column or a new card leaves no values from the
        ' previous record. PassportNo and IDNumber start from the user's Users_PartName and
        ' Users_Money rather than blank.
        LCode = "" : Text03.Text = 0 : SText05.Text = "" : Text04.Text = "" : SText04.Text = "" : Text05.Text = "" : Salary.Text = 0 : Text01.Text = 0 : Text02.Text = 0 : SCode.Text = "" : NameA.Text = "" : Notes.Text = "" : Nationality.Text = "" : JoiningDate.Value = Now.Date : NumRec = 0 : PassportNo.Text = Users_PartName : IDNumber.Text = Users_Money

        ' In normal mode only the row with the current UUID is read. In history mode the whole
        ' Employee table is read, and in both cases only row 0 is shown.
        If OpenHistory = False Then Read_To_DataSet("SELECT * FROM Employee Where UUID = '" + UUID + "'", "Employee", DS) Else Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            LCode = DS.Tables("Employee").Rows(0)("Code").ToString()
            ' The string is implicitly converted to Long. Is_Older and the save later compare
            ' against this number.
            NumRec = DS.Tables("Employee").Rows(0)("Number").ToString()

            SCode.Text = DS.Tables("Employee").Rows(0)("Code").ToString()
            NameA.Text = DS.Tables("Employee").Rows(0)("NameA").ToString()
            Notes.Text = DS.Tables("Employee").Rows(0)("Notes").ToString()
            Salary.Text = DS.Tables("Employee").Rows(0)("Salary").ToString()
            Text01.Text = DS.Tables("Employee").Rows(0)("Text01").ToString()
            Text03.Text = DS.Tables("Employee").Rows(0)("Text03").ToString()
            Text02.Text = DS.Tables("Employee").Rows(0)("Text02").ToString()
            Text04.Text = DS.Tables("Employee").Rows(0)("Text04").ToString()
            Text05.Text = DS.Tables("Employee").Rows(0)("Text05").ToString()

            IDNumber.Text = DS.Tables("Employee").Rows(0)("IDNumber").ToString()
            PassportNo.Text = DS.Tables("Employee").Rows(0)("PassportNo").ToString()
            Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString()
            JoiningDate.Value = DS.Tables("Employee").Rows(0)("JoiningDate").ToString()
            ' The title names the user who last saved the record and the LastDate, formatted with
            ' R_Date.
            Text = TAdditional17(12) + " / " + DS.Tables("Employee").Rows(0)("UserName").ToString + " - " + Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString()), R_Date)
        Else
            ' When no row is found, the card is treated as new. The title shows the current user
            ' with the New caption, and SCode is filled from Read_SCode_Employee(2).
            Text = TAdditional17(12) + " / " + Users_UserName + " - " + LCommand(2)
            SCode.Text = Read_SCode_Employee(2)
        End If

        NewEdit = Check_For_Edit("Employee", NumRec, NewEdit, True, Now.Date, "", 0, False, PassportNo.Text, True)
        ' Loading the fields fires the TextChanged handlers, so IsChanged is reset afterwards to
        ' make a freshly loaded card count as unchanged and leave Save disabled.
        DS.Clear() : IsChanged = False : Majed()
    End Sub

    Private Sub Majed()
        ' Save is enabled only when there are edits and NewEdit allows editing this record.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
    End Sub

    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Employee] Where [Code] = '" + SCode.Text.Replace("'", "''") + "'", "Employee", DS)
        ' Ok is True when no row has this code, or when the row found is the loaded record itself.
        ' For example, with NumRec = 5 and the code held by Number 7, Ok becomes False and the
        ' save shows the duplicate message.
        If DS.Tables("Employee").Rows.Count = 0 Then Ok = True Else If DS.Tables("Employee").Rows(0)("Number").ToString() = NumRec Then Ok = True Else If DS.Tables("Employee").Rows(0)("Number").ToString() <> NumRec Then Ok = False
        DS.Tables("Employee").Clear()
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync(True) returns True, the save stops before any connection is opened, and
        ' callers see Ok = False.
        If Check_Sync(True) Then Ok = False : Exit Sub
        SCode.Text = SCode.Text.Trim

        Open_Net() : Last_UUID_History = UUID

        ' Validation failures jump to the label so the connection opened just above is still
        ' closed. Ok = False tells CmdNew, Sub_Exit and the navigation handler not to continue.
        If SCode.Text.Trim = "" Then MsgBox(LMessage(193), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False : GoTo 10
        If NameA.Text.Trim = "" Then MsgBox(LMessage(194), MsgBoxStyle.Exclamation, STitle) : NameA.Focus() : Ok = False : GoTo 10

        Is_Older()

        If Ok Then
            History_Check(176, SCode.Text, "", NameA.Text)
            ' A new card (NumRec = 0) gets an extra history entry and a row made by Add_Empty_Rec
            ' under the current UUID. The returned Number becomes NumRec, so the next save updates
            ' that row instead of adding another.
            If NumRec = 0 Then
                History_Check(175, SCode.Text, "", NameA.Text)
                NumRec = Add_Empty_Rec(21, "Employee", 1, SCode.Text, "", UUID)
            End If

            Last_UUID_History = UUID

            ' Text01 to Text03 pass through Val, so non-numeric input is stored as its numeric
            ' prefix or 0; for example "12abc" becomes 12. Mos is always written as 2 and
            ' ResidentFileNo is always cleared. Dates are formatted with S_Date.
            DataUpDate("Employee", "[Code] = '" & SCode.Text.Replace("'", "''") & "', [Mos] = 2, [ResidentFileNo] = '', [NameA] = '" & NameA.Text.Trim.Replace("'", "''") & "', [Salary] = " & Val(Salary.Text) & ", [Text01] = '" & Val(Text01.Text) & "', [Text02] = '" & Val(Text02.Text) & "', [Text03] = '" & Val(Text03.Text) & "', [Text04] = '" & Text04.Text.Trim.Replace("'", "''") & "', [Text05] = '" & Text05.Text.Trim.Replace("'", "''") & "', [IDNumber] = '" & IDNumber.Text.Trim.Replace("'", "''") & "', [PassportNo] = '" & PassportNo.Text.Trim.Replace("'", "''") & "', [Nationality] = '" & Nationality.Text.Trim.Replace("'", "''") & "', [JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', [Notes] = '" & Notes.Text.Trim.Replace("'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" + UUID + "'", SCode.Text, "", 0, False)
            ' After a good save, IsChanged is cleared and Majed disables Save until the next edit.
            Is_Save(30) = True : SCode.Focus() : LCode = SCode.Text : IsChanged = False : Majed()
        Else
            MsgBox(LMessage(195), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False
        End If
10:     Close_Net()
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok defaults to True so that, with nothing to save or when the user answers No, the form
        ' still moves to a blank card.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' MsgBox returns 2 for Cancel, which keeps the current card, and 6 for Yes, which
            ' saves first. If that save fails, Ok is False and the card stays.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If

        If Ok Then
            ' Check_For_Edit is called with False for the record being left. Clearing UUID before
            ' Fill_Card makes the load take the new-record branch when no row matches.
            Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True) : NewEdit = True : UUID = "" : Fill_Card() : SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor : S_Save() : Cursor = Cursors.Default
    End Sub

    Private Sub Sub_Exit()
        ' When the user answers No, Ok stays True and the form closes without saving. When they
        ' answer Yes, the close happens only if S_Save leaves Ok True.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim result As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If result = 2 Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor : If result = 6 Then S_Save()
            Cursor = Cursors.Default : SExit = Ok : If Ok Then Close()
        Else
            ' SExit is set before Close so FormClosing does not call Sub_Exit a second time.
            SExit = True : Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so Sub_Exit runs its unsaved-changes check again.
        SExit = False : Sub_Exit()
    End Sub

    ''' <summary>
    ''' Escape exits, F9 starts a new card and F10 saves. F9 and F10 act only while their button is
    ''' enabled.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The PassportNo list is filled from Mos = 1 rows and the Nationality list from Mos = 2
        ' rows. Users_PartName is added to PassportNo when missing, since Fill_Card uses it as the
        ' default.
        Read_TAdditional(17) : C_Labels() : Read_SMoney(IDNumber) : Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1") : Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 2")
        If Not PassportNo.Items.Contains(Users_PartName) Then PassportNo.Items.Add(Users_PartName)

        ' T_UUID, set before the form opens, picks the record to load.
        UUID = T_UUID

        Fill_Card() : FillDataSetAndView() : ShowPosition()

        ' Handlers are attached after the first Fill_Card. From then on, any edit to a TextBox,
        ' ComboBox or DateTimePicker marks the card changed.
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then
                AddHandler CType(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(c, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is ComboBox Then
                AddHandler CType(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(c, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(c, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is DateTimePicker Then
                AddHandler CType(c, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If c.AccessibleName = "K" Then AddHandler c.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        ' Closing is cancelled unless Sub_Exit allowed it. For an allowed close, Check_For_Edit is
        ' called with False for the current record.
        e.Cancel = (Not SExit)
        If SExit = True Then Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True)
    End Sub

    Private Sub SomethingChanged()
        If IsChanged = False Then IsChanged = True : Majed()
    End Sub

    Private Sub Text01_TextChanged(sender As Object, e As EventArgs) Handles Text01.TextChanged, Text03.TextChanged
        ' Text02 is Text01 multiplied by the Text03 percentage, rounded to Users_Digits decimals.
        ' For example, 2500 and 10 give 250.
        Text02.Text = Math.Round(Val(Text01.Text) * Val(Text03.Text) / 100, Users_Digits)
    End Sub

    Private Sub Text04_TextChanged(sender As Object, e As EventArgs) Handles Text04.TextChanged
        On Error Resume Next
        If Text04.Text <> "" Then
            ' With DatabaseType 1, NoName is compared with a bare False; with any other type it is
            ' compared with the quoted 'False'. Only rows whose NoName matches are looked up.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Text04.Text.Replace("'", "''") + "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Text04.Text.Replace("'", "''") + "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' The account Name from ACC_A is shown next to the code, or cleared when no row
            ' matches. The table is then emptied so DS can be reused.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SText04.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            Else
                SText04.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SText04.Text = ""
        End If
    End Sub

    Private Sub Text05_TextChanged(sender As Object, e As EventArgs) Handles Text05.TextChanged
        On Error Resume Next
        If Text05.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Text05.Text.Replace("'", "''") + "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Text05.Text.Replace("'", "''") + "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' This works the same as the Text04 lookup, but fills SText05.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SText05.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            Else
                SText05.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SText05.Text = ""
        End If
    End Sub

    Private Sub Text04_KeyDown(sender As Object, e As KeyEventArgs) Handles Text04.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim Norm = New FrmALA01
            tCode = Text04.Text : tName = SText04.Text
            i = Norm.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then Text04.Text = Norm.DG.Item(1, Norm.DG.CurrentRow.Index).Value
            Norm.Dispose()
        End If
    End Sub

    Private Sub Text05_KeyDown(sender As Object, e As KeyEventArgs) Handles Text05.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim Norm = New FrmALA01
            tCode = Text05.Text : tName = SText05.Text
            i = Norm.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then Text05.Text = Norm.DG.Item(1, Norm.DG.CurrentRow.Index).Value
            Norm.Dispose()
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Navigation is available only for an existing record when GSearch(29) holds a query.
        ' Sorted = False keeps the query's order. FindString selects the first UUID that starts
        ' with the current one.
        If UUID <> "" And GSearch(29) <> "" Then
            Id_Number.Sorted = False : Read_To_DataSet(GSearch(29), "Employee", DS) : Id_Number.Items.AddRange(DS.Tables("Employee").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray()) : Id_Number.SelectedIndex = Id_Number.FindString(UUID) : DS.Clear()
        Else
            ' For a new card or a missing query, the navigation panel is hidden.
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' The selected index is shown 1-based; for example, index 2 of 10 items reads "3  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of" & "  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four navigation buttons and tells them apart by sender.Name. It asks
    ''' about unsaved edits the same way CmdNew does.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveNext.Click, MoveLast.Click, MovePrevious.Click, MoveFirst.Click
        If CmdSave.Enabled And Users_Check(0) Then
            Dim result As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If result = 2 Then Exit Sub
            Ok = True : If result = 6 Then Cursor = Cursors.WaitCursor : S_Save() : Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            ' Previous and Next leave Ok False at the ends of the list, so no reload happens.
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        ' The record being left gets Check_For_Edit with False before UUID switches to the
        ' selected item and Fill_Card loads it.
        If Ok Then Check_For_Edit("Employee", NumRec, NewEdit, False, Now.Date, "", 0, False, PassportNo.Text, True) : ShowPosition() : NewEdit = New_Edit(30) : UUID = Id_Number.Text : Fill_Card()
    End Sub
End Class
