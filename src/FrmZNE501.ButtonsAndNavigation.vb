' Drives a settings form whose records are groups of ACC_T rows sharing one NumK. The live rows
' are those with T_UUID '0', Amount 0 to 6 and Num above 100. FillDataSetAndView lists the
' distinct NumK values in Id_Number. The Move buttons, New and Restore pick a value, store it in
' NumRec and call Fill_Card. Every editable control is wired to SomethingChanged, which flags
' unsaved edits. Before a record is replaced or the form closes, the user is asked whether to
' save. Backup and restore copy the live rows to and from a second set of rows marked by [Number]
' = 0.
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class FrmZNE501
    Inherits System.Windows.Forms.Form

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' Inv_Rec is handed to FrmFixedE through Temp_Inv_Rec and is only taken back when the
        ' dialog leaves PassGo set.
        Temp_Inv_Rec = Inv_Rec

        FrmFixedE.Tag = "A"
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)

        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            Note20_39.Items.Clear()

            ' For operation types 0, 2 and 4, entry 10 is forced unchecked with zero width
            ' whatever the dialog returned.
            If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then
                Inv_Rec.Items(10) = False
                Inv_Rec.ItemsWidth(10) = 0
            End If

            For I = 0 To Inv_Rec.ItemsSerial.Count - 1
                For Iii = 0 To Inv_Rec.ItemsSerial.Count - 1
                    If I + 1 = Inv_Rec.ItemsSerial(Iii) Then
                        Note20_39.Items.Add(Inv_Rec.ItemsText(Iii))
                        Note20_39.SetItemChecked(I, Inv_Rec.Items(Iii))
                        Exit For
                    End If
                Next Iii
            Next I

            SomethingChanged()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True

        ' The save prompt appears only when the save button is enabled and Users_Check(0) passes;
        ' otherwise the card is cleared at once.
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)

            ' MsgBox returns 2 for Cancel, which keeps the current card, 6 for Yes, which saves
            ' first, and 7 for No, which drops the edits.
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then Call S_Save()
        End If

        ' The card is cleared only if Ok is still True after the optional save.
        If Ok Then
            ' NumRec 0 is passed to Fill_Card(False) as the record to fill.
            NumRec = 0
            Fill_Card(False)
            NumDoc01.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBackup.Click
        ' A failing delete or insert stops the backup and is shown at Backup_Failed.
        On Error GoTo Backup_Failed
        If MsgBox(LMessage(38), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor

            ' Earlier copies in the same Amount and Num range are deleted first, so repeating a
            ' backup replaces the copy instead of doubling it.
            Call Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100")
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)

            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' Each live row is written back with [Number] = 0. Text fields are quoted with
                ' single quotes doubled; numeric fields go in unquoted.
                Call Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "0, " & DS.Tables("ACC_T").Rows(I).Item("Num").ToString & ", " & DS.Tables("ACC_T").Rows(I).Item("NumK").ToString & ", " & "'" & Replace(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, "'", "''") & "'" & ", " & DS.Tables("ACC_T").Rows(I).Item("Amount").ToString & ", " & "'" & Replace(DS.Tables("ACC_T").Rows(I).Item("Note").ToString, "'", "''") & "'")
            Next I

            ' The rows read are cleared so the next read into the "ACC_T" table starts empty.
            DS.Clear()

            Me.Cursor = Cursors.Default
        End If
        Exit Sub
