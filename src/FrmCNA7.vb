''' <summary>
''' Edits a single ACC_Z record, found by UUID, that holds a Ras value and a UserName. Load sets the
''' captions, reads the record and attaches change handlers, and the first edit sets IsChanged so
''' Majed can enable Save. S_Save rejects an empty or already-used Ras, creates the row when NumRec
''' is 0 and then updates it. When Ras is renamed, S_Save also moves matching KindR values in ACC_A
''' and ACC_B. New, Exit and closing all offer to save pending edits first, and SExit tells
''' FormClosing whether closing was already approved.
''' </summary>
Public Class FrmCNA7
    ''' <summary>
    ''' Holds the Ras as last loaded or saved, so S_Save can spot a rename.
    ''' </summary>
    Private LRas As String
    Private SExit As Boolean
    Private DS As New DataSet
    Private NewEdit As Boolean
    Private NumRec As Long = 0
    Private UUID As String = ""
    ''' <summary>
    ''' Passes the outcome of Is_Older and S_Save back to their callers.
    ''' </summary>
    Private Ok As Boolean = False
    Private IsChanged As Boolean = False
    Private Sub C_Labels()
        Read_TConstants(7)
        Text = TConstants07(1) + " ..."
        Label1.Text = TConstants07(2) + " : "
        Label5.Text = TConstants07(3) + " : "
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
        If OpenHistory = False Then
            ' In history mode the query has no UUID filter, and only the first returned row is
            ' used.
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UUID] = '" + UUID + "'", "ACC_Z", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_Z", "ACC_Z", DS)
        End If
        If DS.Tables("ACC_Z").Rows.Count > 0 Then
            LRas = DS.Tables("ACC_Z").Rows(0)("Ras").ToString
            Ras.Text = DS.Tables("ACC_Z").Rows(0)("Ras").ToString
            ' NumRec stays 0 when no row is found, which tells S_Save to create one.
            NumRec = DS.Tables("ACC_Z").Rows(0)("Number").ToString
            UserName.Text = DS.Tables("ACC_Z").Rows(0)("UserName").ToString
            Text = TConstants07(1) + " / " + Format(CDate(DS.Tables("ACC_Z").Rows(0)("LastDate").ToString), R_Date)
        Else
            Text = TConstants07(1) + " / " + LCommand(2)
        End If
        NewEdit = Check_For_Edit("ACC_Z", NumRec, NewEdit, True)
        ' DS is shared with Is_Older, so its rows are cleared once the values have been copied
        ' out.
        DS.Clear()
        ' Setting the text boxes above may fire SomethingChanged after the handlers are attached,
        ' so the flag is reset afterwards.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(145) And OpenHistory = False
    End Sub
    Private Sub Is_Older()
        On Error GoTo Failed
        ' Ok is true if no row uses this Ras or the first match is this record. For example, with
        ' NumRec 12, a match on Number 12 passes and a match on 7 fails; when NumRec is 0, any
        ' match fails.
        Read_To_DataSet("Select [Number] From [ACC_Z] Where [Ras] = '" + Replace(Ras.Text, "'", "''") + "'", "ACC_Z", DS)
        If DS.Tables("ACC_Z").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_Z").Rows(0)("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_Z").Rows(0)("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_Z").Clear()
        Exit Sub
' Any lookup error leaves Ok false, so the save is refused.
Failed:
        Ok = False
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns true, the save is aborted with Ok false.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' Trimming before the empty check means a Ras of only spaces counts as empty.
        Ras.Text = Ras.Text.Trim
        Open_Net()
        If Ras.Text = "" Then
            MsgBox(LMessage(90), MsgBoxStyle.Exclamation, STitle)
            Ras.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok Then
                Last_UUID_History = UUID
                History_Check(28, Ras.Text, "", Ras.Text)
                ' Add_Empty_Rec supplies the new number, and the update below then fills the row
                ' by UUID.
                If NumRec = 0 Then
                    History_Check(27, Ras.Text, "", Ras.Text)
                    NumRec = Add_Empty_Rec(9, "ACC_Z", 0, Ras.Text, "", UUID)
                End If
                DataUpDate("ACC_Z", "[Ras] = '" + Replace(Ras.Text.Trim, "'", "''") + "', [UserName] = '" + Replace(UserName.Text, "'", "''") + "', [LastDate] = '" + Format(Now.Date, S_Date) + "'",
                            " Where [UUID] = '" + UUID + "'", Ras.Text, "", 0, False)
                ' Skipped for a new record, whose LRas is empty; otherwise rows pointing at the
                ' old name follow the rename.
                If LRas <> "" And LRas <> Ras.Text Then
                    DataUpDate("ACC_A", "[KindR] = '" + Replace(Ras.Text, "'", "''") + "'", " Where [KindR] = '" + Replace(LRas, "'", "''") + "'", "", "", 0, False)
                    DataUpDate("ACC_B", "[KindR] = '" + Replace(Ras.Text, "'", "''") + "'", " Where [KindR] = '" + Replace(LRas, "'", "''") + "'", "", "", 0, False)
                End If
                LRas = Ras.Text
                Is_Save(6) = True
                Ras.Focus()
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(91), MsgBoxStyle.Exclamation, STitle)
                Ras.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Preset so that, without a prompt, the form goes straight to a blank card.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' Answering No discards the edits; if the save fails, Ok is false and the current
            ' record stays.
            If Answer = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            Check_For_Edit("ACC_Z", NumRec, NewEdit)
            NewEdit = True
            ' An empty UUID makes Fill_Card find no row, giving a blank card with NumRec 0.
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
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            ' Recording approval stops FormClosing from asking again during Close.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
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
        Read_Stock(UserName)
        UserName.Items.Add("")
        C_Labels()
        UUID = T_UUID
        Fill_Card()
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf (c) Is TextBox Then
                AddHandler CType(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(c, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf (c) Is ComboBox Then
                AddHandler CType(c, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(c, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is "K" get Field_KeyDown.
            If c.AccessibleName = "K" Then AddHandler c.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If SExit = False Then Sub_Exit()
        ' Cancelling the close keeps the form open when the user chose Cancel or the save failed.
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_Z", NumRec, NewEdit)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first edit needs to refresh the buttons.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
End Class
