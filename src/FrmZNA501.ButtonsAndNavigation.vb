' Handles the form's buttons, shortcut keys, loading, record browsing and code lookups. Id_Number
' holds the distinct NumK values of the local ACC_T rows in range. Browsing moves its index,
' copies the chosen value into NumRec and calls Fill_Card. Any edit calls SomethingChanged, which
' sets IsChanged once. New, browse and exit share one pattern: ask Yes/No/Cancel, save on Yes,
' then read Ok before going on. Backup and restore copy the same ACC_T range between the local
' tables and the point-of-sale connection.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmZNA501
    Inherits Form

    ''' <summary>
    ''' Inv_Rec is copied into Temp_Inv_Rec for FrmFixedA to work on. Only when PassGo is set does
    ''' the copy replace Inv_Rec, and only then is Note20_39 rebuilt.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Inv_Rec = Inv_Rec
        FrmFixedA.Tag = "A"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            Note20_39.Items.Clear()

            ' For operation types 0, 2 and 4, item 10 is turned off and given zero width, whatever
            ' the dialog returned.
            If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then 'لا تسمح بايدي بطاقت الموظفين في الامور كافة 'في الصالون'
                Inv_Rec.Items(10) = False
                Inv_Rec.ItemsWidth(10) = 0
            End If

            ' The outer loop walks display positions 1 to Count, and the inner loop finds the item
            ' whose serial equals that position. For example, ItemsSerial = {2, 1, 3} adds
            ' ItemsText(1), then ItemsText(0), then ItemsText(2).
            For X As Integer = 0 To Inv_Rec.ItemsSerial.Count - 1
                For Y As Integer = 0 To Inv_Rec.ItemsSerial.Count - 1
                    If X + 1 = Inv_Rec.ItemsSerial(Y) Then
                        Note20_39.Items.Add(Inv_Rec.ItemsText(Y))
                        Note20_39.SetItemChecked(X, Inv_Rec.Items(Y))
                        Exit For
                    End If
                Next
            Next
            SomethingChanged()
        End If
    End Sub
    ''' <summary>
    ''' Ok starts True, so with nothing to save the card is cleared straight away.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' Style 35 is Yes/No/Cancel with a question icon. A result of 2 (Cancel) keeps the
            ' current card, 6 (Yes) saves first, and No drops the edits.
            T_NumRec = MsgBox(LMessage(18), 35, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        ' Ok is read after the save, so a save that clears it leaves the unsaved card on screen.
        If Ok Then
            ' A NumRec of 0 with Fill_Card(False) shows an empty card for a new record.
            NumRec = 0
            Fill_Card(False)
            NumDoc01.Focus()
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        ' A failing delete or insert stops the backup and is shown at Backup_Failed.
        On Error GoTo Backup_Failed
        If MsgBox(LMessage(38), 36, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' The range is Amount 0 to 6 with Num above 100. On the point-of-sale side it is keyed
            ' by Number 0, and locally by T_UUID '0'.
            Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100")
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '" & 0 & "' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For X As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' Quotes in NumDoc and Note are doubled so the text stays inside the SQL literals.
                ' Num, NumK and Amount go in as their ToString text.
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "0, " & DS.Tables("ACC_T").Rows(X)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(X)("NumK").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(X)("NumDoc").ToString, "'", "''") & "', " & DS.Tables("ACC_T").Rows(X)("Amount").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(X)("Note").ToString, "'", "''") & "'")
            Next
            ' Clear empties every table of the shared DS, so the next read into it starts from
            ' empty tables.
            DS.Clear()
            Cursor = Cursors.Default
        End If
        Exit Sub
Backup_Failed:
        ' The rows read are dropped so a later restore does not add its rows to them.
        DS.Clear()
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        ' Only the error from the point-of-sale read is checked. Errors after that are passed over
        ' and the next line runs.
        On Error Resume Next
        If MsgBox(LMessage(39), 36, STitle) = MsgBoxResult.Yes Then   'حذف كافة البيانات   'الرجوع للنسخة الاصلية
            Cursor = Cursors.WaitCursor
            ' This mirrors the backup in the other direction: the point-of-sale copy is read, then
            ' local rows in the range are removed and refilled from it.
            DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Order By [Amount], [NumK], [Num]", POSCon)
            DataPOSAdapter.Fill(DS, "ACC_T")
            ' A failed read returns before the delete, so the local rows stay as they were.
            If Err.Number <> 0 Then
                Cursor = Cursors.Default
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Exit Sub
            End If
            DeleteData("ACC_T", " Where T_UUID = '" & 0 & "' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100")
            For X As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & 0 & "', " & DS.Tables("ACC_T").Rows(X)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(X)("NumK").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(X)("NumDoc").ToString, "'", "''") & "', " & DS.Tables("ACC_T").Rows(X)("Amount").ToString & ", '" & Replace(DS.Tables("ACC_T").Rows(X)("Note").ToString, "'", "''") & "'")
            Next
            DS.Clear()
            Cursor = Cursors.Default
            ' The list is rebuilt with the index of the current NumRec, or index 0 if that record
            ' is gone, and that entry's card is loaded.
            FillDataSetAndView()
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub
    ''' <summary>
    ''' Cancel returns without touching SExit, which both callers leave False, so the form stays
    ''' open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim MSG As Integer = MsgBox(LMessage(17), 35, STitle)
            If MSG = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If MSG = 6 Then S_Save()
            Cursor = Cursors.Default
            ' SExit follows Ok, so a save that clears Ok keeps the form open.
            SExit = Ok
            If Ok Then Close()
        Else
            ' With nothing enabled to save, or when Users_Check(3) fails, the form closes without
            ' a prompt.
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so that Sub_Exit decides. When Close raises FormClosing, SExit is already
        ' True and the prompt is not shown again.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Label06_Click(sender As Object, e As EventArgs) Handles Label06.Click
        ' Not offered for a new card, where NumRec is 0. FrmZMA501 gets the record number in Tag
        ' and the invoice type in CodeInv. Afterwards Inv_Rec is taken back from Temp_Inv_Rec, so
        ' changes the dialog made there are kept.
        If NumRec > 0 Then
            FrmZMA501.CodeInv = Inv_Rec.InvType
            Temp_Inv_Rec = Inv_Rec
            FrmZMA501.Tag = NumRec
            FrmZMA501.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
        End If
    End Sub
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        ' Same flow as Label06, opening FrmZMA502.
        If NumRec > 0 Then
            FrmZMA502.CodeInv = Inv_Rec.InvType
            Temp_Inv_Rec = Inv_Rec
            FrmZMA502.Tag = NumRec
            FrmZMA502.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
        End If
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape exits and F11 starts a new card. F10 saves only while CmdSave is enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

