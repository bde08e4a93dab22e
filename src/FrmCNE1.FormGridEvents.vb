' Handles this form's events: loading lookup lists on open, guarding exit with a save prompt,
' editing two grids through the text boxes Text1 and Text2, turning account codes into names, and
' reading a serial scale. Grid edits share LastCol, LastRow and bDoNotEdit. Typing in a grid goes
' to pEditGrid, and Enter, Up, Down or a click commit through PSetCellValue before the cell moves.
' Closing always goes through Sub_Exit, which sets SExit, and FormClosing cancels while SExit is
' False. A scale reading starts in CmdKg_Click and arrives through DataReceived, which BeginInvoke
' hands to the UI thread.
Imports System.IO.Ports

Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens FrmUserE, and on OK maps the row picked in List1 to the same index in the parallel
    ''' List_Id, e.g. List1 index 3 selects List_Id item 3, whose value becomes NumRec.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim Dlg As New FrmUserE
        If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' NumRec is replaced only for the Read_Card call and restored afterwards, so the form
            ' keeps its current record number.
            T_NumRec = CInt(NumRec)
            Dlg.List_Id.SelectedIndex = Dlg.List1.SelectedIndex
            NumRec = Dlg.List_Id.Items(Dlg.List_Id.SelectedIndex)
            Read_Card()
            NumRec = T_NumRec
        End If
    End Sub
    ''' <summary>
    ''' Asks only when CmdSave is enabled and Users_Check(3) is True. Cancel leaves SExit False, so
    ''' a pending close is refused.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            If Answer = vbCancel Then Exit Sub
            ' Ok is reset so that No closes without saving. After Yes, the form closes only if Ok
            ' is still True once S_Save returns.
            Ok = True
            'Saving
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then
                Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' SExit is cleared so Sub_Exit decides. When it sets SExit True and calls Me.Close,
        ' FormClosing sees True and does not prompt a second time.
        SExit = False : Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F12 exits. F10 saves only while CmdSave is enabled, so these keys cannot bypass a
        ' disabled button.
        If e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Constants load first, then labels, then the lookup lists, so later reads can use them.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '---Read Constants from database file
        Read_TConstants(1)
        'Change Labels Language
        Call C_Labels()
        'Read 
        Read_Text_Where(PartCode, "ACC_T", "NumDoc", " Where T_UUID = '-111'")
        ' PartCode and PartName are filled from ACC_T with the same filter that Label1_Click uses
        ' to reload them.
        Read_Text_Where(PartName, "ACC_T", "Note", " Where T_UUID = '-111'")
        Read_DaysName(WeekEnd)
        Read_SMoney(Money)
        Read_TSale(CusPrice, True)
        Read_SMoney(LMoney)
        Read_TSale(SupPrice, True)
        Read_NoTK(CItPrice)
        Read_TSale(ItmPrice, True)
        Read_Stock(Stock)
        Read_ShiftType(Shift, True, True)
        Call Read_Users()
        ' Read_Users must have added at least one entry, because setting index 0 on an empty list
        ' throws.
        Users_List.SelectedIndex = 0
        ' Each TextBox and ComboBox that GetAllControls returns also gets Field_KeyPress, in
        ' addition to any handlers declared with Handles.
        For Each cTextBox In GetAllControls(Me.Controls)
            If TypeOf cTextBox Is TextBox Then
                AddHandler DirectCast(cTextBox, TextBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
            ElseIf TypeOf cTextBox Is ComboBox Then
                AddHandler DirectCast(cTextBox, ComboBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub Loading_Logo()
        ' The file image is copied into a new Bitmap inside Using, so disposing the source
        ' releases the lock Image.FromFile holds on the file. Cmd_Del is disabled first and
        ' enabled only when a logo was loaded. A missing file throws out of this method with
        ' Cmd_Del left disabled.
        Dim LogoImage As System.Drawing.Bitmap = Nothing
        Cmd_Del.Enabled = False
        Using LoadImage As System.Drawing.Image = System.Drawing.Image.FromFile(Users_LogoFile)
            LogoImage = New System.Drawing.Bitmap(LoadImage)
        End Using
        If LogoImage IsNot Nothing Then
            Me.Logo.Image = LogoImage
            Me.Cmd_Del.Enabled = True
        End If
    End Sub

    Private Sub Digits_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Digits.SelectedIndexChanged
        ' Rebuilds the format choices for the chosen digit count. For "2" the list is "", "#,###",
        ' "#,###.##", "#,##0.##" and "#,##0.00", where the last formats 1234.5 as "1,234.50". Any
        ' value other than 1 to 5 leaves only the first two entries.
        Text12.Items.Clear()
        Text12.Items.Add("")
        Text12.Items.Add("#,###")
        Select Case Digits.Text
            Case "1"
                Text12.Items.Add("#,###.#")
                Text12.Items.Add("#,##0.#")
                Text12.Items.Add("#,##0.0")
            Case "2"
                Text12.Items.Add("#,###.##")
                Text12.Items.Add("#,##0.##")
                Text12.Items.Add("#,##0.00")
            Case "3"
                Text12.Items.Add("#,###.###")
                Text12.Items.Add("#,##0.###")
                Text12.Items.Add("#,##0.000")
            Case "4"
                Text12.Items.Add("#,###.####")
                Text12.Items.Add("#,##0.####")
                Text12.Items.Add("#,##0.0000")
            Case "5"
                Text12.Items.Add("#,###.#####")
                Text12.Items.Add("#,##0.#####")
                Text12.Items.Add("#,##0.00000")
        End Select
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As System.EventArgs) Handles Code2.TextChanged, Code3.TextChanged, Code1.TextChanged, Code4.TextChanged, Code13.TextChanged, Code5.TextChanged, Code7.TextChanged, Code6.TextChanged, Code8.TextChanged, Code9.TextChanged, Code10.TextChanged, Code11.TextChanged, Code12.TextChanged, Code14.TextChanged, Code16.TextChanged, Code15.TextChanged, Code18.TextChanged, Code17.TextChanged
        On Error Resume Next
        ' The name after its first four characters picks the target: Code13 gives "13" and updates
        ' SCode13, while Code2 gives "2" and updates SCode2. If no such control exists, On Error
        ' Resume Next skips the assignment.
        Dim objText As Object = Me.Controls.Find("SCode" + Mid(DirectCast(sender, Object).Name, 5, 2), True).FirstOrDefault
        If DirectCast(sender, Object).Text <> "" Then
            ' Single quotes are doubled so a quote in the code cannot end the SQL string literal.
            ' Only the first matching row's Name is shown.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DirectCast(sender, Object).Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                objText.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                objText.Text = ""
            End If
            ' The ACC_A table is emptied after each lookup, so no rows stay in DS for the next
            ' code box.
            DS.Tables("ACC_A").Clear()
        Else
            objText.Text = ""
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown, Code3.KeyDown, Code1.KeyDown, Code4.KeyDown, Code13.KeyDown, Code5.KeyDown, Code7.KeyDown, Code6.KeyDown, Code8.KeyDown, Code9.KeyDown, Code10.KeyDown, Code11.KeyDown, Code12.KeyDown, Code14.KeyDown, Code16.KeyDown, Code15.KeyDown, Code18.KeyDown, Code17.KeyDown
        On Error Resume Next
        ' F4 opens FrmALE01 with tCode holding the current text. DialogResult Yes (6) or OK (1)
        ' copies column 1 of the dialog grid's current row into the box, which in turn fires
        ' SCode_TextChanged.
        If e.KeyCode = Keys.F4 Then
            Dim Dlg As New FrmALE01
            tCode = DirectCast(sender, Object).text
            Select Case Dlg.ShowDialog(Me)
                Case 6, 1
                    DirectCast(sender, Object).Text = Dlg.DG(1, Dlg.DG.CurrentRow.Index).Value
            End Select
            Dlg.Dispose()
        End If
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        'IIf the Value append already selected from the msgbox, then save the Cell Value to DB
        On Error Resume Next
        Select Case e.KeyCode
            ' Commits the edit to the cell saved in LastCol and LastRow, then moves on. When CCell
            ' returns -1 the cursor goes to the next row at column CCell(DG1, -1), otherwise to
            ' column i in the same row. On the last row Rows(index + 1) throws and is skipped, so
            ' the cell stays put.
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is
                ' dropped.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' Focus must return to the grid before SendKeys, so the arrow key moves the grid's
                ' current cell rather than reaching Text1.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If CInt(e.KeyCode) = Keys.F2 Then
                ' F2 starts an edit with Chr(0) instead of a typed character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing Enter stops the grid's own move to the next row, so the CCell move
                ' below is the only one.
                e.SuppressKeyPress = True                   'Block the Enter Key Press in the grid
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click during an edit commits to the stored LastCol and LastRow cell, not to the cell
        ' just clicked.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character is passed to pEditGrid with grid number 1.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub Text2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        'IIf the Value append already selected from the msgbox, then save the Cell Value to DB
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same flow as Text1_KeyDown, but passes grid number 2 and works on DG2.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If CInt(e.KeyCode) = Keys.F2 Then
                ' Same as DG1_KeyDown, but for grid number 2.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True                   'Block the Enter Key Press in the grid
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()                      'Process The Key
            End If
        End If
    End Sub

    Private Sub DG2_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' Commits a pending DG2 edit to the stored cell, as DG1_CellClick does for grid 1.
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting, DG2.CellFormatting
        ' Runs for every cell formatted in either grid and restyles both grids each time,
        ' whichever grid raised it.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG2.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    '--------------------------------------ScaleCode--------------------------------------------------
    Private Sub Command_handler1(ByVal Command_String As String)
        ' Runs on the UI thread. An empty read or a lone Chr(6) is ignored. Any other chunk goes
        ' to CmdLine and the port is closed, so later chunks of the same reply are not shown.
        On Error Resume Next
        If Command_String = "" Or Command_String = Chr(6) Then Exit Sub
        CmdLine.Text = Command_String
        SerialPort2.Close() : SerialPort2.Dispose()
    End Sub
    ''' <summary>
    ''' Matches Command_handler1's signature so that BeginInvoke can pass it the string that was
    ''' read.
    ''' </summary>
    Delegate Sub mydelegate(ByVal S As String)

    Private Sub SerialPort2_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort2.DataReceived
        On Error Resume Next                                    'In case the Scale is disconnected
        ' DataReceived runs on a thread-pool thread, so the data is read here and the control
        ' update is queued to the UI thread without waiting for it.
        Me.BeginInvoke(New mydelegate(AddressOf Command_handler1), SerialPort2.ReadExisting)
    End Sub
    Private Sub CmdKg_Click(sender As System.Object, e As System.EventArgs) Handles CmdKg.Click
        Try                                                     'In case the Scale is disconnected
            ' ScaleCommand holds hex byte values separated by commas. For example "1F,2B" sends
            ' byte 31 and then byte 43, and only the first two entries are written.
            If ComPort1.Text <> "" And ScaleCommand.Text <> "" Then
                ' The port is closed first because PortName cannot be changed while the port is
                ' open.
                SerialPort2.Close() : SerialPort2.Dispose()
                SerialPort2.PortName = ComPort1.Text
                If SerialPort2.IsOpen = False Then SerialPort2.Open()
                Dim Cmd() As String = ScaleCommand.Text.Split(",")
                Dim Cmd1 As Integer = System.Convert.ToInt32(Cmd(0), 16)
                SerialPort2.Write(New Byte() {Cmd1}, 0, 1)            'Convert a Hex number to integer
                Dim Cmd2 As Integer = System.Convert.ToInt32(Cmd(1), 16)
                SerialPort2.Write(New Byte() {Cmd2}, 0, 1)            'Convert a Hex number to integer
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On any failure, such as an unplugged scale or bad hex, the message is shown and the
            ' port is closed again.
            SerialPort2.Close() : SerialPort2.Dispose()
        End Try

    End Sub

    Private Sub Parts_MouseDown(sender As Object, e As MouseEventArgs) Handles Parts.MouseDown
        ' Also raises the form's own MouseDown event. A Shift+left click hands Parts to
        ' Change_CheckedListBox.
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As System.EventArgs) Handles Label1.Click, Label8.Click
        ' FrmCME1 is modal, so PartCode and PartName are reloaded only after it closes, with the
        ' same query as Me_Load, to show any changes made there.
        Dim Dlg As New FrmCME1
        Dlg.ShowDialog(Me)
        Read_Text_Where(PartCode, "ACC_T", "NumDoc", " Where T_UUID = '-111'")
        Read_Text_Where(PartName, "ACC_T", "Note", " Where T_UUID = '-111'")
    End Sub
End Class
