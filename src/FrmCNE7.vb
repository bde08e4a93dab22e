''' <summary>
''' Edits one ACC_Z record, found by UUID, whose Ras and UserName are shown in controls. Loading
''' reads the record into the controls, and the first edit marks the form changed so Save can be
''' enabled. Saving rejects a Ras already used by another record, adds a row for a new record, and
''' updates it. On rename it also rewrites the matching KindR values in ACC_A and ACC_B. Exit,
''' Escape and closing the window ask about unsaved changes first, and read the shared Ok flag that
''' S_Save sets.
''' </summary>
Public Class FrmCNE7
    ''' <summary>
    ''' Ras as last loaded or saved; S_Save compares against it to detect a rename.
    ''' </summary>
    Dim LRas As String
    ''' <summary>
    ''' Closing is allowed only when this is True; FormClosing cancels otherwise.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Zero means the record is not yet in ACC_Z, so S_Save adds a row before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Outcome of Is_Older and S_Save, read by the callers after S_Save returns.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False

    Private Sub C_Labels()
        Read_TConstants(7)
        Me.Text = TConstants07(1) & " ..."
        Label1.Text = TConstants07(2) & " : "
        Label5.Text = TConstants07(3) & " : "
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(6)
    End Sub

    Private Sub Fill_Card()
        On Error Resume Next
        Ras.Text = ""
        LRas = ""
        UserName.Text = ""
        NumRec = 0
        ' In history mode the query has no UUID filter, so the first row of ACC_Z is shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UUID] = '" & UUID & "'", "ACC_Z", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_Z", "ACC_Z", DS)
        End If
        If DS.Tables("ACC_Z").Rows.Count > 0 Then
            LRas = DS.Tables("ACC_Z").Rows(0)("Ras").ToString
            Ras.Text = DS.Tables("ACC_Z").Rows(0)("Ras").ToString
            NumRec = DS.Tables("ACC_Z").Rows(0)("Number").ToString
            UserName.Text = DS.Tables("ACC_Z").Rows(0)("UserName").ToString
            Me.Text = TConstants07(1) & " / " & Format(CDate(DS.Tables("ACC_Z").Rows(0)("LastDate").ToString()), R_Date)
        Else
            Me.Text = TConstants07(1) & " / " & LCommand(2)
        End If
        ' For a new card NumRec is still 0 here, and the result replaces the NewEdit value from
        ' C_Labels.
        NewEdit = Check_For_Edit("ACC_Z", NumRec, NewEdit, True, Now.Date)
        ' Empties the shared DataSet so the next read does not mix in these rows.
        DS.Clear()
        ' Filling the controls raises TextChanged once handlers are attached (after CmdNew), so
        ' the changed flag is reset afterwards.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(145) And (Not OpenHistory)
    End Sub

    ''' <summary>
    ''' Only the first matching row is checked. For example, if Ras "A" belongs to Number 5 while
    ''' NumRec is 3, Ok becomes False.
    ''' </summary>
    Private Sub Is_Older()
        On Error GoTo Failed
        Read_To_DataSet("Select [Number] From [ACC_Z] Where [Ras] = '" & Replace(Ras.Text, "'", "''") & "'",
                            "ACC_Z", DS)
        If DS.Tables("ACC_Z").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("ACC_Z").Rows(0)("Number").ToString() = NumRec Then
            Ok = True
        ElseIf DS.Tables("ACC_Z").Rows(0)("Number").ToString() <> NumRec Then
            Ok = False
        End If
        DS.Tables("ACC_Z").Clear()
        Exit Sub
' Any query error is treated like a duplicate and blocks the save.
Failed:
        Ok = False
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True the save is skipped and Ok is False.
        If Check_Sync(True) Then
            Ok = False
        Else
            Ras.Text = Ras.Text.Trim
            Open_Net()
            If Ras.Text = "" Then
                MsgBox(LMessage(90), vbExclamation, STitle)
                Ras.Focus()
                Ok = False
            Else
                Is_Older()
                If Ok Then
                    Last_UUID_History = UUID
                    History_Check(28, Ras.Text, "", Ras.Text)
                    ' For a new record the row is added first, and the update below targets it
                    ' through UUID.
                    If NumRec = 0 Then
                        History_Check(27, Ras.Text, "", Ras.Text)
                        NumRec = Add_Empty_Rec(9, "ACC_Z", 0, Ras.Text, "", UUID)
                    End If
                    DataUpDate("ACC_Z", "[Ras] = '" & Replace(Ras.Text.Trim, "'", "''") & "', " &
                                        "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', " &
                                        "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                        " Where [UUID] = '" & UUID & "'", Ras.Text)
                    ' A rename moves ACC_A and ACC_B rows from the old KindR to the new one. This
                    ' is skipped for a record that had no Ras yet.
                    If LRas <> "" And LRas <> Ras.Text Then
                        DataUpDate("ACC_A", "[KindR] = '" & Replace(Ras.Text, "'", "''") & "'",
                                            " Where [KindR] = '" & Replace(LRas, "'", "''") & "'")
                        DataUpDate("ACC_B", "[KindR] = '" & Replace(Ras.Text, "'", "''") & "'",
                                            " Where [KindR] = '" & Replace(LRas, "'", "''") & "'")
                    End If
                    ' Later renames are compared against this saved value.
                    LRas = Ras.Text
                    Is_Save(6) = True
                    Ras.Focus()
                    IsChanged = False
                    Majed()
                Else
                    MsgBox(LMessage(91), vbExclamation, STitle)
                    Ras.Focus()
                    Ok = False
                End If
            End If
            ' Pairs with Open_Net above; On Error Resume Next lets it run even if a step failed.
            Close_Net()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The button flags add up to Yes/No/Cancel; 2 is Cancel and 6 is Yes. No leaves Ok
            ' True and discards the changes.
            Dim Result As Integer = MsgBox(LMessage(18), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If Result = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If Result = 6 Then S_Save()
        End If
        If Ok Then
            ' Releases the edit check on the current record before the blank card loads.
            Check_For_Edit("ACC_Z", NumRec, NewEdit, False, Now.Date)
            NewEdit = True
            UUID = ""
            Fill_Card()
            Ras.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Result As Integer = MsgBox(LMessage(17), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If Result = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = 6 Then S_Save()
            Cursor = Cursors.Default
            ' A failed save keeps the form open.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so Sub_Exit alone decides whether the form may close.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Stock(UserName)
        UserName.Items.Add("")
        C_Labels()
        ' Fill_Card below reads the record for this UUID.
        UUID = T_UUID
        Fill_Card()
        ' Handlers are attached after Fill_Card, so the initial fill does not mark the form
        ' changed.
        For Each Co As Control In GetAllControls(Me.Controls)
            If TypeOf Co Is TextBox Then
                AddHandler Co.KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Co, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Co Is ComboBox Then
                AddHandler DirectCast(Co, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(Co, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
            If Co.AccessibleName = "K" Then AddHandler Co.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from anywhere goes through Sub_Exit. Its own Me.Close re-enters here with SExit
        ' already True.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        ' Releases the edit check only when the form really closes.
        If SExit Then Check_For_Edit("ACC_Z", NumRec, NewEdit, False, Now.Date)
    End Sub

    ''' <summary>
    ''' Only the first change after a load or save calls Majed.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
End Class
