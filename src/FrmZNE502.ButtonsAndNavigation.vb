' Handles the buttons, keys and record navigation of a form that edits cards, where each card is a
' NumK value of the ACC_T rows with T_UUID '0', Amount 7 to 8 and Num above 100. The current card
' lives in POS_Rec and is handed to child dialogs through MdlConnection.Temp_POS_Rec, then read
' back, for the field and button editors only when PassGo is set. Id_Number holds the card
' numbers, ShowPosition reports the place in that list, and NumRec plus Fill_Card load the chosen
' card. Leaving a card by new, move or exit first offers to save while CmdSave is enabled. Ok is
' set True beforehand and read after S_Save to decide whether the action goes on.
Partial Public Class FrmZNE502
    Inherits System.Windows.Forms.Form

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' The dialog works on the shared copy; POS_Rec is replaced only when it sets PassGo.
        MdlConnection.Temp_POS_Rec = POS_Rec
        My.Forms.FrmFixedE.Tag = "C"
        MdlConnection.T_NumRec = 108
        My.Forms.FrmFixedE.ShowDialog(Me)
        If MdlConnection.PassGo Then
            POS_Rec = MdlConnection.Temp_POS_Rec
            Note23_42.Items.Clear()
            ' Rebuilds the list in display order: position itemIndex takes the entry whose
            ' ItemsSerial is itemIndex + 1. For example, ItemsSerial {2, 1, 3} shows entry 1, then
            ' 0, then 2. SetItemChecked uses itemIndex as the list index, so this relies on each
            ' number 1 to Count appearing once in ItemsSerial.
            For itemIndex As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                For serialIndex As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                    If itemIndex + 1 = POS_Rec.ItemsSerial(serialIndex) Then
                        Note23_42.Items.Add(POS_Rec.ItemsText(serialIndex))
                        Note23_42.SetItemChecked(itemIndex, POS_Rec.Items(serialIndex))
                        Exit For
                    End If
                Next
            Next
            ' Marks the card as edited, since the dialog changed POS_Rec outside the wired
            ' controls.
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdButtons_Click(sender As Object, e As EventArgs) Handles CmdButtons.Click
        MdlConnection.Temp_POS_Rec = POS_Rec
        My.Forms.FrmButtonE.ShowDialog(Me)
        If MdlConnection.PassGo Then
            POS_Rec = MdlConnection.Temp_POS_Rec
            ' Buttons is read by list position, so it needs at least as many entries as Note93_115
            ' has items.
            For buttonIndex As Integer = 0 To Note93_115.Items.Count - 1
                Note93_115.SetItemChecked(buttonIndex, POS_Rec.Buttons(buttonIndex))
            Next
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Preset so a blank card still loads when no save prompt is shown.
        Ok = True
        If CmdSave.Enabled And MdlConnection.Users_Check(0) Then
            ' T_NumRec is reused here to hold the message box answer.
            MdlConnection.T_NumRec = MsgBox(MdlConnection.LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, MdlConnection.STitle)
            If MdlConnection.T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If MdlConnection.T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' NumRec 0 marks an unsaved new card; Label05 and Label10 do nothing while it is 0.
            NumRec = 0
            Fill_Card(False)
            NumDoc01.Focus()
        End If
        ' Also resets the wait cursor set when the user answered the prompt.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        ' Any failing statement is skipped and the copy continues without a message.
        On Error Resume Next
        If MsgBox(MdlConnection.LMessage(38), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MdlConnection.STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Removes the earlier copy, the rows with Number 0, so the copy is not duplicated.
            Module01.Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100")
            Module01.Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For rowIndex As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' Writes each working row back as a copy with Number 0; single quotes in the text
                ' fields are doubled to keep the SQL literals intact.
                Module01.Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "0, " & DS.Tables("ACC_T").Rows(rowIndex)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(rowIndex)("NumK").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(rowIndex)("NumDoc").ToString, "'", "''") & "', " & DS.Tables("ACC_T").Rows(rowIndex)("Amount").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(rowIndex)("Note").ToString, "'", "''") & "'")
            Next
            ' Empties every table in DS so later reads start clean.
            DS.Clear()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        On Error Resume Next
        If MsgBox(MdlConnection.LMessage(39), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MdlConnection.STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Reads the copy set, the Number 0 rows, through a new adapter on POSCon.
            MdlConnection.DataPOSAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Order By [Amount], [NumK], [Num]", MdlConnection.POSCon)
            MdlConnection.DataPOSAdapter.Fill(DS, "ACC_T")
            ' A failed read stops here, before the working rows are deleted.
            If Err.Number <> 0 Then
                Me.Cursor = Cursors.Default
                MsgBox(Err.Description, MsgBoxStyle.Critical, MdlConnection.STitle)
                Exit Sub
            End If
            Module01.DeleteData("ACC_T", " Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100")
            For rowIndex As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' Each copy row becomes a working row with T_UUID '0', quoting text fields as in
                ' the copy step.
                Module01.InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & DS.Tables("ACC_T").Rows(rowIndex)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(rowIndex)("NumK").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(rowIndex)("NumDoc").ToString, "'", "''") & "', " & DS.Tables("ACC_T").Rows(rowIndex)("Amount").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(rowIndex)("Note").ToString, "'", "''") & "'")
            Next
            DS.Clear()
            Me.Cursor = Cursors.Default
            ' Reloads the card list and the current card from the restored rows.
            FillDataSetAndView()
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' Sets SExit, which Me_FormClosing reads to decide whether closing goes ahead.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And MdlConnection.Users_Check(3) Then
            Dim answer As Integer = MsgBox(MdlConnection.LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, MdlConnection.STitle)
            ' Cancel leaves SExit False, so a close from Me_FormClosing is cancelled.
            If answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If answer = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            ' A save that leaves Ok False keeps the form open.
            SExit = Ok
            If Ok Then Close()
        Else
            ' Set before Close so Me_FormClosing does not prompt a second time.
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Forces Sub_Exit to run its prompt, even after an earlier close was cancelled.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Label05_Click(sender As Object, e As EventArgs) Handles Label05.Click
        If NumRec > 0 Then
            ' The dialog gets the invoice type and card number; POS_Rec is read back whatever the
            ' dialog did, with no PassGo check.
            My.Forms.FrmZME501.CodeInv = POS_Rec.InvType
            MdlConnection.Temp_POS_Rec = POS_Rec
            My.Forms.FrmZME501.Tag = NumRec
            My.Forms.FrmZME501.ShowDialog(Me)
            POS_Rec = MdlConnection.Temp_POS_Rec
        End If
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        If NumRec > 0 Then
            My.Forms.FrmZME502.CodeInv = POS_Rec.InvType
            MdlConnection.Temp_POS_Rec = POS_Rec
            My.Forms.FrmZME502.Tag = NumRec
            My.Forms.FrmZME502.ShowDialog(Me)
            POS_Rec = MdlConnection.Temp_POS_Rec
        End If
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc exits and F11 starts a new card. F10 saves only while saving is enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Lookup lists are filled before the first card loads so Fill_Card can select values in
        ' them.
        MdlConnection.Read_TModels(2)
        C_Labels()
        Module02.Read_OperationType(NoInv, 2)
        Module02.Read_TSale(Note15, True)
        Module02.Read_TSale(Note16, True)
        ' Note16 gets a leading "0" entry, and Note17 and Note18 a blank one, before any card is
        ' shown.
        Note16.Items.Insert(0, "0")
        Module02.Read_Stock(Note17)
        Note17.Items.Insert(0, "")
        Module02.Read_SGroup(Note18)
        Note18.Items.Insert(0, "")
        Module02.Read_SMoney(Note19)
        Module02.Read_TSale(Note217, True)
        FillDataSetAndView()
        ShowPosition()
        ' Val turns an empty Id_Number text into 0 instead of failing when there are no cards.
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)
        ' Change handlers are attached only after the first Fill_Card, so loading the card does
        ' not mark it edited.
        For Each ctrl As Control In Module01.GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is RadioButton Then
                AddHandler CType(ctrl, RadioButton).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckedListBox Then
                AddHandler CType(ctrl, CheckedListBox).ItemCheck, AddressOf SomethingChanged
            End If
            ' Only controls with AccessibleName "K" also get the shared Field_KeyDown handler.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Module08.Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Garsarex runs only on the first change; later edits do nothing until IsChanged is cleared
    ''' again. Relaxed delegate conversion lets this parameterless method handle every event type
    ''' wired in Me_Load.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Garsarex()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        On Error Resume Next
        ' Operation type 0 enables Note12, Note13 and Note16 and fills Note70 with list 5. Type 1
        ' disables them and uses list 6. Any other index leaves Note70's items as they are.
        Select Case NoInv.SelectedIndex
            Case 0
                Note12.Enabled = True
                Note13.Enabled = True
                Note16.Enabled = True
                Module02.Read_NoInv(ArNoInv, Note70, 5)
            Case 1
                Note12.Enabled = False
                Note13.Enabled = False
                Note16.Enabled = False
                Module02.Read_NoInv(ArNoInv, Note70, 6)
        End Select
        ' Selecting the first entry fires Note70_SelectedIndexChanged, which keeps ArNoInv in
        ' step; on an empty list the error is skipped.
        Note70.SelectedIndex = 0
    End Sub

    Private Sub Note70_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Note70.SelectedIndexChanged
        ' ArNoInv runs parallel to Note70, so both share one index.
        ArNoInv.SelectedIndex = Note70.SelectedIndex
    End Sub

    Private Sub Note43_70_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note43_70.ItemCheck
        Dim invIndex As Integer = NoInv.SelectedIndex
        ' Only for the second operation type, entries 14 and 15 of Note43_70 keep their check
        ' state when the user toggles them, which is the selected item. Other entries, as a card
        ' loads, change freely.
        If invIndex <> 1 Then Exit Sub
        If e.Index = Note43_70.SelectedIndex And (e.Index = 14 Or e.Index = 15) Then e.NewValue = e.CurrentValue
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Note13.TextChanged, Note12.TextChanged, Note11.TextChanged, Note08.TextChanged, Note07.TextChanged, Note06.TextChanged, Note05.TextChanged, Note14.TextChanged, Note10.TextChanged, Note09.TextChanged
        On Error Resume Next
        ' The matching name control is found from characters 5 and 6 of the sender's name, for
        ' example Note13 gives Name13, searching nested controls. If none exists, the assignments
        ' below fail and are skipped.
        Dim nameControl As Object = Me.Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            ' Looks up the typed code in ACC_A and shows its Name, or blank when there is no
            ' match.
            Module01.Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                nameControl.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                nameControl.Text = ""
            End If
            ' Clears only ACC_A, leaving other tables in DS untouched.
            DS.Tables("ACC_A").Clear()
        Else
            nameControl.Text = ""
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Note13.KeyDown, Note12.KeyDown, Note11.KeyDown, Note08.KeyDown, Note07.KeyDown, Note06.KeyDown, Note05.KeyDown, Note14.KeyDown, Note10.KeyDown, Note09.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            ' Enter moves focus to the next control as Tab would.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens a chooser seeded with the current code through tCode; OK (1) or Yes (6)
            ' copies column 1 of its current row into the field.
            Dim frm As New FrmALE01
            MdlConnection.tCode = sender.text
            Dim result As Integer = frm.ShowDialog(Me)
            If result = 1 Or result = 6 Then
                sender.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            ' The chooser is created per key press, so it is disposed here.
            frm.Dispose()
        End If
    End Sub

    Private Sub SColors_Click(sender As Object, e As EventArgs) Handles Note04.Click, Note03.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            SomethingChanged()
            ' Stores the colour as zero-padded components, for example 5, 128, 255 gives "005;
            ' 128; 255".
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub

    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles Note23_42.MouseDown, Note43_70.MouseDown, Note71_73.MouseDown, Note74_76.MouseDown, Note77.MouseDown, Note78_81.MouseDown, Note82_92.MouseDown, Note93_115.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Shift with a left click passes the list to Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then sender = MdlConnection.Change_CheckedListBox(sender)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Stays 0 when NumRec is not in the list, so the first card is selected.
        Dim selIndex As Integer = 0
        Id_Number.Items.Clear()
        ' Unsorted so the list keeps the NumK order from the query.
        Id_Number.Sorted = False
        ' Group By gives one entry per card, however many rows it has.
        Module01.Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Group By [NumK] Order By [NumK]", "ACC_T", DS)
        For rowIndex As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(rowIndex)("NumK").ToString)
            ' Compares the numeric NumRec with the text value through late-bound conversion.
            If NumRec = DS.Tables("ACC_T").Rows(rowIndex)("NumK").ToString Then
                selIndex = rowIndex
            End If
        Next
        DS.Clear()
        ' With no cards, setting index 0 fails and is skipped, leaving nothing selected.
        Id_Number.SelectedIndex = selIndex
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 of 10 cards shows "3  Of  10"; an empty list shows "0  Of  0".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons, told apart by sender.Name.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            ' Set inside the prompt block, unlike CmdNew; when no prompt is shown, Ok is not read.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        ElseIf sender.Name = "MovePrevious" Then
            ' Previous and Next stop at the list ends, while First and Last always reload.
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                ShowPosition()
                NumRec = CLng(Id_Number.Text)
                Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                ShowPosition()
                NumRec = CLng(Id_Number.Text)
                Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub

End Class
