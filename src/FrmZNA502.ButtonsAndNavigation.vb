' Drives a form that edits settings cards stored in ACC_T as rows with T_UUID '0', Amount from 7
' to 8 and Num above 100, one card per NumK. Load fills the lookup lists, builds the NumK list in
' Id_Number, shows the selected card through Fill_Card, then hooks the input controls to
' SomethingChanged. Dialog editors work on Temp_POS_Rec, and POS_Rec takes it back afterwards.
' New, navigation and exit first offer to save when CmdSave is enabled and Users_Check allows, and
' go on only while Ok stays True after S_Save. Backup copies the card rows to rows with [Number] =
' 0 through Data_POS_Delete and Data_POS_Insert, and restore reads those rows through POSCon and
' writes them back.
Imports System.Data.OleDb

Partial Public Class FrmZNA502
    Inherits System.Windows.Forms.Form

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' بيانات الفاتورةة الرئيسية
        Temp_POS_Rec = POS_Rec
        ' FrmFixedA reads the Tag "C" and the value in T_NumRec.
        FrmFixedA.Tag = "C"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            POS_Rec = Temp_POS_Rec
            Note23_42.Items.Clear()
            ' Rebuilds the list in serial order: position Q gets the entry whose ItemsSerial is Q
            ' + 1. With ItemsSerial {2, 1, 3}, position 0 shows ItemsText(1) and position 1 shows
            ' ItemsText(0), each checked from Items of that entry.
            For Q As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                For K As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                    If Q + 1 = POS_Rec.ItemsSerial(K) Then
                        Note23_42.Items.Add(POS_Rec.ItemsText(K))
                        Note23_42.SetItemChecked(Q, POS_Rec.Items(K))
                        Exit For
                    End If
                Next
            Next
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdButtons_Click(sender As Object, e As EventArgs) Handles CmdButtons.Click
        Temp_POS_Rec = POS_Rec
        FrmButtonA.ShowDialog(Me)
        If PassGo Then
            POS_Rec = Temp_POS_Rec
            ' Buttons is read by list position, so it needs at least as many entries as Note93_115
            ' has items.
            For Q As Integer = 0 To Note93_115.Items.Count - 1
                Note93_115.SetItemChecked(Q, POS_Rec.Buttons(Q))
            Next
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts True, so the card is still cleared when no prompt appears or the user answers
        ' No. If Ok is False after S_Save, the current card stays.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec holds the Yes, No or Cancel answer here.
            T_NumRec = MsgBox(LMessage(18), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok Then
            ' NumRec 0 with Fill_Card(False) opens an unsaved card, and Label05 and Label10 do
            ' nothing while NumRec is 0.
            NumRec = 0
            Call Fill_Card(False)
            NumDoc01.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        On Error Resume Next
        If MsgBox(LMessage(38), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' Old backup rows go first, so repeated backups do not pile up duplicates.
            Call Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100")
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For i As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' Single quotes in NumDoc and Note are doubled so the text stays inside its SQL
                ' literal. Num, NumK and Amount go in unquoted as numbers.
                Call Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]" _
                    , "0, " & DS.Tables("ACC_T").Rows(i)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(i)("NumK").ToString & ", '" &
                            DS.Tables("ACC_T").Rows(i)("NumDoc").ToString.Replace("'", "''") & "', " &
                            DS.Tables("ACC_T").Rows(i)("Amount").ToString & ", '" &
                            DS.Tables("ACC_T").Rows(i)("Note").ToString.Replace("'", "''") & "'")
            Next
            ' Empties the shared DS so the next Read_To_DataSet does not see these rows.
            DS.Clear()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        ' استرجاع نسخة احتياطية
        On Error Resume Next
        If MsgBox(LMessage(39), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Order By [Amount], [NumK], [Num]", POSCon)
            DataPOSAdapter.Fill(DS, "ACC_T")
            ' Only the read is checked. If it fails, the live card rows are untouched, because the
            ' delete comes after it.
            If Err.Number <> 0 Then
                Me.Cursor = Cursors.Default
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Exit Sub
            End If
            Call DeleteData("ACC_T", " Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100")
            For i As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]" _
                     , "'0', " & DS.Tables("ACC_T").Rows(i)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(i)("NumK").ToString & ", '" &
                            DS.Tables("ACC_T").Rows(i)("NumDoc").ToString.Replace("'", "''") & "', " &
                            DS.Tables("ACC_T").Rows(i)("Amount").ToString & ", '" &
                            DS.Tables("ACC_T").Rows(i)("Note").ToString.Replace("'", "''") & "'")
            Next
            DS.Clear()
            Me.Cursor = Cursors.Default
            ' Rebuilds the NumK list, keeping NumRec selected if it still exists and otherwise
            ' selecting the first card, then loads that card.
            Call FillDataSetAndView()
            Call ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

    Private Sub Sub_Exit()
        ' SExit tells Me_FormClosing whether the close may go ahead. Cancel leaves it unchanged,
        ' and a failed save sets it to False through Ok, so either way the form stays open.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim SN As Integer = MsgBox(LMessage(17), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), STitle)
            If SN = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If SN = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        'خروج
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Label05_Click(sender As Object, e As EventArgs) Handles Label05.Click
        If NumRec > 0 Then
            ' Passes the invoice type and card number to the detail form. POS_Rec takes
            ' Temp_POS_Rec back with no PassGo check, unlike CmdFields.
            FrmZMA501.CodeInv = POS_Rec.InvType
            Temp_POS_Rec = POS_Rec
            FrmZMA501.Tag = NumRec
            FrmZMA501.ShowDialog(Me)
            POS_Rec = Temp_POS_Rec
        End If
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        If NumRec > 0 Then
            FrmZMA502.CodeInv = POS_Rec.InvType
            Temp_POS_Rec = POS_Rec
            FrmZMA502.Tag = NumRec
            FrmZMA502.ShowDialog(Me)
            POS_Rec = Temp_POS_Rec
        End If
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape exits, F11 starts a new card, and F10 saves only while CmdSave is enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TModels(2)
        Call C_Labels()
        Call Read_OperationType(NoInv, 2)
        Call Read_TSale(Note15, True)
        Call Read_TSale(Note16, True)
        ' Note16 gets "0" as its first entry, while Note17 and Note18 get an empty first entry.
        Note16.Items.Insert(0, "0")
        Call Read_Stock(Note17)
        Note17.Items.Insert(0, "")
        Call Read_SGroup(Note18)
        Note18.Items.Insert(0, "")
        Call Read_SMoney(Note19)
        Call Read_TSale(Note217, True)
        ' عرض البيانات
        Call FillDataSetAndView()
        Call ShowPosition()
        ' Val turns empty text into 0 when there are no cards. Elsewhere NumRec is assigned from
        ' Id_Number.Text directly.
        NumRec = Val(Id_Number.Text)
        Call Fill_Card(True)
        ' The change handlers are attached after the first Fill_Card, so loading the first card
        ' does not fire them.
        For Each Ctl As Control In Module01.GetAllControls(Me.Controls)
            If TypeOf Ctl Is TextBox Then
                AddHandler DirectCast(Ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctl Is ComboBox Then
                AddHandler DirectCast(Ctl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(Ctl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctl Is CheckBox Then
                AddHandler DirectCast(Ctl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctl Is RadioButton Then
                AddHandler DirectCast(Ctl, RadioButton).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctl Is CheckedListBox Then
                AddHandler DirectCast(Ctl, CheckedListBox).ItemCheck, Sub() SomethingChanged()
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If Ctl.AccessibleName = "K" Then
                AddHandler Ctl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' On a window close SExit is False, so Sub_Exit prompts. When Sub_Exit itself calls Close
        ' with SExit True, the form closes without a second prompt.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub SomethingChanged()
        ' Garsarex runs only on the first change; later edits do nothing until IsChanged is cleared
        ' again.
        If Not IsChanged Then
            IsChanged = True
            Call Garsarex()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        On Error Resume Next
        ' Index 0 enables Note12, Note13 and Note16 and fills Note70 with Read_NoInv mode 5. Index
        ' 1 disables them and uses mode 6. Other indexes change nothing.
        Select Case NoInv.SelectedIndex
            Case 0
                Note12.Enabled = True
                Note13.Enabled = True
                Note16.Enabled = True
                Call Read_NoInv(Note70, Me.EnNoInv, 5)
            Case 1
                Note12.Enabled = False
                Note13.Enabled = False
                Note16.Enabled = False
                Call Read_NoInv(Note70, Me.EnNoInv, 6)
            Case Else

        End Select
        ' Selecting entry 0 also moves EnNoInv through Note70_SelectedIndexChanged. On an empty
        ' list this raises an error, which On Error Resume Next skips.
        Note70.SelectedIndex = 0
    End Sub

    Private Sub Note70_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Note70.SelectedIndexChanged
        ' Pairs the two lists by position, so both must hold their entries in the same order.
        Me.EnNoInv.SelectedIndex = Note70.SelectedIndex
    End Sub

    Private Sub Note43_70_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note43_70.ItemCheck
        Select Case NoInv.SelectedIndex
            Case 1
                ' While NoInv index 1 is selected, list rows 14 and 15 cannot be toggled by the user,
                ' who toggles the selected row. Other rows, as a card loads, change freely.
                If e.Index = Note43_70.SelectedIndex And (e.Index = 14 Or e.Index = 15) Then
                    e.NewValue = e.CurrentValue
                End If
            Case Else
        End Select
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Note13.TextChanged, Note12.TextChanged, Note11.TextChanged, Note08.TextChanged, Note07.TextChanged, Note06.TextChanged, Note05.TextChanged, Note14.TextChanged, Note10.TextChanged, Note09.TextChanged
        On Error Resume Next
        ' The name box is found from the code box's name. For Note07, Mid gives "07", so the text
        ' goes to Name07.
        Dim STextBox As Object = Me.Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_A", DS)
            ' Shows the Name of the first ACC_A row with this code, or blanks the box when there
            ' is none.
            If DS.Tables("ACC_A").Rows.Count > 0 Then STextBox.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString Else STextBox.Text = ""
            ' Clears the table so the next lookup sees only its own rows.
            DS.Tables("ACC_A").Clear()
        Else
            STextBox.Text = ""
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Note13.KeyDown, Note12.KeyDown, Note11.KeyDown, Note08.KeyDown, Note07.KeyDown, Note06.KeyDown, Note05.KeyDown, Note14.KeyDown, Note10.KeyDown, Note09.KeyDown
        On Error Resume Next
        ' Enter moves focus on like Tab.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 Then
            ' F4 opens the FrmALA01 search with the current text in tCode. On Yes or OK, the code
            ' box takes column 1 of the chosen row.
            Dim PerformSearch As New FrmALA01
            tCode = sender.text
            Dim R As Integer = PerformSearch.ShowDialog(Me)
            If R = CType(MsgBoxResult.Yes, DialogResult) Or R = CType(MsgBoxResult.Ok, DialogResult) Then sender.Text = PerformSearch.DG.Item(1, PerformSearch.DG.CurrentRow.Index).Value
            ' Needed because a form shown with ShowDialog is not disposed when it closes.
            PerformSearch.Dispose()
        End If
    End Sub

    Private Sub SColors_Click(sender As Object, e As EventArgs) Handles Note04.Click, Note03.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Call SomethingChanged()
            ' Tag keeps the colour as zero-padded "R; G; B". For example, 255, 0, 10 is stored as
            ' "255; 000; 010".
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub

    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles Note23_42.MouseDown, Note43_70.MouseDown, Note71_73.MouseDown, Note74_76.MouseDown, Note77.MouseDown, Note78_81.MouseDown, Note82_92.MouseDown, Note93_115.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left click hands the list to Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) Then sender = Change_CheckedListBox(DirectCast(sender, CheckedListBox))
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' STId stays 0 when NumRec is not in the list, so the first card is selected.
        Dim STId As Integer = 0
        Id_Number.Items.Clear()
        ' The list keeps the query's numeric NumK order. A sorted combo would order the values as
        ' text, putting "1000" before "200".
        Id_Number.Sorted = False
        Call Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] > 100 Group By [NumK] Order By [NumK]", "ACC_T", DS)
        For i As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(i)("NumK").ToString)
            If NumRec = DS.Tables("ACC_T").Rows(i)("NumK").ToString Then STId = i
        Next
        DS.Clear()
        ' With no cards, setting index 0 raises an error, which is skipped, and nothing is
        ' selected.
        Id_Number.SelectedIndex = STId
    End Sub

    Private Sub ShowPosition()
        ' Index 2 of 5 items shows "3  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        ' The same save prompt as CmdNew. Navigation goes on only when the user does not cancel
        ' and the save leaves Ok True.
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        ' One handler serves all four buttons, and the button is chosen by sender.Name.
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Call ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        ElseIf sender.Name = "MovePrevious" Then
            ' Previous on the first card and Next on the last card do nothing and do not reload
            ' the card.
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Call ShowPosition()
                NumRec = Id_Number.Text
                Call Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Call ShowPosition()
                NumRec = Id_Number.Text
                Call Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Call ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

End Class
