''' <summary>
''' Lets the user edit a list of Color, Type and Qty rows kept in the Stock_C table for the current
''' tCode and T_UUID, limited to rows with NumCode 0, empty Mensure and TPrice 'LOW'. Ref fills the
''' grid from that table, or from every Stock_C row of the history source when OpenHistory is set.
''' Cells are edited through ACombo1 or Text1, floated over the current cell by Activation_Item and
''' written back by PSetCellValue. S_Save deletes the matching rows and inserts one row per filled
''' grid line. IsChanged and NewEdit decide through Majed whether CmdSave is enabled, and Sub_Exit
''' uses that to ask about saving before the form closes.
''' </summary>
Public Class FrmBMA3
    ''' <summary>
    ''' Ok carries the result of S_Save back to Sub_Exit. SExit becomes True once closing is
    ''' allowed, and Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Private Ok As Boolean, SExit As Boolean
    ''' <summary>
    ''' Shared by every query in the form. Each reader fills a named table here, and the caller
    ''' clears it right after use, so the tables stay defined but empty between calls.
    ''' </summary>
    Private DS As DataSet = New DataSet
    ''' <summary>
    ''' Sets the caption and the header texts from the TWarehouses01 and LCommand lists. Columns 1
    ''' and 2 get fixed widths and column 0 takes whatever width is left.
    ''' </summary>
    Private Sub DG_Size()
        Text = TWarehouses01(97)
        DG.Columns(0).HeaderText = TWarehouses01(53)
        DG.Columns(1).HeaderText = TWarehouses01(64)
        DG.Columns(2).HeaderText = TWarehouses01(22)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        '___________________________________________
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 70
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlQuote(ByVal Value As Object) As String
        Return Replace(CStr(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Reloads the grid from the database, then adds blank rows for new entries.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim n As Integer
        With DG
            ' Removes the first row once for each row present at the start, which empties the
            ' grid. Errors are skipped by On Error Resume Next.
            For n = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
        End With
        If OpenHistory = False Then
            ' Same filter that S_Save uses in its delete, so a save replaces exactly the set of
            ' rows loaded here.
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & SqlQuote(T_UUID) & "' And [NumCode] = 0 And [Mensure] = '' And [TPrice] = 'LOW' And [Code] = '" + SqlQuote(tCode) + "' Order By [Color]", "Stock_C", DS)
        Else
            ' In history mode every Stock_C row is read, with no code or UUID filter.
            Read_To_His_DataSet("SELECT * FROM [Stock_C] Order By [Color]", "Stock_C", DS)
        End If
        DG_Size()
        '___________________________________________
        For n = 0 To DS.Tables("Stock_C").Rows.Count - 1
            With DG
                .RowCount = .RowCount + 1
                Application.DoEvents()
                .Item(0, n).Value = DS.Tables("Stock_C").Rows(n)("Color").ToString
                .Item(1, n).Value = DS.Tables("Stock_C").Rows(n)("Type").ToString
                .Item(2, n).Value = DS.Tables("Stock_C").Rows(n)("Qty").ToString
            End With
        Next
        With DG
            ' Twenty empty rows give room to type new lines. S_Save skips them while their first
            ' two cells are blank.
            .RowCount = .RowCount + 20
        End With
        ' Clear empties the rows but keeps the Stock_C table, so the next lookup by name still
        ' succeeds.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Validates editor text before it reaches the grid. In column 0 the text is kept only when a
    ''' Stock_V row has that Name. In column 1 it is kept only when a Stock_A row for tCode matches
    ''' it as Type1, Type2 or GCode. When there is no match the cell keeps its old value. Any other
    ''' column gets the trimmed text as is.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlQuote(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then .Item(0, Row).Value = TextValue '_____________________ 
                DS.Clear()
            ElseIf Col = 1 Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" + SqlQuote(tCode) + "' And ([Type1] = '" & SqlQuote(TextValue) & "' Or [Type2] = '" & SqlQuote(TextValue) & "' Or [GCode] = '" & SqlQuote(TextValue) & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then .Item(1, Row).Value = TextValue '_____________________ 
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever editor is visible into the cell at Col and Row, hides it, and ends edit
    ''' mode. Text1 goes through Val, so "12abc" is stored as 12 and an empty box as 0.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val(Text1.Text)
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens the combo (A = 1) or the text box (A = 2) over the current cell. LastRow and LastCol
    ''' keep the target cell so the later commit writes there even after the selection moves.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        ' Activation TextBox and ACombo ON Grid
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        '___________
        If A = 1 Then
            ' The display rectangle is taken with cutOverflow True, so only the visible part of
            ' the cell is measured.
            Dim R As DataGridViewCell = DG.CurrentCell, Rectangle As Rectangle = DG.GetCellDisplayRectangle(R.ColumnIndex, R.RowIndex, True)
            If LastCol = 0 Then ' المستودع
                ACombo1.MaxLength = 25
            ElseIf LastCol = 1 Then    ' الوحدة
                ACombo1.MaxLength = 10
            End If
            '__________ ACombo1
            ACombo1.Size = DG.CurrentCell.Size
            ' Left is measured back from the grid's right edge. With the grid at Left 10 and Width
            ' 400, and a cell at 50 wide 90, Left becomes 400 - 90 - 50 + 10 = 270.
            ACombo1.Left = DG.Width - Rectangle.Width - Rectangle.Left + DG.Left
            ACombo1.Top = Rectangle.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then ' TextBox
            Dim R As DataGridViewCell = DG.CurrentCell, Rectangle As Rectangle = DG.GetCellDisplayRectangle(R.ColumnIndex, R.RowIndex, True)
            ' Quantity entries are limited to nine characters.
            Text1.MaxLength = 9
            '__________ Text1
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - Rectangle.Width - Rectangle.Left + DG.Left
            Text1.Top = Rectangle.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Maps a grid keystroke to opening the right editor. Column 0 uses a combo filled by
    ''' Read_Stock, column 1 a combo filled by Read_Type for tCode, and every other column Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' F2 opens the editor with the cell's value; any other key opens it empty and types the key
        On Error Resume Next
        ' While bF2Key is set, -1 stands in for the key code.
        Select Case If(bF2Key, -1, Asc(KeyCode))
            ' Enter and Escape open no editor.
            Case 13, 27
            ' -1 stands for F2 pressed in DG_KeyDown. The editor opens with the
            ' current value and the caret at the end.
            Case -1
                With DG
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_Type(ACombo1, tCode)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                End With
                SendKeys.Send("{End}")
            ' Any other key opens the editor empty and replays the key through SendKeys, so the
            ' typed character becomes the first one in the editor.
            Case Else
                With DG
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_Type(ACombo1, tCode)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End With
        End Select
    End Sub
    '________________________________________________________________
    '                   Saving Data
    '________________________________________________________________
    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True the save stops with Ok False, so Sub_Exit keeps the form
        ' open.
        If Check_Sync(True) = True Then
            Ok = False
            Return
        End If
        '_____________________________
        Last_UUID_History = T_UUID
        History_Check(32, tCode, "", tName)
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Clears any earlier error so the Err.Number test below only reflects the delete and the
        ' inserts.
        Err.Clear()
        DataDelete("Stock_C", " Where [NumCode] = 0 And [Mensure] = '' And [TPrice] = 'LOW' And [Code] = '" + SqlQuote(tCode) + "' And [C_UUID] = '" & SqlQuote(T_UUID) & "'", tCode, "", 0, False)
        With DG
            For n As Integer = 0 To .RowCount - 1
                ' Only rows with both Color and Type filled are stored. Qty is passed through Val
                ' and written unquoted, with UPrice and Total set to 0.
                If .Item(0, n).Value <> "" And .Item(1, n).Value <> "" Then
                    DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & SqlQuote(T_UUID) & "', 0, '" & SqlQuote(tCode) & "', '" & SqlQuote(tName) & "', '', '" & SqlQuote(.Item(0, n).Value) & "', '" & SqlQuote(.Item(1, n).Value) & "', " & Val(.Item(2, n).Value) & ", 'LOW', 0, 0", tCode, "", 0, False)
                End If
            Next
        End With
        ' On failure IsChanged stays True, so CmdSave keeps its state and the user can try again.
        If Err.Number <> 0 Then
            Ok = False
            Close_Net()
            Me.Cursor = Cursors.Default
            Return
        End If
        '_____________________________
        IsChanged = False
        Majed()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    '________________________________________________________________
    '               SomethingChanged
    '_______________________________________________________________
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' The save button is enabled only when something changed and NewEdit allows editing.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    '________________________________________________________________
    '                       To Save
    '________________________________________________________________
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '_______________________________________________________________
    '               Exit [Save Or Not]
    '_______________________________________________________________
    Public NewEdit As Boolean
    Private bDoNotEdit As Boolean = False
    Private bF2Key As Boolean = False
    Private LastCol As Integer, LastRow As Integer, i As Integer
    Private Sub Sub_Exit()
        ' The prompt appears only when there are unsaved changes and Users_Check(3) passes.
        ' Otherwise the form closes at once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Ans As Integer = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            ' Cancel leaves SExit False, so Me_FormClosing cancels the close.
            If Ans = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            ' On No, Ok stays True and the form closes without saving. On Yes it closes only if
            ' S_Save succeeded.
            If Ans = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resets SExit so Sub_Exit runs its checks. The Close it calls reaches Me_FormClosing with
        ' SExit True and goes through.
        SExit = False
        Sub_Exit()
    End Sub
    '
    '_______________________________________________________________
    '                   To Exit and Save, when you press F10
    '                   or F12
    '_______________________________________________________________
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while saving is enabled. F12 follows the same path as the exit button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    '_______________________________________________________________
    '                        Load
    '_______________________________________________________________
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The text lists must be read before Ref, because DG_Size takes the captions from them.
        Read_TWarehouses(1)
        Ref()
        Majed()
        ' Change handlers are added after the load and Majed, so only later typing in text boxes
        ' and combo boxes marks the form as changed.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler TryCast(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler TryCast(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler TryCast(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub
    '_______________________________________________________________
    '                       Form Close
    '_______________________________________________________________
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Catches closes from outside the exit button and routes them through the save prompt
        ' first.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    '_______________________________________________________________
    '               To SomethingChanged
    '_______________________________________________________________
    Private Sub SomethingChanged()
        ' Only the first change updates the button. Later ones leave it as it is.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    '
    '_______________________________________________________________
    '       To move to Cell Down, Up, Right, Left
    '_______________________________________________________________
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' Keys pressed in the floating text box, which commit the value and move the grid
        ' selection.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell takes the current column. When it returns -1, the selection moves to the
                ' next row, at the column CCell gives for -1, and a blank column 0 there is copied
                ' from the row above. Otherwise the selection moves to column i on the same row.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(0, DG.CurrentRow.Index).Value = "" Then
                        DG(0, DG.CurrentRow.Index).Value = DG(0, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without writing, so the cell keeps its value.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit first, then pass the arrow key to the grid so the selection moves
            ' a row.
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    '
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' Same Enter and Escape handling as Text1. Up and Down are left to the combo itself.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    '_______________________________________________________________
    '                   Grid [KeyDown_Event, _DoubleClick]
    '_______________________________________________________________
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Function keys on the grid: F2 edits the current value, F3 copies the value from the row
        ' above, F4 opens the list editor, F8 deletes the row, and Enter moves on.
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then  ' _____________________ To Edit Records (F2)
                ' bF2Key is set only for the duration of this call, which makes pEditGrid take its
                ' -1 branch.
                bF2Key = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Key = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Read_Type(ACombo1, tCode)
                Activation_Item(1)
                ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' Deleting a row counts as a change, since no text box event would report it.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True ' to stop sound
                ' Enter moves the selection with the same next-cell rule that the editors use.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(0, DG.CurrentRow.Index).Value = "" Then
                        DG(0, DG.CurrentRow.Index).Value = DG(0, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-clicking opens the list editor for columns 0 and 1 only. The quantity column
        ' needs typing.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_Type(ACombo1, tCode)
            Activation_Item(1)
            ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while an editor is open commits it to the cell it was opened for.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed on the grid goes to pEditGrid, which opens an editor unless the
        ' key is Enter or Escape.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the row colors to cyan with white alternating rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '_______________________________________________________________
    '                   Grid KeyPress Event
    '_______________________________________________________________
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress, _
        ACombo1.KeyPress
        ' Blocks the single quote in both editors, so it never reaches a cell.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