Backup_Failed:
        ' The rows read are dropped so a later restore does not add its rows to them.
        DS.Clear()
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRestore.Click
        ' Errors are ignored from here on except the one checked just after the fill, so a failed
        ' delete or insert does not stop the loop.
        On Error Resume Next
        If MsgBox(LMessage(39), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor

            ' The reverse of backup: the [Number] = 0 copies are read, then live settings rows are
            ' dropped and rebuilt from them with the same Amount and Num filter.
            DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Order By [Amount], [NumK], [Num]", POSCon)
            DataPOSAdapter.Fill(DS, "ACC_T")
            ' A failed read returns before anything is deleted, leaving the live rows untouched.
            If Err.Number <> 0 Then
                Me.Cursor = Cursors.Default
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Exit Sub
            End If

            Call DeleteData("ACC_T", " Where T_UUID = '0' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100")

            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & DS.Tables("ACC_T").Rows(I).Item("Num").ToString & ", " & DS.Tables("ACC_T").Rows(I).Item("NumK").ToString & ", " & "'" & Replace(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, "'", "''") & "'" & ", " & DS.Tables("ACC_T").Rows(I).Item("Amount").ToString & ", " & "'" & Replace(DS.Tables("ACC_T").Rows(I).Item("Note").ToString, "'", "''") & "'")
            Next I

            DS.Clear()

            Me.Cursor = Cursors.Default

            ' The navigation list is rebuilt from the restored rows. Its selection stays on NumRec
            ' if that NumK still exists and falls back to the first entry otherwise.
            Call FillDataSetAndView()
            Call ShowPosition()

            ' The card is reloaded from whatever entry the rebuilt list selected.
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

    Private Sub Sub_Exit()
        ' The prompt appears only while the save button is enabled and Users_Check(3) passes;
        ' otherwise the form closes directly.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)

            ' Cancel returns with SExit unchanged, so a close already under way is cancelled by
            ' Me_FormClosing.
            If Answer = 2 Then Exit Sub
            Ok = True

            Me.Cursor = Cursors.WaitCursor
            If Answer = 6 Then Call S_Save()
            Me.Cursor = Cursors.Default

            ' The form stays open if Ok was cleared during the save.
            SExit = Ok
            ' Me.Close raises Me_FormClosing again, but SExit is now True, so no second prompt
            ' appears.
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clearing SExit lets Sub_Exit decide whether the close goes ahead.
        SExit = False

        Call Sub_Exit()
    End Sub

    Private Sub Label06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label06.Click
        ' Only a saved record (NumRec above zero) opens FrmZME501; it gets the record number in
        ' Tag and the invoice type in CodeInv.
        If NumRec > 0 Then
            FrmZME501.CodeInv = Inv_Rec.InvType

            Temp_Inv_Rec = Inv_Rec

            FrmZME501.Tag = NumRec
            FrmZME501.ShowDialog(Me)

            ' The value in Temp_Inv_Rec after the dialog becomes Inv_Rec whatever the dialog
            ' result.
            Inv_Rec = Temp_Inv_Rec
        End If
    End Sub

    Private Sub Label10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label10.Click
        ' Same exchange as Label06_Click, but with FrmZME502.
        If NumRec > 0 Then
            FrmZME502.CodeInv = Inv_Rec.InvType

            Temp_Inv_Rec = Inv_Rec

            FrmZME502.Tag = NumRec
            FrmZME502.ShowDialog(Me)

            Inv_Rec = Temp_Inv_Rec
        End If
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lookup lists are filled before the first Fill_Card so the card's values can match their
        ' items.
        Call Read_TModels(1)

        Call C_Labels()

        Call Read_OperationType(NoInv, 1)
        Call Read_TSale(Note12, True)

        Call Read_TSale(Note13, True)
        ' Each Insert(0, ...) adds a blank or "0" entry at the head of the list, shifting the
        ' looked-up entries down by one.
        Note13.Items.Insert(0, "0")

        Call Read_TSale(Note78, True)
        Call Read_SMoney(Note16)

        Call Read_Stock(Note14)
        Note14.Items.Insert(0, "")

        Call Read_SGroup(Note15)
        Note15.Items.Insert(0, "")

        Call Read_NoInv(ArNoInv, Note79, 44)
        Note79.Items.Insert(0, "")
        ' Note79 and ArNoInv both get a blank head entry so their indexes stay aligned for
        ' Note79_SelectedIndexChanged.
        ArNoInv.Items.Insert(0, "")

        Call FillDataSetAndView()
        Call ShowPosition()

        NumRec = Val(Id_Number.Text)
        Call Fill_Card(True)

        ' Change handlers are attached only after the first Fill_Card, so loading the initial
        ' record does not flag it as changed.
        For Each Chl In GetAllControls(Me.Controls)
            If TypeOf Chl Is TextBox Then
                Dim TB As TextBox = Chl
                AddHandler TB.KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler TB.TextChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Chl Is ComboBox Then
                Dim CB As ComboBox = Chl
                AddHandler CB.TextChanged, New EventHandler(AddressOf SomethingChanged)
                AddHandler CB.SelectedIndexChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Chl Is CheckBox Then
                Dim CH As CheckBox = Chl
                AddHandler CH.CheckedChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Chl Is RadioButton Then
                Dim RB As RadioButton = Chl
                AddHandler RB.CheckedChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Chl Is CheckedListBox Then
                Dim CLB As CheckedListBox = Chl
                AddHandler CLB.ItemCheck, New ItemCheckEventHandler(AddressOf SomethingChanged)
            End If

            ' Controls whose AccessibleName is "K" also get Field_KeyDown, whatever their type.
            If Chl.AccessibleName = "K" Then
                AddHandler Chl.KeyDown, New KeyEventHandler(AddressOf Field_KeyDown)
            End If
        Next Chl
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from the window frame goes through the same save prompt; the close is cancelled
        ' while SExit is False.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs only on the first change after IsChanged is cleared, not on every keystroke.
        If IsChanged = False Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Note79 is usable only for operation type 1 and is emptied for the others.
        If NoInv.SelectedIndex = 1 Then
            Note79.Enabled = True
        Else
            Note79.Enabled = False
            Note79.Text = ""
        End If

        ' Types 0, 2, 3, 4 and 6 disable Note10, Note11 and Note13; types 3 and 6 keep Note78
        ' enabled. Types 1 and 5 enable all four. Any other index leaves them as they are.
        Select Case NoInv.SelectedIndex
            Case 0, 2, 3, 4, 6
                Note10.Enabled = False
                Note11.Enabled = False
                Note13.Enabled = False

                If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then
                    Note78.Enabled = False
                Else
                    Note78.Enabled = True
                End If
            Case 1, 5
                Note10.Enabled = True
                Note11.Enabled = True
                Note13.Enabled = True
                Note78.Enabled = True
        End Select
    End Sub

    Private Sub Note79_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Note79.SelectedIndexChanged
        ArNoInv.SelectedIndex = Note79.SelectedIndex
    End Sub

    Private Sub Note41_52_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Note41_52.ItemCheck
        ' Setting NewValue back to CurrentValue cancels the toggle. The row tested is the list's
        ' SelectedIndex: rows 3, 4, 5 and 8 for types 0, 2 and 4; rows 3 to 5 for types 3 and 6;
        ' only row 5 for type 5.
        Select Case NoInv.SelectedIndex
            Case 0, 2, 4
                If Note41_52.SelectedIndex = 3 Or Note41_52.SelectedIndex = 4 Or Note41_52.SelectedIndex = 5 Or Note41_52.SelectedIndex = 8 Then e.NewValue = e.CurrentValue
            Case 3, 6
                If Note41_52.SelectedIndex = 3 Or Note41_52.SelectedIndex = 4 Or Note41_52.SelectedIndex = 5 Then e.NewValue = e.CurrentValue
            Case 5
                If Note41_52.SelectedIndex = 5 Then e.NewValue = e.CurrentValue
        End Select
    End Sub

    Private Sub Note59_61_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note59_61.ItemCheck
        ' For types 0, 2 and 4 no row of Note59_61 can be toggled.
        If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then e.NewValue = e.CurrentValue
    End Sub

    Private Sub Note62_66_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note62_66.ItemCheck
        ' Types 2, 3 and 6 lock row 1, and types 1, 2, 3, 5 and 6 lock rows above 1. So type 2
        ' locks row 1 onward, while types 0 and 4 lock nothing.
        If (NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 6) And Note62_66.SelectedIndex = 1 Then
            e.NewValue = e.CurrentValue
        ElseIf (NoInv.SelectedIndex = 1 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 5 Or NoInv.SelectedIndex = 6) And Note62_66.SelectedIndex > 1 Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub Note68_71_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note68_71.ItemCheck
        ' Row 3 is locked for every type except 1 and 5.
        If (NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 4 Or NoInv.SelectedIndex = 6) And Note68_71.SelectedIndex = 3 Then e.NewValue = e.CurrentValue
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Note05.TextChanged, Note06.TextChanged, Note07.TextChanged, Note08.TextChanged, Note09.TextChanged, Note10.TextChanged, Note11.TextChanged
        On Error Resume Next
        ' The name label is found from characters 5 and 6 of the sender's name: Note07 gives "07",
        ' so Name07 is searched for. If none exists, the error from T.Text is skipped.
        Dim T As Object = Me.Controls().Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault

        If sender.Text <> "" Then
            ' The typed code is looked up in ACC_A with single quotes doubled, and the first
            ' match's Name is shown; no match blanks the label.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_A", DS)

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                T.Text = ""
            End If

            ' The lookup rows are cleared so the next lookup does not see this one's row at index
            ' 0.
            DS.Tables("ACC_A").Clear()
        Else
            T.Text = ""
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Note40.TextChanged
        On Error Resume Next
        ' Same lookup as SCode_TextChanged, but against ACC_B for Note40, whose label is Name40.
        Dim T As Object = Me.Controls().Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault

        If sender.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_B", DS)

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                T.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                T.Text = ""
            End If

            DS.Tables("ACC_B").Clear()
        Else
            T.Text = ""
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note05.KeyDown, Note06.KeyDown, Note07.KeyDown, Note08.KeyDown, Note09.KeyDown, Note10.KeyDown, Note11.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next field by sending a Tab.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim FrmZYZ01 As New FrmALE01
            ' F4 opens the FrmALE01 picker with tCode preset to the current text. On OK or Yes,
            ' column 1 of the picked row is written back, and that text change triggers the name
            ' lookup.
            tCode = sender.text

            Select Case FrmZYZ01.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                    sender.Text = FrmZYZ01.DG.Item(1, FrmZYZ01.DG.CurrentRow.Index).Value
            End Select
            FrmZYZ01.Dispose()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note40.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim FrmZYZ04 As New FrmALE04
            ' Same picker flow as SCode_KeyDown, but with FrmALE04 for Note40.
            tCode = sender.text

            Select Case FrmZYZ04.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                    sender.Text = FrmZYZ04.DG.Item(1, FrmZYZ04.DG.CurrentRow.Index).Value
            End Select
            FrmZYZ04.Dispose()
        End If
    End Sub

    Private Sub SColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Note03.Click, Note04.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call SomethingChanged()

            ' Tag stores the color as three zero-padded parts, e.g. R 255, G 0, B 12 becomes "255;
            ' 000; 012".
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub

    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Note20_39.MouseDown, Note41_52.MouseDown, Note54_58.MouseDown, Note59_61.MouseDown, Note62_66.MouseDown, Note67.MouseDown, Note68_71.MouseDown, Note72_77.MouseDown
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A Shift plus left click hands the list to Change_CheckedListBox.
            If Control.ModifierKeys And Keys.Shift Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim Ii As Integer = 0

        Id_Number.Items.Clear()
        ' Sorting is turned off so the list keeps the query's ascending NumK order.
        Id_Number.Sorted = False

        ' Group By gives one entry per distinct NumK among the live rows.
        Call Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Group By [NumK] Order By [NumK]", "ACC_T", DS)

        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumK").ToString)

            ' NumRec is compared with the text of each NumK, and Ii stays 0 when nothing matches,
            ' so the first entry is selected.
            If NumRec = DS.Tables("ACC_T").Rows(I).Item("NumK").ToString Then
                Ii = I
            End If
        Next I

        DS.Clear()

        ' On an empty list this assignment raises an error that On Error Resume Next skips.
        Id_Number.SelectedIndex = Ii
    End Sub

    Private Sub ShowPosition()
        ' The position is 1-based, e.g. index 2 of 5 entries shows "3  Of  5".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) + "  Of  " + CStr(Id_Number.Items.Count)
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by sender.Name. It uses the same
    ''' save prompt as CmdNew, but stops if Ok was cleared by the save.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Call ShowPosition()

            NumRec = Id_Number.Text
            Call Fill_Card(True)
        ElseIf sender.Name = "MovePrevious" Then
            ' Previous and Next do nothing at the ends of the list, so the card is not reloaded
            ' needlessly.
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
