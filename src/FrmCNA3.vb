Public Class FrmCNA3
    ''' <summary>
    ''' Set to True only when the form may close; Me_FormClosing cancels the close while it is
    ''' False.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' Whether this card may be saved; seeded by New_Edit(6), then replaced by the result of
    ''' Check_For_Edit in Fill_Card, and read by Majed to enable CmdSave.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded Stock_W row; 0 means no row exists yet, so S_Save creates one through
    ''' Add_Empty_Rec before updating it.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag shared by Is_Older, S_Save, CmdNew_Click and Sub_Exit; a failed save leaves it
    ''' False so the caller keeps the current card or keeps the form open.
    ''' </summary>
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Code and name as last loaded or saved; S_Save compares against LName to carry a rename into
    ''' other tables.
    ''' </summary>
    Dim LCode, LName As String
    ''' <summary>
    ''' Value stored in the Note column: either an image file name relative to Users_ImageFolder or
    ''' a colour string such as "012; 034; 056" written by LColor_Click.
    ''' </summary>
    Dim FileName As String
    Private Sub C_Labels()
        ' Read_TConstants(3) has to run before TConstants03 is indexed below.
        Read_TConstants(3)
        Me.Text = TConstants03(1) & " ..."
        Label5.Text = TConstants03(2) & " : "
        Label1.Text = TConstants03(3) & " : "
        UserName.Text = TConstants03(4)
        Cmd_Photo.Text = TConstants03(5)
        Cmd_Del.Text = TConstants03(6)
        LColor.Text = TConstants03(7)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        NewEdit = New_Edit(6)
    End Sub

    ''' <summary>
    ''' Resets the card, then fills it from the Stock_W row matching UUID, or from the first row of
    ''' the history data set; with On Error Resume Next, a missing image or bad date is skipped
    ''' silently.
    ''' </summary>
    Private Sub Fill_Card()

        On Error Resume Next
        UserName.Checked = True
        NumRec = 0
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        LName = ""
        FileName = ""

        ' Default code for a new card; it is overwritten when a row is found.
        SCode.Text = Read_SCode_Stock("Stock_W")
        Picx1.ImageLocation = ""
        Picx1.Refresh()
        '............................
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Stock_W] Where [UUID] = '" & UUID & "'", "Stock_W", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)
        End If
        '.........................
        If DS.Tables("Stock_W").Rows.Count > 0 Then
            LCode = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
            LName = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
            NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
            FileName = DS.Tables("Stock_W").Rows(0).Item("Note").ToString
            If DS.Tables("Stock_W").Rows(0).Item("UserName").ToString = "" Then
                UserName.Checked = False
            Else
                UserName.Checked = True
            End If
            Picx1.Load(Users_ImageFolder & FileName)
            Me.Text = TConstants03(1) & " / " & Format(CDate(DS.Tables("Stock_W").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants03(1) & " / " & LCommand(2)
        End If
        '..........................
        If System.IO.File.Exists(Users_ImageFolder & FileName) And FileName <> "" Then
            Cmd_Del.Enabled = True
        Else
            If FileName.Length = 13 Then
                If FileName.Substring(3, 1) = ";" And FileName.Substring(8, 1) = ";" Then
                    LColor.BackColor = Color.FromArgb(CInt(FileName.Substring(0, 3)), CInt(FileName.Substring(5, 3)), CInt(FileName.Substring(10, 3)))
                End If
            End If
        End If
        NewEdit = Check_For_Edit("Stock_W", NumRec, NewEdit, True)
        ' Empties the shared data set so later reads into DS start without these rows.
        DS.Clear()
        ' Filling the text boxes fires SomethingChanged once the handlers are attached, so the
        ' flag is reset and the freshly loaded card counts as unchanged.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        ' Save is enabled only when something changed and editing is allowed; New also needs
        ' permission 137 and is off while a history set is open.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(137) And Not OpenHistory
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' Looks for any row sharing the code or the name; with no match Ok is True.
        Read_To_DataSet("Select [Number] From [Stock_W] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' Or [Name] = '" & Replace(SName.Text, "'", "''") & "'", "Stock_W", DS)
        If DS.Tables("Stock_W").Rows.Count = 0 Then
            Ok = True
        Else
            ' The match passes when every matching row is this card's own row. Any other row with
            ' the same code or name is treated as a duplicate.
            Ok = True
            For Each Row As DataRow In DS.Tables("Stock_W").Rows
                ' For a new card NumRec is 0, so any match makes Ok False.
                If Row.Item("Number").ToString <> NumRec Then Ok = False
            Next
        End If
        ' Clears the rows so the next read of "Stock_W" into DS is not mixed with these.
        DS.Tables("Stock_W").Clear()
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync reports True, the save is abandoned with Ok False before the connection
        ' is opened.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' Each exit path below calls Close_Net to match this Open_Net.
        Open_Net()
        gStr = ""
        SCode.Text = SCode.Text.Trim
        SName.Text = SName.Text.Trim
        ' The UserName column holds "X" when checked and an empty string otherwise; Fill_Card
        ' reads an empty value back as unchecked.
        If UserName.Checked = True Then gStr = "X"
        If SCode.Text = "" Then
            MsgBox(LMessage(80), vbExclamation + vbOKOnly + vbRightAlign + vbMsgBoxRtlReading, STitle)
            SCode.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If SName.Text = "" Then
            MsgBox(LMessage(81), vbExclamation + vbOKOnly + vbRightAlign + vbMsgBoxRtlReading, STitle)
            SName.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        Is_Older()
        If Ok Then
            Last_UUID_History = UUID
            History_Check(19, SCode.Text, "", SName.Text)
            ' A new card first gets an empty row and its number; the DataUpDate below then writes
            ' every field by UUID.
            If NumRec = 0 Then
                History_Check(18, SCode.Text, "", SName.Text)
                NumRec = Add_Empty_Rec(17, "Stock_W", 0, SCode.Text, "", UUID)
            End If
            DataUpDate("Stock_W", "[Code] = '" & Replace(SCode.Text, "'", "''") & "', [Name] = '" & Replace(SName.Text, "'", "''") & "', [Note] = '" & Replace(FileName, "'", "''") & "', [UserName] = '" & gStr & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text)
            ' A rename is propagated only for a card that had a code before this save and whose
            ' name changed: matching ACC_T notes for the listed Num values and fixed NumDoc
            ' labels, and SGroup in Stock_A and Stock_G.
            If LCode <> "" And LName <> SName.Text Then
                ' To Change Any Other Tables
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And ([Num] = 107 Or [Num] = 108 Or [Num] = 115 Or [Num] = 118) And [NumDoc] = '" & "المجموعة" & "'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 112 And [NumDoc] = '" & "مجموعة الإخراج" & "'")
                UpDateData("ACC_T", "[Note] = '" & Replace(SName.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LName, "'", "''") & "' And [T_UUID] = '0' And [Num] = 113 And [NumDoc] = '" & "مجموعة الإدخال" & "'")
                ' For Stocks Table ....
                DataUpDate("Stock_A", "[SGroup] = '" & Replace(SName.Text, "'", "''") & "'", " Where [SGroup] = '" & Replace(LName, "'", "''") & "'")
                DataUpDate("Stock_G", "[SGroup] = '" & Replace(SName.Text, "'", "''") & "'", " Where [SGroup] = '" & Replace(LName, "'", "''") & "'")
            End If
            ' The saved values become the baseline for the next rename check.
            LCode = SCode.Text
            LName = SName.Text
            Is_Save(6) = True
            SCode.Focus()
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(82), vbExclamation + vbOKOnly + vbRightAlign + vbMsgBoxRtlReading, STitle)
            SCode.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        Dim R As Integer
        ' Ok starts True so choosing No discards the edits and still starts a new card.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' vbOKCancel + vbAbortRetryIgnore is 3, the Yes/No/Cancel set: 2 is Cancel and stops
            ' here, 6 is Yes and saves first, 7 is No and drops the changes.
            R = MsgBox(LMessage(18), vbQuestion + vbOKCancel + vbAbortRetryIgnore + vbDefaultButton1, STitle)
            If R = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If R = 6 Then S_Save()
        End If
        If Ok Then
            ' Called with the outgoing record number before UUID is cleared and the card refilled
            ' as new.
            Check_For_Edit("Stock_W", NumRec, NewEdit)
            NewEdit = True
            UUID = ""
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Sub_Exit()
        Dim R As Integer
        ' Same Yes/No/Cancel prompt as CmdNew_Click; SExit takes Ok, so a failed save keeps the
        ' form open.
        If CmdSave.Enabled And Users_Check(3) Then
            R = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbDefaultButton1 + vbAbortRetryIgnore, STitle)
            If R <> 2 Then
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If R = 6 Then S_Save()
                Me.Cursor = Cursors.Default
                SExit = Ok
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' Cleared so Sub_Exit decides; its Me.Close then reaches Me_FormClosing with SExit True
        ' and no second prompt.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
        FrmMain.OpenFileDialog1.Title = "Add A Photo From File ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Users_ImageFolder
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            SomethingChanged()
            ' SafeFileName has no folder, so only files inside Users_ImageFolder load correctly
            ' and are found again by Fill_Card.
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            Picx1.Load(Users_ImageFolder & FileName)
        End If
    End Sub

    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click
        SomethingChanged()
        ' Only the reference is cleared; the image file itself stays in the folder.
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(sender As Object, e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If FileName <> "" Then
            SomethingChanged()
            Process.Start(Users_ImageFolder & FileName)
        End If
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        C_Labels()
        UUID = T_UUID
        ' The card is filled before the change handlers are attached, so loading does not mark it
        ' changed.
        Fill_Card()
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler ctl.KeyPress, AddressOf Field_KeyPress
                AddHandler ctl.TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is CheckBox Then
                AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If ctl.AccessibleName = "K" Then
                AddHandler ctl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from outside CmdExit (e.g. the window's close box) leaves SExit False, so the
        ' save prompt runs here and the close is cancelled unless Sub_Exit allowed it.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_W", NumRec, NewEdit)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change after a load or save calls Majed; later changes do nothing.
        If IsChanged = True Then Exit Sub
        IsChanged = True
        Majed()
    End Sub

    Private Sub LColor_Click(sender As Object, e As EventArgs) Handles LColor.Click
        If ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
        Else
            SomethingChanged()
            ' Each channel is padded to three digits with "; " between, e.g. R=12, G=34, B=56
            ' gives "012; 034; 056", the 13-character form Fill_Card parses back into a colour.
            FileName = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            LColor.BackColor = Color.FromArgb(CInt(ColorDialog1.Color.R), CInt(ColorDialog1.Color.G), CInt(ColorDialog1.Color.B))
        End If

    End Sub


End Class
