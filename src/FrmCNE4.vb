' Edits one currency record in the ACC_Y table, chosen by the UUID taken from T_UUID on load.
' Fill_Card loads the row (or the first history row when OpenHistory is set) into the text boxes,
' and after that the IsChanged flag and Majed decide whether Save is enabled. S_Save rejects a
' name another record already uses (through Is_Older) and creates the row on its first save. It
' then writes every field and, when the name changed, rewrites the old name in many dependent
' tables. The shared Ok flag carries each save's result back to the New and Exit paths, and SExit
' lets FormClosing tell a confirmed exit from any other close.
Imports System.Data.OleDb
Imports System.Math
Public Class FrmCNE4
    ''' <summary>
    ''' True only when the form may close; FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' The record's Number. 0 means no row exists yet, so S_Save adds one before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Currency name as last loaded or saved, compared with Money.Text on save to detect a rename.
    ''' </summary>
    Dim LMoney As String = ""
    ''' <summary>
    ''' Result flag written by Is_Older and S_Save and read by CmdNew_Click and Sub_Exit.
    ''' </summary>
    Dim Ok As Boolean = False

    ''' <summary>
    ''' Doubles single quotes so text can sit inside a quoted SQL literal, e.g. O'K becomes O''K.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    Private Sub C_Labels()
        Call Read_TConstants(4)
        Me.Text = TConstants04(1) & " ..."
        Label5.Text = TConstants04(2) & " : "
        Label1.Text = TConstants04(3) & " : "
        Label2.Text = TConstants04(4) & " : "
        Label6.Text = TConstants04(5) & " : "
        Label4.Text = TConstants04(6) & " : "
        Label3.Text = TConstants04(7) & " : "

        P_Money.Text = TConstants04(4)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        ' Starting edit permission; Fill_Card passes it to Check_For_Edit, and Majed uses the
        ' result to gate Save.
        NewEdit = New_Edit(6)
    End Sub

    Private Sub Fill_Card()
        ' Any failing line, such as an unparsable LastDate, is skipped, so some fields may keep
        ' the defaults set below.
        On Error Resume Next
        Money.Text = ""
        RMoney.Text = ""
        PMoney.Text = ""
        ' Defaults for a new record: both rates 1 and SolO 100.
        SolM.Text = 1
        SolN.Text = 1
        SolO.Text = 100
        NumRec = 0
        ' In history mode the query has no UUID filter, so the first row returned is shown.
        If Not OpenHistory Then
            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [UUID] = '" & UUID & "'", "ACC_Y", DS)
        Else
            Call Read_To_His_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        End If
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            LMoney = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            NumRec = DS.Tables("ACC_Y").Rows(0).Item("Number").ToString
            Money.Text = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
            PMoney.Text = DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            SolM.Text = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
            SolN.Text = DS.Tables("ACC_Y").Rows(0).Item("SolN").ToString
            SolO.Text = DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString

            Label3.Text = TConstants04(7) & " 1 " & RMoney.Text & " = : "
            Me.Text = TConstants04(1) & " / " & DS.Tables("ACC_Y").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_Y").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants04(1) & " / " & LCommand(2)
            LMoney = ""
        End If
        ' Check_For_Edit recomputes NewEdit for this record number. Majed uses it to decide
        ' whether Save can be enabled.
        NewEdit = Check_For_Edit("ACC_Y", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        ' DS is cleared because Is_Older refills the same ACC_Y table later.
        DS.Clear()
        P_Money.Text = PMoney.Text
        ' Loading sets text boxes, which fires SomethingChanged once handlers are attached (on
        ' New), so the flag is reset here.
        IsChanged = False
        Call Majed()
    End Sub

    Private Sub Majed()
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        ' New needs permission 141 and is never offered in history mode.
        CmdNew.Enabled = (Users_CheckL(141)) And Not OpenHistory
    End Sub

    Private Sub Is_Older()
        On Error Resume Next
        Call Read_To_DataSet("Select [Number] From [ACC_Y] Where [Money] = '" & SqlText(Money.Text) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count = 0 Then
            Ok = True
        Else
            ' Passes when the first matching row is this record itself. Example: with NumRec 5, a
            ' match with Number 5 gives Ok, and a match with Number 7 is a duplicate.
            If DS.Tables("ACC_Y").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_Y").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_Y").Clear()
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True the save is refused, and Ok False stops New and Exit from
        ' continuing.
        If Check_Sync(True) Then
            Ok = False
        Else
            ' Trimmed first so a name of only spaces counts as empty and duplicates ignore edge
            ' spaces.
            Money.Text = Money.Text.Trim
            Call Open_Net()
            If Money.Text = "" Then
                MsgBox(LMessage(84), MsgBoxStyle.Exclamation, STitle)
                Money.Focus()
                Ok = False
            Else
                Call Is_Older()
                If Ok Then
                    Last_UUID_History = UUID
                    Call History_Check(22, Money.Text, "", Money.Text)
                    ' First save adds an empty row keyed by UUID, so the UUID-filtered update
                    ' below finds a row.
                    If NumRec = 0 Then
                        Call History_Check(21, Money.Text, "", Money.Text)
                        NumRec = Add_Empty_Rec(16, "ACC_Y", 0, Money.Text, "", UUID)
                    End If
                    ' Zero or non-numeric rates are stored as 1.
                    If Val(SolM.Text) = 0 Then SolM.Text = 1
                    If Val(SolN.Text) = 0 Then SolN.Text = 1
                    Call DataUpDate("ACC_Y", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [PMoney] = '" & SqlText(PMoney.Text) & "', [SolM] = '" & Val(SolM.Text) & "', [SolN] = '" & Val(SolN.Text) & "', [SolO] = '" & Val(SolO.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", Money.Text, "", 0, False)

                    ' A rename (a prior name exists and differs) replaces the old name in each
                    ' listed table and column, including Employee.IDNumber.
                    If LMoney <> "" And LMoney <> Money.Text Then
                        Call DataUpDate("ACC_A", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_B", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_D", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_K", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_S", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_E", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)

                        ' Only ACC_T rows with T_UUID '0', one of the listed Num codes and the
                        ' fixed NumDoc value have their Note renamed.
                        Call UpDateData("ACC_T", "[Note] = '" & SqlText(Money.Text) & "'", " Where [Note] = '" & SqlText(LMoney) & "' And [T_UUID] = '0' And ([Num] = 106 Or [Num] = 107 Or [Num] = 109 Or [Num] = 110 Or [Num] = 114 Or [Num] = 116 Or [Num] = 119) And [NumDoc] = 'نوع العملة'")

                        Call UpDateData("Constants", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                        Call UpDateData("Constants", "[SalePrice] = '" & SqlText(Money.Text) & "'", " Where [SalePrice] = '" & SqlText(LMoney) & "'")

                        Call DataUpDate("Stock_A", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_D", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_F", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_L", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'", "", "", 0, False)

                        Call DataUpDate("Employee", "[IDNumber] = '" & SqlText(Money.Text) & "'", " Where [IDNumber] = '" & SqlText(LMoney) & "'", "", "", 0, False)
                    End If
                    ' Session currency values that held the old name follow the rename.
                    If LMoney = Users_Money Then Users_Money = Money.Text

                    If LMoney = Users_LMoney Then Users_LMoney = Money.Text
                    Money.Focus()
                    ' The saved name becomes the baseline for detecting the next rename.
                    LMoney = Money.Text
                    Is_Save(6) = True
                    IsChanged = False
                    Call Majed()
                Else
                    MsgBox(LMessage(236), MsgBoxStyle.Exclamation, STitle)
                    Money.Focus()
                    Ok = False
                End If
            End If
            Call Close_Net()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Preset so New goes ahead when there is nothing to save or the user declines saving.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' OR-ing AbortRetryIgnore (2) with OkCancel (1) gives 3, the YesNoCancel button set.
            Dim Ans As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, STitle)
            If Ans = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' No discards the edits. Yes saves, and a failed save leaves Ok False, which keeps the
            ' current record.
            If Ans = vbYes Then S_Save()

        End If
        If Ok Then
            ' Check_For_Edit runs with False for the record being left, before its UUID is
            ' cleared.
            Call Check_For_Edit("ACC_Y", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            UUID = ""
            Call Fill_Card()
            Money.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        Call S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub Sub_Exit()
        ' The prompt appears only with unsaved edits and when Users_Check(3) is True; otherwise
        ' the form closes at once.
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Ans As MsgBoxResult
            Ans = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, STitle)
            If Ans = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Ans = vbYes Then S_Save()
            Cursor = Cursors.Default
            ' A failed save keeps SExit False, so the form stays open.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Cleared so that only Sub_Exit decides whether the close goes ahead.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call C_Labels()
        ' UUID must be set before Fill_Card, whose query filters on it.
        UUID = T_UUID
        Call Fill_Card()
        ' Handlers are attached after the first Fill_Card, so the initial load does not mark the
        ' form changed.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
            ' The extra KeyDown handler goes only to controls whose AccessibleName is "K".
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Field_KeyDown)
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closes from outside CmdExit also go through the save prompt.
        If Not SExit Then
            Call Sub_Exit()
        End If
        e.Cancel = If(SExit, False, True)
        ' Check_For_Edit is called with False for the record only when the close goes ahead.
        If SExit Then Call Check_For_Edit("ACC_Y", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
    End Sub

    Dim IsChanged As Boolean = False
    Private Sub SomethingChanged()
        ' Only the first change after a load or save runs Majed; later keystrokes return here.
        If IsChanged Then Exit Sub
        IsChanged = True
        Call Majed()
    End Sub

    Private Sub RMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RMoney.TextChanged
        Label3.Text = TConstants04(7) & " 1 " & RMoney.Text & " = : "
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Keeps SolN as the reciprocal of SolM to 4 places, e.g. SolM 3 gives SolN 0.3333. Zero or
        ' non-numeric SolM leaves SolN unchanged.
        If Val(SolM.Text) <> 0 Then SolN.Text = Round(1 / Val(SolM.Text), 4)
    End Sub

    Private Sub PMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub

End Class
