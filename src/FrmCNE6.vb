''' <summary>
''' Edits one Stock_V record, chosen by a UUID taken at load, through code, name and note boxes.
''' Loading reads the row (or the history copy when OpenHistory is set), fills the boxes and clears
''' the change flag; any text change sets the flag and Majed recomputes which buttons are enabled.
''' Saving trims and validates input, refuses a code or name held by another row, creates the row
''' first when NumRec is 0, writes the fields, and on a rename rewrites the old name where other
''' tables stored it. New, Exit and closing offer to save pending changes, and the shared Ok flag
''' tells them whether the save went through.
''' </summary>
Public Class FrmCNE6
    Dim SExit As Boolean
    '---------------
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded row; 0 means no stored row yet, which makes S_Save create one.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Result of the last save or duplicate check, read by CmdNew_Click and Sub_Exit to decide
    ''' whether to go on.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' LCode and LName hold the values as loaded or last saved; S_Save compares LName with the box
    ''' to detect a rename.
    ''' </summary>
    Dim LCode As String
    Dim LName As String
    '---------------
    Dim IsChanged As Boolean = False
    '-----------------------------
    Private Sub C_Labels()
        Read_TConstants(6)
        Me.Text = TConstants06(1) & " ..."
        Label5.Text = TConstants06(2) & " : "
        Label1.Text = TConstants06(3) & " : "
        Label2.Text = TConstants06(4) & " : "
        '-----------------
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(6)
    End Sub
    Private Sub Fill_Card()
        ' On a failed read the boxes keep the blanks set below instead of raising an error.
        On Error Resume Next
        SCode.Text = ""
        SName.Text = ""
        NumRec = 0
        Note.Text = ""
        LCode = "" : LName = ""
        ' The code from Read_SCode_Stock stays only when no row is found; a found row overwrites
        ' it.
        SCode.Text = Read_SCode_Stock("Stock_V")
        ' In history mode the query has no UUID filter, so the first row returned is the one
        ' shown.
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM [Stock_V] Where [UUID] = '" & UUID & "'", "Stock_V", DS) Else Read_To_His_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)
        '---------------
        If DS.Tables("Stock_V").Rows.Count > 0 Then
            LCode = DS.Tables("Stock_V").Rows(0)("Code").ToString
            LName = DS.Tables("Stock_V").Rows(0)("Name").ToString
            NumRec = DS.Tables("Stock_V").Rows(0)("Number").ToString
            '-----------------
            SCode.Text = DS.Tables("Stock_V").Rows(0)("Code").ToString
            SName.Text = DS.Tables("Stock_V").Rows(0)("Name").ToString
            Note.Text = DS.Tables("Stock_V").Rows(0)("Note").ToString
            '-----------------------------------------------------------
            Me.Text = TConstants06(1) & " / " & Format(CDate(DS.Tables("Stock_V").Rows(0)("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants06(1) & " / " & LCommand(2)
        End If
        ' The result replaces NewEdit; True is passed on opening, False when New or closing leaves
        ' the record.
        NewEdit = Check_For_Edit("Stock_V", NumRec, NewEdit, True, Now.Date)
        '-----------------
        DS.Clear()
        '-----------------
        IsChanged = False
        Call Majed()
    End Sub
    Private Sub Majed()
        ' Save needs a pending change and edit permission; New needs permission 133 and is off in
        ' history mode.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdNew.Enabled = Users_CheckL(133) And Not OpenHistory
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' A match on code or name passes only when every matching row is this record itself.
        ' For a new card NumRec is 0, so any match blocks the save.
        Read_To_DataSet("Select [Number] From [Stock_V] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Or [Name] = '" & Replace(SName.Text, "'", "''") & "'", "Stock_V", DS)
        If DS.Tables("Stock_V").Rows.Count = 0 Then
            Ok = True
        Else
            Ok = True
            For Each Row As DataRow In DS.Tables("Stock_V").Rows
                ' Example: saving record 12 when rows 12 and 15 match gives Ok False because 15
                ' differs; only row 12 would give True.
                If CType(Row("Number").ToString, Long) <> NumRec Then Ok = False
            Next
        End If
        '-----------------
        DS.Tables("Stock_V").Clear()
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' A sync hit ends the save with Ok False before any connection is opened.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Open_Net()
        '---------------
        SCode.Text = SCode.Text.Trim : SName.Text = SName.Text.Trim
        ' Failed checks jump to Finish so the connection opened above is still closed.
        If SCode.Text = "" Then MsgBox(LMessage(87), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False : GoTo Finish
        If SName.Text = "" Then MsgBox(LMessage(88), MsgBoxStyle.Exclamation, STitle) : SName.Focus() : Ok = False : GoTo Finish
        '---------------
        Call Is_Older()
        If Ok Then
            Last_UUID_History = UUID
            Call History_Check(25, SCode.Text, , SName.Text)
            ' Add_Empty_Rec creates the row and returns its number, so the UUID-keyed update below
            ' has a row to change.
            If NumRec = 0 Then Call History_Check(24, SCode.Text, , SName.Text) : NumRec = Add_Empty_Rec(17, "Stock_V", 0, SCode.Text, , UUID)
            '-----------------
            DataUpDate("Stock_V", "[Code] = '" & Replace(SCode.Text, "'", "''") & "', [Name] = '" & Replace(SName.Text, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, , 0, False)
            '--------------------------------
            If LCode <> "" And LName <> SName.Text Then
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And ([Num] = 107 Or [Num] = 114 Or [Num] = 117) And [NumDoc] = 'المستودع'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 110 And [NumDoc] = 'مستودع الإخراج'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 111 And [NumDoc] = 'مستودع الإدخال'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 106 And [NumDoc] = 'مستودع المصدر'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 108 And [NumDoc] = 'مستودع الهدف'")
                UpDateData("Constants", "[Name6] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Name6] = '" & Replace(LName, "'", "''") & "'")
                DataUpDate("ACC_Z", "[UserName] = '" & Replace(SName.Text, "'", "''") & "'", " Where [UserName] = '" & Replace(LName, "'", "''") & "'")
                DataUpDate("Stock_G", "[Stock] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Stock] = '" & Replace(LName, "'", "''") & "'")
            End If
            '---------------
            LCode = SCode.Text
            LName = SName.Text

            Is_Save(6) = True : SCode.Focus()
            IsChanged = False
            Call Majed()
        Else
            MsgBox(LMessage(89), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False
        End If
Finish:
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Starts True so the card resets when no save is asked or the answer is No; a failed save
        ' leaves Ok False and keeps the card.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim RES As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, STitle)
            If RES = MsgBoxResult.Cancel Then Exit Sub
            '-----------------
            Cursor = Cursors.WaitCursor
            If RES = MsgBoxResult.Yes Then Call S_Save()
        End If
        '-----------------
        If Ok Then Call Check_For_Edit("Stock_V", NumRec, NewEdit, False, Now.Date) : NewEdit = True : UUID = "" : Call Fill_Card() : SCode.Focus()
        '-----------------
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        Call S_Save()
        Cursor = Cursors.Default
    End Sub
    Private Sub Sub_Exit()
        ' The prompt appears only when there are unsaved changes and Users_Check(3) passes; SExit
        ' records whether closing may proceed.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim RES As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, STitle)
            If RES = MsgBoxResult.Cancel Then Exit Sub
            '-----------------
            Ok = True
            Cursor = Cursors.WaitCursor
            If RES = MsgBoxResult.Yes Then Call S_Save()
            Cursor = Cursors.Default
            ' A failed save keeps the form open so the input can be corrected.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so that Sub_Exit, not a stale flag, decides whether the close goes ahead.
        SExit = False
        Call Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' UUID must be set before Fill_Card, whose query filters on it.
        Call C_Labels() : UUID = T_UUID
        Call Fill_Card()
        '-----------------------------
        For Each Ct In GetAllControls(Me.Controls)
            If TypeOf Ct Is TextBox Then
                AddHandler DirectCast(Ct, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ct, TextBox).TextChanged, AddressOf SomethingChanged
            End If
            If Ct.AccessibleName = "K" Then AddHandler Ct.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing by other means runs the same prompt; Cancel or a failed save cancels the close.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        ' The record is released only when the form really closes.
        If SExit Then Call Check_For_Edit("Stock_V", NumRec, NewEdit, False, Now.Date)
    End Sub
    Private Sub SomethingChanged()
        ' Majed runs only on the first change after a load or save, not on every keystroke.
        If Not IsChanged Then IsChanged = True : Call Majed()
    End Sub
End Class
