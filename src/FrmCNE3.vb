' Provides an edit form for one record of the Stock_W table: a code, a name, a user flag, and a
' Note field that holds either an image file name or a colour triple. Load fills the captions,
' then Fill_Card reads the record chosen by UUID into the controls, and only after that hooks
' change handlers. Edits set IsChanged through SomethingChanged, and Majed turns that into button
' states. Saving runs S_Save, which checks for duplicates through Is_Older before writing. Exit
' and new-record paths both offer to save first, and share the Ok flag to learn whether the save
' succeeded.
Imports System.IO

Public Class FrmCNE3
    ''' <summary>
    ''' True only once leaving has been approved; Me_FormClosing cancels the close while it is
    ''' False.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number column of the loaded row; 0 means the record is not yet in the table, and S_Save
    ''' creates it.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    Dim Ok As Boolean = False
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Code and name as last loaded or saved; S_Save compares against LName to decide whether the
    ''' rename must be carried into other tables.
    ''' </summary>
    Dim LCode As String
    Dim LName As String
    Dim FileName As String

    Private Sub C_Labels()
        Read_TConstants(3)
        Text = TConstants03(1) + " ..."
        Label5.Text = TConstants03(2) + " : "
        Label1.Text = TConstants03(3) + " : "
        UserName.Text = TConstants03(4)
        Cmd_Photo.Text = TConstants03(5)
        Cmd_Del.Text = TConstants03(6)
        LColor.Text = TConstants03(7)

        'Commands
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        ' NewEdit starts from New_Edit(6) and is later refined by Check_For_Edit; Majed only
        ' enables Save when it is True.
        NewEdit = New_Edit(6)
    End Sub
    Private Sub Fill_Card()
        On Error Resume Next
        UserName.Checked = True
        ' Every field is reset before the query, so a missing row leaves a blank card with a
        ' suggested code from Read_SCode_Stock.
        NumRec = 0
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        LName = ""
        FileName = ""

        SCode.Text = Read_SCode_Stock("Stock_W")
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_W] Where [UUID] = '" & UUID & "'", "Stock_W", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)
        End If

        If DS.Tables("Stock_W").Rows.Count > 0 Then
            LCode = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
            LName = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
            NumRec = CLng(DS.Tables("Stock_W").Rows(0).Item("Number").ToString)

            SCode.Text = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
            ' Note is reused. It is either an image file name inside Users_ImageFolder or a colour
            ' string written by LColor_Click.
            FileName = DS.Tables("Stock_W").Rows(0).Item("Note").ToString

            If CheckBox_Value(DS.Tables("Stock_W").Rows(0).Item("UserName").ToString) = 0 Then
                UserName.Checked = False
            Else
                UserName.Checked = True
            End If

            Picx1.Load(Users_ImageFolder & FileName)
            Text = TConstants03(1) + " / " + Format(CDate(DS.Tables("Stock_W").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Text = TConstants03(1) + " / " + LCommand(2)
        End If

        ' A Note that is not an existing image is tried as a colour. "255; 128; 000" is 13
        ' characters with ';' at positions 3 and 8, giving R=255, G=128, B=0 from positions 0, 5
        ' and 10.
        If File.Exists(Users_ImageFolder & FileName) = True And FileName <> "" Then
            Cmd_Del.Enabled = True
        Else
            If FileName.Length = 13 Then
                If FileName.Substring(3, 1) = ";" And FileName.Substring(8, 1) = ";" Then
                    LColor.BackColor = Color.FromArgb(FileName.Substring(0, 3), FileName.Substring(5, 3), FileName.Substring(10, 3))
                End If
            End If
        End If

        NewEdit = Check_For_Edit("Stock_W", NumRec, NewEdit, True, Now.Date)

        ' The shared DataSet is emptied so the next query into "Stock_W" does not mix with these
        ' rows.
        DS.Clear()
        ' Setting the text boxes above can fire TextChanged once the handlers are attached, as
        ' when called from CmdNew, so the flag is reset after loading.
        IsChanged = False
        Majed()
    End Sub
    Private Sub Majed()
        ' Save needs both an unsaved change and edit permission; New also needs permission 137 and
        ' is off while OpenHistory is set.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Users_CheckL(137) And OpenHistory = False
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' Looks for any row whose code or name equals the entered values.
        Read_To_DataSet("Select [Number] From [Stock_W] Where [Code] = '" + SqlText(SCode.Text) + "' Or [Name] = '" + SqlText(SName.Text) + "'", "Stock_W", DS)

        If DS.Tables("Stock_W").Rows.Count = 0 Then
            Ok = True
        Else
            ' Every row matching the code or the name is compared with NumRec. A match on this
            ' same record counts as no duplicate.
            Ok = True
            ' Example: NumRec=5 with matches numbered 5 and 9 gives Ok=False, because row 9 is
            ' another record. For a new record (NumRec=0) any match fails.
            For Each Row As DataRow In DS.Tables("Stock_W").Rows
                If Not Row.Item("Number").ToString = NumRec Then Ok = False
            Next
        End If
        DS.Tables("Stock_W").Clear()
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' Check_Sync returning True aborts before the connection is opened. Every later exit path
        ' calls Close_Net to pair with Open_Net.
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If

        Open_Net()

        gStr = "" : SCode.Text = SCode.Text.Trim : SName.Text = SName.Text.Trim

        ' The UserName column stores "X" when checked and an empty string otherwise.
        If UserName.Checked Then gStr = "X"

        If SCode.Text = "" Then
            MsgBox(LMessage(80), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False : Close_Net() : Exit Sub
        End If

        If SName.Text = "" Then
            MsgBox(LMessage(81), MsgBoxStyle.Exclamation, STitle) : SName.Focus() : Ok = False : Close_Net() : Exit Sub
        End If

        Is_Older()

        If Ok = True Then
            Last_UUID_History = UUID
            History_Check(19, SCode.Text, , SName.Text)

            ' A new record first gets an empty row from Add_Empty_Rec, whose returned number
            ' replaces NumRec, so the UPDATE below has a row to fill.
            If NumRec = 0 Then
                History_Check(18, SCode.Text, , SName.Text)
                NumRec = Add_Empty_Rec(17, "Stock_W", 0, SCode.Text, "", UUID)
            End If

            DataUpDate("Stock_W", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [Note] = '" & SqlText(FileName) & "', [UserName] = '" & gStr & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" + UUID + "'", SCode.Text)

            ' When an already loaded record is renamed, the old name is replaced by the new one in
            ' ACC_T notes of the listed kinds and in the SGroup columns of Stock_A and Stock_G.
            If Not LCode = "" And Not LName = SName.Text Then
                UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And ([Num] = 107 Or [Num] = 108 Or [Num] = 115 Or [Num] = 118) And [NumDoc] = 'المجموعة'")
                UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 112 And [NumDoc] = 'مجموعة الإخراج'")
                UpDateData("ACC_T", "[Note] = '" & SqlText(SName.Text) & "'", " Where [Note] = '" & SqlText(LName) & "' And [T_UUID] = '0' And [Num] = 113 And [NumDoc] = 'مجموعة الإدخال'")
                DataUpDate("Stock_A", "[SGroup] = '" & SqlText(SName.Text) & "'", " Where [SGroup] = '" & SqlText(LName) & "'")
                DataUpDate("Stock_G", "[SGroup] = '" & SqlText(SName.Text) & "'", " Where [SGroup] = '" & SqlText(LName) & "'")
            End If

            ' The saved values become the new baseline, so a second save without a rename skips
            ' the propagation.
            LCode = SCode.Text
            LName = SName.Text
            Is_Save(6) = True
            SCode.Focus()
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(82), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub


    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that a new card opens when no save prompt appears; a failed save in
        ' S_Save sets it False and keeps the current card.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            Select Case Answer
                Case MsgBoxResult.Cancel : Exit Sub
                Case Else
                    Cursor = System.Windows.Forms.Cursors.WaitCursor
                    If Answer = MsgBoxResult.Yes Then S_Save()
            End Select
        End If

        If Ok = True Then
            ' The same Check_For_Edit call as on closing is made for the outgoing record before
            ' NumRec and UUID are replaced.
            Check_For_Edit("Stock_W", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            NewEdit = True
            UUID = ""
            Fill_Card() : SCode.Focus()
        End If

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = System.Windows.Forms.Cursors.WaitCursor : S_Save() : Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            Select Case Answer
                Case MsgBoxResult.Cancel : Exit Sub
                Case Else
                    Ok = True : Cursor = System.Windows.Forms.Cursors.WaitCursor
                    If Answer = MsgBoxResult.Yes Then S_Save()
                    Cursor = System.Windows.Forms.Cursors.Default
                    ' After "Yes" the form closes only if the save succeeded. "No" keeps Ok True
                    ' and closes without saving.
                    SExit = Ok : If Ok = True Then Close()
            End Select
        Else
            SExit = True : Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is cleared so Sub_Exit decides; its Close() raises FormClosing again with SExit
        ' already True.
        SExit = False : Sub_Exit()
    End Sub
    Private Sub Cmd_Photo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Photo.Click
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
            ' Only the file name without its folder is kept, so the image loads only if the chosen
            ' file sits in Users_ImageFolder.
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            Picx1.Load(Users_ImageFolder & FileName)
        End If
    End Sub

    Private Sub Cmd_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Del.Click
        SomethingChanged()
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If FileName <> "" Then
            SomethingChanged()
            System.Diagnostics.Process.Start(Users_ImageFolder & FileName)
        End If
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick() : Exit Sub
        End If
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick() : Exit Sub
        End If
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick() : Exit Sub
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        C_Labels() : UUID = T_UUID
        ' Fill_Card runs before the handlers below are attached, so loading does not mark the form
        ' as changed.
        Fill_Card()

        For Each ctl As Control In GetAllControls(Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler DirectCast(ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctl Is CheckBox Then
                AddHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            If ctl.AccessibleName = "K" Then
                AddHandler ctl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through Sub_Exit, such as the window's close box, gets the
        ' same save prompt; Cancel or a failed save leaves SExit False and the close is cancelled.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not (SExit)
        If SExit = True Then
            Check_For_Edit("Stock_W", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
        End If
    End Sub

    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Function SqlText(ByVal Value As String) As String
        ' Doubles single quotes for SQL literals, e.g. "O'Neil" becomes "O''Neil".
        Return Replace(Value, "'", "''")
    End Function

    Private Sub LColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LColor.Click
        Dim ColorValue As Color
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            SomethingChanged()
            ColorValue = ColorDialog1.Color
            ' The colour goes into FileName, so it is saved in Note. Each channel is padded to
            ' three digits, e.g. R=5 gives "005", which matches the 13-character form Fill_Card
            ' parses.
            FileName = Format(ColorValue.R, "000") + "; " + Format(ColorValue.G, "000") + "; " + Format(ColorValue.B, "000")
            LColor.BackColor = Color.FromArgb(ColorValue.R, ColorValue.G, Format(ColorValue.B, ""))
        End If
    End Sub
End Class
