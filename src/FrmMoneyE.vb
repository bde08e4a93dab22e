''' <summary>
''' Edits the money rows stored in Stock_D for the current T_UUID: CodeB 'AA' when the form's Tag is
''' "Stock_F" and 'BB' when it is "ACC_D". In history mode every Stock_D row is shown and Save stays
''' off. Ref copies the rows into three grid columns (Money, Type, SolM), and edits go through two
''' overlay editors placed over the current cell: ACombo1 for column 0 and Text1 for the others.
''' Activation_Item records the edited cell in LastCol/LastRow, and PSetCellValue writes the
''' editor's text back there, looking column-0 entries up in ACC_Y through Check_Wafa. Editor text
''' changes set IsChanged, Majed turns that into the Save button's state, S_Save replaces the stored
''' rows with the grid's rows, and Sub_Exit, FormClosing and the SExit/Ok flags decide whether the
''' form prompts and closes.
''' </summary>
Public Class FrmMoneyE
    ''' <summary>
    ''' Set to False by S_Save when Check_Sync stops the save or a step fails, so Sub_Exit leaves
    ''' the form open.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' True when the form may close without another prompt; FormClosing cancels the close while it
    ''' is False, and Sub_Exit copies Ok into it after a save attempt.
    ''' </summary>
    Dim SExit As Boolean

    ''' <summary>
    ''' Scratch DataSet shared by Ref's Stock_D load and Check_Wafa's ACC_Y lookup; each caller
    ''' clears it after copying the rows out.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Set by the first editor text change or an F8 row delete, and cleared only when S_Save
    ''' reaches its end; Majed reads it to enable Save.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open; DG_CellClick checks it to commit the pending edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the cell an editor was opened on, so PSetCellValue writes back
    ''' there even after the grid's current cell has moved.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer

    ''' <summary>
    ''' Form-level index that the KeyDown handlers use to hold CCell's result; the loops declare
    ''' their own i and leave this one alone.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Titles the three columns from TConstants04, which Me_Load fills before Ref calls this; Money
    ''' stretches to fill while Type and SolM stay 80 pixels wide.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).HeaderText = TConstants04(2)
            .Columns(1).HeaderText = TConstants04(3)
            .Columns(2).HeaderText = TConstants04(5)
            .Columns(1).Width = 80
            .Columns(2).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the database: clears every row, loads this form's Stock_D rows, then
    ''' numbers the row headers from 1.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            Me.Text = TConstants04(0) & " ..."
            CmdSave.Text = LCommand(3)
            CmdExit.Text = LCommand(1)
            ' The upper bound is evaluated once, so removing index 0 RowCount times empties the
            ' grid.
            For i As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' Tag picks the CodeB filter, "Stock_F" reading 'AA' rows and "ACC_D" reading 'BB'
            ' rows, both for the current T_UUID and ordered by Money.
            If OpenHistory = False Then
                If Me.Tag = "Stock_F" Then
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'AA' Order By [Money]", "Stock_D", DS)
                    DG_Size()
                Else
                    If Me.Tag = "ACC_D" Then
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'BB' Order By [Money]", "Stock_D", DS)
                        DG_Size()
                    End If
                End If
            Else
                ' History mode reads through Read_To_His_DataSet with no NumInv or CodeB filter.
                Read_To_His_DataSet("SELECT * FROM [Stock_D] Order By [Money]", "Stock_D", DS)
                DG_Size()
            End If
            ' Each Stock_D row adds one grid row and fills Money, Type and SolM as text in columns
            ' 0, 1 and 2.
            For i As Integer = 0 To DS.Tables("Stock_D").Rows.Count - 1
                .RowCount += 1
                .Item(0, i).Value = DS.Tables("Stock_D").Rows(i)("Money").ToString
                .Item(1, i).Value = DS.Tables("Stock_D").Rows(i)("Type").ToString
                .Item(2, i).Value = DS.Tables("Stock_D").Rows(i)("SolM").ToString
            Next
            For i As Integer = 0 To .RowCount - 1
                .Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Writes a committed editor value into the grid. A non-empty column-0 value is looked up in
    ''' ACC_Y by Money with single quotes doubled, and the first match fills the whole row, Type
    ''' coming from RMoney. With no match the row stays as it was and the typed text is dropped. An
    ''' empty column-0 value, or a value for any other column, is stored trimmed, so clearing Money
    ''' leaves a row that S_Save skips.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(0, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible to cell (Col, Row) and hides it; with no editor
    ''' visible only bDoNotEdit is cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 2 Then
                    ' SolM is kept numeric: Val reads the leading number and a zero result becomes
                    ' 1, so "3x" gives 3 while "", "0" or "abc" give 1.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    If Val(.Item(Col, Row).Value) = 0 Then
                        .Item(Col, Row).Value = 1
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible = True Then
                    Check_Wafa(ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an overlay editor on the current cell: A = 1 shows ACombo1, A = 2 shows Text1, and any
    ''' other value only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                ' GetCellDisplayRectangle is relative to the grid, so DG.Left and DG.Top are added
                ' to place the editor in the grid's parent coordinates.
                Dim oRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Then
                    ' Money entries are limited to 25 characters; Text1 below takes 10.
                    ACombo1.MaxLength = 25
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = oRectangle.Left + DG.Left
                ACombo1.Top = oRectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        Else
            If A = 2 Then
                With DG.CurrentCell
                    Dim oRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text1.MaxLength = 10
                    Text1.Size = DG.CurrentCell.Size
                    Text1.Left = oRectangle.Left + DG.Left
                    Text1.Top = oRectangle.Top + DG.Top
                    Text1.BackColor = DG.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts editing from a key on the grid. F2 (Chr(0)) opens the editor with the cell's current
    ''' value and the caret at its end. Any other key opens an empty editor and replays that key
    ''' into it through SendKeys, so the first typed character is kept.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape never open an editor. Chr(0) is F2, which DG_KeyDown
        ' passes in.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' Read_SMoney fills ACombo1 before it is shown for column 0; the other columns
                    ' use Text1.
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' Sent after the editor has focus, so End puts the caret after the existing value.
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ("")
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ("")
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unless Check_Sync(True) stops it, the rows for T_UUID and this form's CodeB are deleted and
    ''' each grid row with a non-empty Money is inserted again, so the stored set ends up matching
    ''' the grid with blank-Money rows dropped.
    ''' </summary>
    Private Sub S_Save()
        ' A runtime error in any step stops the save at SaveFailed: it is reported, Ok is False and
        ' IsChanged stays set, so the form is not taken as saved and Exit after Yes keeps it open.
        On Error GoTo SaveFailed
        If Check_Sync(True) = True Then
            Ok = False
        Else
            Me.Cursor = Cursors.WaitCursor
            Last_UUID_History = T_UUID
            Open_Net()
            History_Check(35, tTPay, tNoInv, "")
            If Me.Tag = "Stock_F" Then
                ' Uses the same CodeB filter as Ref, so the other form's rows for this T_UUID are
                ' not deleted.
                DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'AA'", tTPay, tNoInv, 0, False)
            Else
                If Me.Tag = "ACC_D" Then
                    DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'BB'", tTPay, tNoInv, 0, False)
                End If
            End If
            With DG
                For i As Integer = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" Then
                        If Me.Tag = "Stock_F" Then
                            ' Every row gets an empty CodeA, UPrice 0 and F_Date formatted with
                            ' S_Date; SolM goes in unquoted as Val of column 2, so a non-numeric
                            ' cell stores 0.
                            DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                                        "'" & T_UUID & "', " & _
                                        "'', " & _
                                        "'AA', " & _
                                        "'" & Format(F_Date, S_Date) & "', " & _
                                        "0, " & _
                                        "'" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', " & _
                                        Val(.Item(2, i).Value) & "," & _
                                        " '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                        Else
                            If Me.Tag = "ACC_D" Then
                                DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                                            "'" & T_UUID & "', " & _
                                            "'', " & _
                                            "'BB', " & _
                                            "'" & Format(F_Date, S_Date) & "', " & _
                                            "0, " & _
                                            "'" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', " & _
                                            Val(.Item(2, i).Value) & "," & _
                                            " '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                            End If
                        End If
                    End If
                Next
            End With
            ' Reached only when every step succeeded; Majed then disables Save until the next
            ' change.
            IsChanged = False
            Majed()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' Save is enabled only with unsaved changes, permission 140 from Users_CheckL and OpenHistory
    ''' off.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            CmdSave.Enabled = Users_CheckL(140) And OpenHistory = False
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' With Save enabled and Users_Check(3) True, asks Yes/No/Cancel. Cancel returns without
    ''' closing, No closes without saving, and Yes saves first and closes only if Ok is still True.
    ''' Otherwise the form closes directly. SExit is set before Me.Close so FormClosing lets the
    ''' close through without prompting again.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Ek As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If Ek = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Ek = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Reset before Sub_Exit, which sets it again on every path but Cancel.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled; F12 goes through the Exit button and so through
        ' Sub_Exit.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Constants are read before Ref, which titles the form and columns from them.
        Read_TConstants(4)
        Ref()
        Majed()
        ' Handlers are attached after Ref and Majed, so loading flags no change; afterwards a text
        ' or selection change in any TextBox or ComboBox, including filling an editor with a
        ' cell's value, can set IsChanged.
        For Each T In GetAllControls(Me.Controls)
            If TypeOf T Is TextBox Then
                AddHandler DirectCast(T, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(T, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf T Is ComboBox Then
                AddHandler DirectCast(T, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(T, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(T, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub

    ''' <summary>
    ''' A close not begun by Sub_Exit, such as the window's close box, runs the same prompt; the
    ''' close is cancelled unless SExit ended True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first change after load or save updates the button; later calls find IsChanged
    ''' already set.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits and moves on: CCell gives the next column in the row, or -1, in which case the
    ''' cursor goes to the next row at the CCell(DG, -1) column. Escape hides the editor without
    ''' writing. Up and Down commit, focus the grid and send it the arrow so its current row moves.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    Text1.Visible = False
                    .Focus()
                Case Keys.Up
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Up}")
                Case Keys.Down
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown; arrow keys are left to the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    ACombo1.Visible = False
                    .Focus()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Grid shortcuts, ignored on an empty grid: F2 edits the current value, F4 opens the Money
    ''' combo on column 0, F8 deletes the current row and marks the form changed, and Enter moves
    ''' like the editors' Enter.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(0, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F8 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' Suppressing the key press means no KeyPress event follows this Enter.
                    e.SuppressKeyPress = True
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = DG.Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Double-clicking a Money cell opens the combo with the cell's value, as F4 does.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        On Error Resume Next
        With DG
            If .CurrentCell.ColumnIndex = 0 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(0, .CurrentRow.Index).Value
            End If
        End With
    End Sub
    ''' <summary>
    ''' By the time CellClick runs the grid's current cell is already the clicked one, so a pending
    ''' edit is committed to LastCol/LastRow, the cell it was opened on.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        On Error Resume Next
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Every character typed on the grid goes to pEditGrid, which opens the editor for the current
    ''' column.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the grid-wide colors, cyan rows alternating with white, on each formatting call.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
