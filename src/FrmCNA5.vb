''' <summary>
''' Edits a single ACC_X row, picked by the UUID taken from T_UUID at load, through its Note and
''' UserName text boxes. Loading or starting a new card goes through Fill_Card, and saving goes
''' through S_Save. Any text box edit sets IsChanged, and Majed turns that flag into the enabled
''' state of the Save and New buttons. The New and Exit paths offer to save pending edits first.
''' S_Save reports failure by clearing Ok, which tells those paths whether to go on. SExit decides
''' whether FormClosing lets the form close.
''' </summary>
Public Class FrmCNA5
    Dim SExit As Boolean
    ''' <summary>
    ''' NumRec stays 0 while the card has no stored row. Callers set Ok to True before S_Save, which
    ''' clears it on any failure.
    ''' </summary>
    Dim DS As New DataSet, NewEdit As Boolean, NumRec As Long = 0, UUID As String = "", Ok As Boolean = False
    Dim IsChanged As Boolean

    Private Sub C_Labels()
        Text = MdlConnection.TConstants05(1) & " ..." : Label1.Text = MdlConnection.TConstants05(2) & " : " : Label5.Text = MdlConnection.TConstants05(3) & " : "

        CmdNew.Text = LCommand(2) : CmdSave.Text = LCommand(3) : CmdExit.Text = LCommand(1)

        NewEdit = New_Edit(6)
    End Sub
    Private Sub Fill_Card()

        On Error Resume Next

        ' Clearing first means an unmatched UUID, such as the empty one after New, leaves a blank
        ' card with NumRec 0. With Resume Next, a failing read or date conversion silently skips
        ' only that step.
        Note.Text = "" : UserName.Text = "" : NumRec = 0
        Read_To_DataSet("SELECT * FROM [ACC_X] Where [UUID] = '" & UUID & "'", "ACC_X", DS)
        If DS.Tables("ACC_X").Rows.Count > 0 Then
            NumRec = DS.Tables("ACC_X").Rows(0)("Number").ToString
            Note.Text = DS.Tables("ACC_X").Rows(0)("Note").ToString
            UserName.Text = DS.Tables("ACC_X").Rows(0)("UserName").ToString
            Text = MdlConnection.TConstants05(1) & " / " & Format(CDate(DS.Tables("ACC_X").Rows(0)("LastDate").ToString), R_Date)
        Else
            Text = MdlConnection.TConstants05(1) & " / " & LCommand(2)
        End If
        ' The returned flag replaces NewEdit, so it decides whether Majed may enable Save.
        NewEdit = Check_For_Edit("ACC_X", NumRec, NewEdit, True, Now.Date)
        DS.Clear()
        ' Filling the boxes raised TextChanged, so the flag is reset here so loaded data does not
        ' count as an edit.
        IsChanged = False
        Majed()

    End Sub
    Private Sub Majed()

        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(149)

    End Sub
    Private Sub S_Save()

        On Error Resume Next

        ' Clearing Ok here stops New or Exit from continuing after a refused save.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()

        If Note.Text.Trim = "" Then
            MsgBox(LMessage(85), MsgBoxStyle.Exclamation, STitle) : Note.Focus() : Ok = False
        Else
            Err.Clear()
            ' A new card gets its row first, so the UPDATE keyed on UUID has a row to change. The
            ' returned number becomes NumRec, so a second save skips this step.
            If NumRec = 0 Then NumRec = Add_Empty_Rec(18, "ACC_X", 0, "", "", UUID)
            Last_UUID_History = UUID
            ' Doubling single quotes keeps user text from ending the SQL literal. LastDate is
            ' stamped with today's date in S_Date format.
            UpDateData("ACC_X", "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [UserName] = '" & UserName.Text.Trim.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'")
            ' The earlier Err.Clear ensures only errors from the insert or update reach this
            ' check.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Ok = False
            Else
                Is_Save(6) = True : Note.Focus()
                IsChanged = False : Majed()
            End If
        End If

        ' Close_Net runs on every path after Open_Net, including a rejected empty note.
        Close_Net()

    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click

        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' A reply of 2 is Cancel and 6 is Yes. On No, the edits are dropped and Ok stays True,
            ' so the blank card still opens.
            Dim Yes As Integer = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Yes = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Yes = 6 Then S_Save()
        End If

        If Ok Then
            Check_For_Edit("ACC_X", NumRec, NewEdit, False, Now.Date)
            NewEdit = True : UUID = "" : Fill_Card() : Note.Focus()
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
            Dim Yes As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle) : If Yes = 2 Then Exit Sub

            Ok = True : Me.Cursor = Cursors.WaitCursor : If Yes = 6 Then S_Save()
            Me.Cursor = Cursors.Default

            ' Me.Close raises FormClosing again, and SExit = True lets it through without a second
            ' prompt.
            SExit = Ok : If Ok Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False : Call Sub_Exit()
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
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        C_Labels() : UUID = T_UUID : Call Fill_Card()
        For Each C As Control In GetAllControls(Controls)
            If TypeOf C Is TextBox Then
                AddHandler CType(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
            End If
            ' Only controls marked with AccessibleName "K" also get Field_KeyDown.
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing from the window frame leaves SExit False, so the save prompt runs. The close is
        ' cancelled unless Sub_Exit set SExit.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit

        If SExit = True Then Check_For_Edit("ACC_X", NumRec, NewEdit, False, Now.Date)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first edit after a load or save calls Majed. Later keystrokes change nothing.
        If IsChanged = False Then IsChanged = True : Majed()
    End Sub
End Class
