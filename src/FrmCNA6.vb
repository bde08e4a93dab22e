''' <summary>
''' Edits one row of the Stock_V table. On load it reads the row whose UUID matches, or in history
''' mode the whole table, into the fields, and it keeps the old code and name. Typed changes set
''' IsChanged, and Majed then enables Save only when NewEdit allows it. Saving trims and checks both
''' fields and refuses a code or name that another row already uses. It inserts an empty row when
''' NumRec is zero, writes the fields, and, when the name changed, replaces the old name in ACC_T,
''' Constants, ACC_Z and Stock_G. New, Exit and closing the window all offer to save pending changes
''' first.
''' </summary>
Public Class FrmCNA6
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    Dim NumRec As Long = 0
    '
    Dim UUID As String = ""
    Dim Ok As Boolean = False
    '
    Dim LCode As String
    Dim LName As String
    '
    Dim IsChanged As Boolean = False
    Private Function SqlText(ByVal Value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal; for example
        ' ab'c becomes ab''c.
        Return Replace(Value, "'", "''")
    End Function
    Private Sub C_Labels()
        Call Read_TConstants(6)
        Me.Text = TConstants06(1) + " ..."
        '
        Me.Label5.Text = TConstants06(2) + " : "
        Me.Label1.Text = TConstants06(3) + " : "
        Me.Label2.Text = TConstants06(4) + " : "
        '
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        '
        NewEdit = New_Edit(6)
    End Sub
    Private Sub Fill_Card()
        ' On Error Resume Next
        SCode.Text = ""
        SName.Text = ""
        ' NumRec 0 marks the card as new until a row is found; S_Save relies on 0 to decide
        ' whether to insert a row.
        NumRec = 0
        Note.Text = ""
        LCode = ""
        LName = ""
        ' The suggested code survives only when no row is found, because a found row overwrites
        ' SCode below.
        SCode.Text = Read_SCode_Stock("Stock_V")
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Stock_V] Where [UUID] = '" & SqlText(UUID) & "'", "Stock_V", DS)
        Else
            ' In history mode the query has no UUID filter, so only the first row returned is
            ' shown.
            Read_To_His_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)
        End If
        If DS.Tables("Stock_V").Rows.Count > 0 Then
            LCode = DS.Tables("Stock_V").Rows(0).Item("Code").ToString
            LName = DS.Tables("Stock_V").Rows(0).Item("Name").ToString
            ' The Number text is converted implicitly to the Long NumRec.
            NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("Stock_V").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("Stock_V").Rows(0).Item("Name").ToString
            Note.Text = DS.Tables("Stock_V").Rows(0).Item("Note").ToString
            ' A found row puts its LastDate, formatted with R_Date, in the title; otherwise the
            ' title shows the New caption.
            Me.Text = TConstants06(1) & " / " & Format(CDate(DS.Tables("Stock_V").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants06(1) & " / " & LCommand(2)
        End If
        '
        NewEdit = Check_For_Edit("Stock_V", NumRec, NewEdit, True)
        ' Clearing the dataset means later queries that load into the same table name start empty.
        DS.Clear()
        ' On later calls, such as from New, the TextChanged handlers are attached and filling the
        ' boxes sets IsChanged, so it is reset here; otherwise a freshly loaded card would look
        ' edited.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        ' New is allowed only with right 133 and never while history is open.
        CmdNew.Enabled = (Users_CheckL(133) And Not OpenHistory)
    End Sub
    Private Sub Is_Older()
        '  On Error Resume Next
        Read_To_DataSet("Select [Number] From [Stock_V] Where [Code] = '" & SqlText(SCode.Text) & "' Or [Name] = '" & SqlText(SName.Text) & "'", "Stock_V", DS)
        If DS.Tables("Stock_V").Rows.Count = 0 Then
            Ok = True
        Else
            ' Every matching row decides; the save is allowed only when each such row is this
            ' record itself.
            Ok = True
            For Each Row As DataRow In DS.Tables("Stock_V").Rows
                ' The Number text is compared with NumRec. For example, with NumRec 12 a matching
                ' row numbered 12 is this record, but a new card has NumRec 0, so any match blocks
                ' the save.
                If Not Row.Item("Number").ToString = NumRec Then Ok = False
            Next
        End If
        DS.Tables("Stock_V").Clear()
    End Sub
    Private Sub S_Save()
        ' On Error Resume Next
        If Check_Sync(True) Then Ok = False : Exit Sub
        Call Open_Net()
        SCode.Text = SCode.Text.Trim
        SName.Text = SName.Text.Trim
        If SCode.Text = "" Then
            MsgBox(LMessage(87), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            Call Close_Net() : Exit Sub
        End If
        If SName.Text = "" Then
            MsgBox(LMessage(88), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Call Close_Net() : Exit Sub
        End If
        Call Is_Older()
        If Ok Then
            Last_UUID_History = UUID
            ' History_Check with 25 runs on every accepted save, and with 24 only for a new
            ' record, before its empty row is added.
            Call History_Check(25, SCode.Text, "", SName.Text)
            ' For a new record the empty row is added first, with UUID passed in, and its number
            ' is kept in NumRec so the UUID-matched DataUpDate below has a row to write.
            If NumRec = 0 Then Call History_Check(24, SCode.Text, "", SName.Text) : NumRec = Add_Empty_Rec(17, "Stock_V", 0, SCode.Text, "", UUID)
            Call DataUpDate("Stock_V", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', " &
                            "[Note] = '" & SqlText(Note.Text.Trim) & "', [UserName] = '" & SqlText(Users_UserName) & "', " &
                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", SCode.Text)
            ' Renaming applies only to an existing record (LCode not empty) whose name changed.
            ' Renaming A to B rewrites Note A to B in ACC_T rows with T_UUID '0' and the listed
            ' Num and NumDoc pairs.
            If LCode <> "" And LName <> SName.Text Then
                Call UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And ([Num] = 107 Or [Num] = 114 Or [Num] = 117) And [NumDoc] = 'المستودع'")
                Call UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 110 And [NumDoc] = 'مستودع الإخراج'")
                Call UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 111 And [NumDoc] = 'مستودع الإدخال'")
                Call UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 106 And [NumDoc] = 'مستودع المصدر'")
                Call UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 108 And [NumDoc] = 'مستودع الهدف'")
                '
                Call UpDateData("Constants", "[Name6] = '" & SqlText(SName.Text) & "'", " Where [Name6] = '" & SqlText(LName) & "'")
                ' Besides ACC_T and Constants.Name6, the old name is replaced in ACC_Z.UserName
                ' and Stock_G.Stock, which refer to this record by name.
                Call DataUpDate("ACC_Z", "[UserName] = '" & SqlText(SName.Text) & "'", " Where [UserName] = '" & SqlText(LName) & "'")
                '
                '
                Call DataUpDate("Stock_G", "[Stock] = '" & SqlText(SName.Text) & "'", " Where [Stock] = '" & SqlText(LName) & "'")
            End If
            ' The saved values become the baseline, so a second save compares the name with what
            ' was just written.
            LCode = SCode.Text
            LName = SName.Text
            '
            Is_Save(6) = True
            SCode.Focus()
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(89), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        End If
        Call Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so the card is cleared when no prompt appears or No is chosen; a failed
        ' save sets it False and keeps the card.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Advice = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' MsgBox returns 2 for Cancel and 6 for Yes; Cancel returns before anything changes.
            If Advice = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Advice = 6 Then Call S_Save()
        End If
        If Ok Then
            ' Check_For_Edit is called with False for the record being left, and its result is
            ' ignored.
            Call Check_For_Edit("Stock_V", NumRec, NewEdit, False)
            NewEdit = True
            ' An empty UUID makes Fill_Card find no row outside history mode, giving a blank new
            ' card.
            UUID = ""
            Call Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Advice = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Advice = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Advice = 6 Then Call S_Save()
            Me.Cursor = Cursors.Default
            ' SExit records whether the exit went ahead, so the FormClosing handler raised by
            ' Me.Close skips the prompt.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is reset so Sub_Exit decides afresh whether the close proceeds.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        Else
            ' F9 and F10 act only when the matching button is enabled.
            If e.KeyCode = Keys.F9 And CmdNew.Enabled Then CmdNew.PerformClick()
            If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call C_Labels()
        ' UUID must be set from T_UUID before Fill_Card, which queries by it.
        UUID = T_UUID
        Call Fill_Card()
        '
        For Each Frm As Control In GetAllControls(Me.Controls)
            If TypeOf (Frm) Is TextBox Then
                AddHandler CType(Frm, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Frm, TextBox).TextChanged, AddressOf SomethingChanged
            End If
            '
            If Frm.AccessibleName = "K" Then AddHandler Frm.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started elsewhere, such as the window's close box, arrives with SExit False and
        ' runs the prompt here. Cancel or a failed save leaves SExit False, and the close is
        ' cancelled.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not (SExit)
        If SExit Then Call Check_For_Edit("Stock_V", NumRec, NewEdit, False)
    End Sub
    '
    Private Sub SomethingChanged()
        ' Only the first change refreshes the buttons; later keystrokes do nothing here.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
End Class
