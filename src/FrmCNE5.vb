''' <summary>
''' Edits one ACC_X record, found by the UUID taken from T_UUID at load, through a note field and a
''' user-name field. Fill_Card loads the row into the text boxes and clears the changed flag. Any
''' later text-box edit sets IsChanged, and Majed then enables Save only when NewEdit allows it.
''' S_Save adds an empty row when none exists, then updates it by UUID. The New and Exit actions
''' offer to save pending edits first, and SExit lets FormClosing cancel a close until Sub_Exit
''' approves it.
''' </summary>
Public Class FrmCNE5
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Zero means no row exists yet for UUID, so S_Save must add one before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Set to False by a refused or failed save, so callers of S_Save skip their follow-up step.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False
    Private Sub C_Labels()
        Me.Text = TConstants05(1) & " ..."
        Label1.Text = TConstants05(2) & " : "
        Label5.Text = TConstants05(3) & " : "
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(6)
    End Sub
    Private Sub Fill_Card()
        On Error Resume Next
        Note.Text = ""
        UserName.Text = ""
        NumRec = 0
        Read_To_DataSet("SELECT * FROM [ACC_X] Where [UUID] = '" & UUID & "'", "ACC_X", DS)
        If DS.Tables("ACC_X").Rows.Count > 0 Then
            NumRec = DS.Tables("ACC_X").Rows(0).Item("Number").ToString
            Note.Text = DS.Tables("ACC_X").Rows(0).Item("Note").ToString
            UserName.Text = DS.Tables("ACC_X").Rows(0).Item("UserName").ToString
            ' If LastDate does not parse as a date, On Error Resume Next skips this line and the
            ' title keeps its previous text.
            Me.Text = TConstants05(1) & " / " & Format(CDate(DS.Tables("ACC_X").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants05(1) & " / " & LCommand(2)
        End If
        ' The record number is passed with True here, and with False when leaving the card in
        ' CmdNew_Click and on close. The result decides whether Save may be enabled.
        NewEdit = Check_For_Edit("ACC_X", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        ' DS is cleared after each read, so rows from an earlier UUID cannot satisfy the row count
        ' check on the next fill.
        DS.Clear()
        ' Reset after filling because setting the text boxes fires TextChanged, which would
        ' otherwise mark the freshly loaded card as changed.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdNew.Enabled = Users_CheckL(149)
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' A True result from Check_Sync aborts the save and reports failure through Ok.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()
        If Note.Text.Trim = "" Then
            MsgBox(LMessage(85), MsgBoxStyle.Exclamation, STitle)
            Note.Focus()
            Ok = False
        Else
            ' Cleared so that the error check below sees only failures from adding the row or from
            ' the update.
            Err.Clear()
            If NumRec = 0 Then
                NumRec = Add_Empty_Rec(18, "ACC_X", 0, "", "", UUID)
            End If
            Last_UUID_History = UUID
            ' Single quotes are doubled so that typed text stays inside the SQL string literals.
            UpDateData("ACC_X", "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [UserName] = '" & UserName.Text.Trim.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'")
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Ok = False
            Else
                Is_Save(6) = True
                Note.Focus()
                IsChanged = False
                Majed()
            End If
        End If
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The style values add up: OkCancel (1) plus AbortRetryIgnore (2) gives 3, the
            ' Yes/No/Cancel buttons. A result of 6 (Yes) saves, 2 (Cancel) stops, and 7 (No)
            ' discards the edits.
            Dim Msg As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Msg = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Msg = 6 Then S_Save()
        End If
        ' Ok stays True unless a chosen save failed, so only a failed save keeps the current card
        ' open.
        If Ok Then
            Check_For_Edit("ACC_X", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            UUID = ""
            Fill_Card()
            Note.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Msg As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Msg = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Msg = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            ' Records whether closing is approved, so the FormClosing raised by Me.Close lets the
            ' close through instead of prompting again.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Reset so that only the outcome of Sub_Exit decides whether the form closes.
        SExit = False
        Sub_Exit()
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
        C_Labels()
        UUID = T_UUID
        Fill_Card()
        For Each pControl As Control In GetAllControls(Me.Controls)
            If TypeOf pControl Is TextBox Then
                AddHandler CType(pControl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(pControl, TextBox).TextChanged, Sub() SomethingChanged()
            End If
            ' Only controls whose AccessibleName is "K" get the shared Field_KeyDown handler.
            If pControl.AccessibleName = "K" Then AddHandler pControl.KeyDown, AddressOf Field_KeyDown
        Next

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If SExit = False Then Sub_Exit()
        ' A Cancel answer in Sub_Exit leaves SExit False, which keeps the form open.
        e.Cancel = SExit = False
        If SExit Then Check_For_Edit("ACC_X", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first edit after a load or save calls Majed; later keystrokes change nothing.
        If IsChanged = False Then IsChanged = True : Majed()
    End Sub
End Class
