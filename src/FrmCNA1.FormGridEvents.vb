' Handles this form's events: loading lookup lists on open, confirming a save before closing,
' editing cells in two grids from the keyboard, looking up account names from codes, and reading a
' reply from a device on a serial port. Closing goes through Sub_Exit, which sets the shared SExit
' flag that FormClosing reads to decide whether to cancel. Grid editing shares LastCol, LastRow
' and bDoNotEdit with pEditGrid and PSetCellValue, with Text1 serving DG1 and Text2 serving DG2.
' The serial reply arrives off the UI thread and is passed to Command_handler1 through
' BeginInvoke.
Imports System.IO.Ports
Imports System.Drawing.Imaging
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NumRec is saved in T_NumRec and restored afterwards, so the card is read for the chosen user
    ''' while the form's own NumRec stays unchanged; List_Id is indexed by the List1 selection, so
    ''' the two lists must hold matching rows.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim F As New FrmUserA
        If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            T_NumRec = NumRec
            F.List_Id.SelectedIndex = F.List1.SelectedIndex
            NumRec = F.List_Id.Items(F.List_Id.SelectedIndex)
            Read_Card()
            NumRec = T_NumRec
        End If
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' OkCancel (1) plus AbortRetryIgnore (2) gives 3, the value of YesNoCancel, so the box
            ' offers Yes, No and Cancel.
            Dim S As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            ' Cancel leaves SExit as it was, so a close coming from FormClosing stays cancelled.
            If S = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If S = vbYes Then S_Save()
            Cursor = Cursors.Default
            ' No skips the save and closes; after Yes the form closes only if Ok is still True
            ' once S_Save returns.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is cleared first so Sub_Exit prompts; when it closes the form, FormClosing then
        ' sees SExit True and does not prompt again.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Fills the lookup controls. PartCode and PartName come from the ACC_T row whose T_UUID is
    ''' '-111'.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(1)
        C_Labels()
        Read_Text_Where(PartCode, "ACC_T", "NumDoc", " Where T_UUID = '-111'")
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
        Read_Users()
        ' Requires Read_Users to leave at least one item in Users_List; setting index 0 on an
        ' empty list raises an exception.
        Users_List.SelectedIndex = 0
        ' Every nested TextBox and ComboBox returned by GetAllControls gets Field_KeyPress for its
        ' KeyPress event.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler CType(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler CType(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from anywhere but CmdExit arrives with SExit False and runs the prompt; the
        ' close is cancelled unless Sub_Exit set SExit to True.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub Loading_Logo()
        Dim Img As Bitmap = Nothing
        Cmd_Del.Enabled = False
        ' The image is copied into a new Bitmap and the loaded one is disposed, so the file is not
        ' held open; if loading throws, Cmd_Del stays disabled.
        Using OldImage As System.Drawing.Image = System.Drawing.Image.FromFile(Users_LogoFile)
            Img = New Bitmap(OldImage)
        End Using
        If Img IsNot Nothing Then
            Logo.Image = Img
            Cmd_Del.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the format list for the chosen decimal count: a blank entry and "#,###", then for 1
    ''' to 5 three patterns in which # marks optional digits and 0 required ones. With "2",
    ''' "#,##0.00" shows 1234.5 as "1,234.50", while "#,###.##" shows 0.5 as ".5". Any other value
    ''' leaves only the first two entries.
    ''' </summary>
    Private Sub Digits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Digits.SelectedIndexChanged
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
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code2.TextChanged, Code3.TextChanged, Code1.TextChanged, Code4.TextChanged, Code13.TextChanged, Code5.TextChanged, Code7.TextChanged, Code6.TextChanged, Code8.TextChanged, Code9.TextChanged, Code10.TextChanged, Code11.TextChanged, Code12.TextChanged, Code14.TextChanged, Code16.TextChanged, Code15.TextChanged, Code18.TextChanged, Code17.TextChanged
        On Error Resume Next
        ' The name box is found from characters 5 and 6 of the sender's name: "Code13" gives "13"
        ' and so SCode13, while "Code2" gives "2" and so SCode2. If no such control exists, On
        ' Error Resume Next skips the text assignments.
        Dim oControl As Object = Me.Controls.Find("SCode" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            ' Single quotes in the code are doubled for the SQL literal. The Name of the first
            ' matching row is shown, or blank when there is none.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                oControl.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                oControl.Text = ""
            End If
            ' The table is cleared so the next lookup does not find rows left over from this one.
            DS.Tables("ACC_A").Clear()
        Else
            oControl.Text = ""
        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown, Code3.KeyDown, Code1.KeyDown, Code4.KeyDown, Code13.KeyDown, Code5.KeyDown, Code7.KeyDown, Code6.KeyDown, Code8.KeyDown, Code9.KeyDown, Code10.KeyDown, Code11.KeyDown, Code12.KeyDown, Code14.KeyDown, Code16.KeyDown, Code15.KeyDown, Code18.KeyDown, Code17.KeyDown
        On Error Resume Next
        ' F4 opens the FrmALA01 picker with the current text placed in tCode. On OK or Yes, column
        ' 1 of the picked row is written back, which raises TextChanged and fills in the name.
        If e.KeyCode = Keys.F4 Then
            Dim F As New FrmALA01
            tCode = sender.text
            Dim R As Integer = F.ShowDialog(Me)
            If R = Windows.Forms.DialogResult.OK Or R = Windows.Forms.DialogResult.Yes Then
                sender.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the edit to the cell it was opened on, then moves to the column
                ' CCell returns; -1 means go to the next row, at the column CCell returns for -1.
                ' On the last row, Rows(index + 1) raises and On Error Resume Next skips the move.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without committing the edit.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then resend the arrow key to the grid so the grid
                ' moves the row.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(0) opens the editor with no starting character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling, so the same column walk
                ' as Text1_KeyDown is used.
                e.SuppressKeyPress = True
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
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A pending edit is committed to LastCol and LastRow, the cell that was being edited, not
        ' the cell just clicked.
        If bDoNotEdit Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount = 0 OrElse DG1.CurrentCell Is Nothing Then Exit Sub
        ' The typed character is passed so the editor opens starting with it.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Same steps as Text1_KeyDown, but for Text2 and DG2.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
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
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same as DG1_KeyDown, but for DG2.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Commits a pending DG2 edit to the cell it was opened on.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        ' Opens the DG2 editor with the typed character once the grid has a current cell.
        If DG2.RowCount = 0 OrElse DG2.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting, DG2.CellFormatting
        ' This runs for every formatted cell and sets the same grid-wide colours each time: DG1
        ' rows alternate cyan and white, DG2 rows light blue and white.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG2.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' The signature matches Command_handler1, so BeginInvoke can pass the received string to it.
    ''' </summary>
    Delegate Sub mydelegate(ByVal S As String)
    Private Sub Command_handler1(ByVal Command_String As String)
        On Error Resume Next
        ' An empty read and a lone ACK character (Chr(6)) are ignored, leaving the port open for
        ' the real reply.
        If Command_String = "" Or Command_String = Chr(6) Then
            Exit Sub
        End If
        ' Only this first chunk is shown; the port is closed afterwards, so a new reading needs
        ' CmdKg again.
        CmdLine.Text = Command_String
        SerialPort2.Close()
        SerialPort2.Dispose()
    End Sub
    Private Sub SerialPort2_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort2.DataReceived
        On Error Resume Next
        ' DataReceived runs on a background thread; ReadExisting returns only what is buffered at
        ' that moment, and BeginInvoke queues the display on the UI thread without waiting.
        Dim Command_String As String = SerialPort2.ReadExisting
        Dim d As New mydelegate(AddressOf Command_handler1)
        Me.BeginInvoke(d, New Object() {Command_String})
    End Sub
    Private Sub CmdKg_Click(sender As Object, e As EventArgs) Handles CmdKg.Click
        Try
            If (ComPort1.Text <> "" And ScaleCommand.Text <> "") Then
                ' The port is closed first because PortName cannot be changed while it is open.
                SerialPort2.Close()
                SerialPort2.Dispose()
                SerialPort2.PortName = ComPort1.Text
                If Not (SerialPort2.IsOpen = True) Then
                    SerialPort2.Open()
                End If
                ' ScaleCommand holds comma-separated hex bytes and only the first two are sent:
                ' "1B,70" sends 27 and then 112. Fewer than two fields, or a value above FF,
                ' raises an error that the Catch below reports.
                Dim Data() As String = ScaleCommand.Text.Split(",")
                Dim B1 As Integer = System.Convert.ToInt32(Data(0), 16)
                SerialPort2.Write(New Byte() {CByte(B1)}, 0, 1)
                Dim B2 As Integer = System.Convert.ToInt32(Data(1), 16)
                SerialPort2.Write(New Byte() {CByte(B2)}, 0, 1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            SerialPort2.Close()
            SerialPort2.Dispose()
        End Try
    End Sub

    Private Sub Parts_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Parts.MouseDown
        ' The form's own OnMouseDown is raised as well; Shift with the left button passes the list
        ' to Change_CheckedListBox.
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(CType(sender, CheckedListBox))
            End If
        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click, Label8.Click
        Dim F As New FrmCMA1
        F.ShowDialog(Me)
        ' PartCode and PartName are read again in the same way as on load, so changes made in
        ' FrmCMA1 show up.
        Read_Text_Where(PartCode, "ACC_T", "NumDoc", " Where T_UUID = '-111'")
        Read_Text_Where(PartName, "ACC_T", "Note", " Where T_UUID = '-111'")
    End Sub

    Private Sub Label45_Click(sender As Object, e As EventArgs) Handles Label45.Click
        ' FrmCMA2 opens only when ELVIZA22 is True.
        If ELVIZA22 Then
            ' Nothing on this form is re-read after FrmCMA2 closes, unlike Label1_Click.
            Dim F As New FrmCMA2
            F.ShowDialog(Me)
        End If
    End Sub
  
End Class