#Region "Load"
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TModels(1)
        C_Labels()
        Read_OperationType(NoInv, 1)
        Read_TSale(Note12, True)
        Read_TSale(Note13, True)
        ' The fills run before their extra first entries are inserted, so index 0 of these lists
        ' is the added "0" or empty entry.
        Note13.Items.Insert(0, "0")
        Read_TSale(Note78, True)
        Read_SMoney(Note16)
        Read_Stock(Note14)
        Note14.Items.Insert(0, "")
        Read_SGroup(Note15)
        Note15.Items.Insert(0, "")
        Read_NoInv(Note79, EnNoInv, 44)
        Note79.Items.Insert(0, "")
        ' EnNoInv also gets an empty first entry, keeping its indices matched with Note79, whose
        ' index is copied across on each change.
        EnNoInv.Items.Insert(0, "")
        FillDataSetAndView()
        ShowPosition()
        ' Val turns empty text into 0, so with no records the first card opens as new.
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)

        '------ Get KeyPress

        For Each CT As Control In GetAllControls(Controls)
            If TypeOf CT Is TextBox Then
                AddHandler CType(CT, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(CT, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is ComboBox Then
                AddHandler CType(CT, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(CT, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is CheckBox Then
                AddHandler CType(CT, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is RadioButton Then
                AddHandler CType(CT, RadioButton).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is CheckedListBox Then
                AddHandler CType(CT, CheckedListBox).ItemCheck, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown, whatever their type.
            If CT.AccessibleName = "K" Then AddHandler CT.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
#End Region

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close started elsewhere, such as the title bar, goes through the same prompt. The
        ' close is cancelled while SExit is False.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub SomethingChanged()
        ' IsChanged latches, so Majed runs only on the first change while IsChanged is False.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        ' Note79 is usable only for type 1. For any other type it is emptied.
        If NoInv.SelectedIndex = 1 Then
            Note79.Enabled = True
        Else
            Note79.Enabled = False
            Note79.Text = ""
        End If

        ' Types 0, 2, 3, 4 and 6 lock Note10, Note11 and Note13, and among them only 3 and 6 keep
        ' Note78. Types 1 and 5 enable all four. Any other index, such as -1, leaves them as they
        ' are.
        Select Case NoInv.SelectedIndex
            Case 0, 2, 3, 4, 6   'الترتيب كما موجود في تعريف اللغة   'الصالون - التنظيفات - مخزن قماش
                Note10.Enabled = False
                Note11.Enabled = False
                Note13.Enabled = False
                If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then 'في الصالون - التنقية - مخزن قماش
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
    Private Sub Note79_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Note79.SelectedIndexChanged
        EnNoInv.SelectedIndex = Note79.SelectedIndex
    End Sub
    '------ السجل الرئيسي ------
    Private Sub Note41_52_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note41_52.ItemCheck

        ' Setting NewValue back to CurrentValue cancels the check change, which locks the row. The
        ' row is chosen by the list's SelectedIndex. For example, with type 0, rows 3, 4, 5 and 8
        ' are locked. With type 5 only row 5 is locked, and type 1 locks none.
        Select Case NoInv.SelectedIndex

            Case 0, 2, 4 'الصالون - النسائيات - التنظيفات
                If Note41_52.SelectedIndex = 3 Or Note41_52.SelectedIndex = 4 Or Note41_52.SelectedIndex = 5 Or Note41_52.SelectedIndex = 8 Then
                    e.NewValue = e.CurrentValue
                End If
            Case 3, 6 'الرجاليات - مخزن خياطة
                If Note41_52.SelectedIndex = 3 Or Note41_52.SelectedIndex = 4 Or Note41_52.SelectedIndex = 5 Then
                    e.NewValue = e.CurrentValue
                End If
            Case 5 'مفروشات
                If Note41_52.SelectedIndex = 5 Then e.NewValue = e.CurrentValue
        End Select
    End Sub
    Private Sub Note59_61_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note59_61.ItemCheck
        ' Types 0, 2 and 4 lock every row of this list.
        If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then e.NewValue = e.CurrentValue
    End Sub
    Private Sub Note62_66_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note62_66.ItemCheck
        ' Row 1 is locked for types 2, 3 and 6, and rows above 1 for types 1, 2, 3, 5 and 6. Type
        ' 2 therefore leaves only row 0 changeable.
        If (NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 6) And Note62_66.SelectedIndex = 1 Then e.NewValue = e.CurrentValue
        If (NoInv.SelectedIndex = 1 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 5 Or NoInv.SelectedIndex = 6) And Note62_66.SelectedIndex > 1 Then e.NewValue = e.CurrentValue
    End Sub
    Private Sub Note68_71_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Note68_71.ItemCheck
        ' Row 3 is locked for every listed type. Only types 1 and 5, or no selection, leave it
        ' free.
        If (NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 3 Or NoInv.SelectedIndex = 4 Or NoInv.SelectedIndex = 6) And Note68_71.SelectedIndex = 3 Then e.NewValue = e.CurrentValue
    End Sub

#Region "DataBase"

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Note05.TextChanged, Note06.TextChanged, Note07.TextChanged, Note08.TextChanged, Note09.TextChanged, Note10.TextChanged, Note11.TextChanged
        ' Any failed step, such as a missing label, is passed over and the next line runs.
        On Error Resume Next
        ' The label's name is "Name" plus characters 5 and 6 of the sender's name, so Note05 maps
        ' to Name05.
        Dim CTL As Object = Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CTL.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                CTL.Text = ""
            End If
            ' Only ACC_A is cleared, so the next lookup's Rows(0) comes from its own query.
            DS.Tables("ACC_A").Clear()
        Else
            CTL.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as SCode_TextChanged, against ACC_B, filling Name40 from Note40.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles Note40.TextChanged
        On Error Resume Next
        Dim CTL As Object = Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CTL.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                CTL.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            CTL.Text = ""
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Note05.KeyDown, Note06.KeyDown, Note07.KeyDown, Note08.KeyDown, Note09.KeyDown, Note10.KeyDown, Note11.KeyDown
        On Error Resume Next
        ' Enter moves focus on with a Tab. F4 opens FrmALA01 as a picker and passes the current
        ' text in tCode.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim F As New FrmALA01
            tCode = sender.text
            Dim R As Integer = F.ShowDialog(Me)
            ' A result of 1 (OK) or 6 (Yes) takes column 1 of the picked row. Setting the text
            ' raises TextChanged, which fills the name label.
            If R = 1 Or R = 6 Then
                sender.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same keys as SCode_KeyDown, using the FrmALA04 picker.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Note40.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim F As New FrmALA04
            tCode = sender.text
            Dim R As Integer = F.ShowDialog(Me)
            If R = 1 Or R = 6 Then
                sender.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub

    Private Sub SColors_Click(sender As Object, e As EventArgs) Handles Note03.Click, Note04.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' SomethingChanged is called here directly, because no handler attached at load
            ' watches the colour.
            SomethingChanged()
            ' Tag keeps the colour as zero-padded "R; G; B" text. For example, pure red becomes
            ' "255; 000; 000".
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " &
                         Format(ColorDialog1.Color.G, "000") & "; " &
                         Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(CInt(ColorDialog1.Color.R),
                                              CInt(ColorDialog1.Color.G),
                                              CInt(Format(ColorDialog1.Color.B, "")))
        End If
    End Sub

#End Region

#Region "Saerch"

    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) _
                      Handles Note41_52.MouseDown, Note54_58.MouseDown,
                              Note72_77.MouseDown, Note67.MouseDown,
                              Note68_71.MouseDown, Note62_66.MouseDown,
                              Note59_61.MouseDown, Note20_39.MouseDown

        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Only a left click with Shift held hands the list to Change_CheckedListBox.
            If (ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim Index As Integer = 0
        Id_Number.Items.Clear()
        ' Sorted is off so the entries keep the query's ascending NumK order.
        Id_Number.Sorted = False
        Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '" & 0 & "' And [Amount] >= 0 And [Amount] <= 6 And [Num] > 100 Group By [NumK] Order By [NumK]", "ACC_T", DS)
        For X As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(X)("NumK").ToString)
            ' Index ends on the row whose NumK equals NumRec, and stays 0 when none does.
            If NumRec = DS.Tables("ACC_T").Rows(X)("NumK").ToString Then
                Index = X
            End If
        Next
        DS.Clear()
        Id_Number.SelectedIndex = Index
    End Sub

    Private Sub ShowPosition()
        ' Shows a one-based position, for example "3  Of  10" for the third of ten. An empty list
        ' gives "0  Of  0".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MovePrevious.Click, MoveLast.Click
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), 35, STitle)
            If T_NumRec = 2 Then Exit Sub
            ' Ok is set only after the prompt, so a No answer also goes on to move.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        ' The four buttons are told apart by Name. Previous and Next do nothing at the ends of the
        ' list, while First and Last always reload the card.
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                ShowPosition()
                NumRec = CLng(Id_Number.Text)
                Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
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

#End Region

End Class
