' Loads, edits and saves, in an unbound grid, the Stock_D rows tied to the current T_UUID and
' tCode with CodeA 'BB' and UPrice 0, showing each row's Money, Date and SolM. When OpenHistory is
' set, it shows every Stock_D row from the history store instead. Cells are not edited in place: a
' typed key, F2, F4 or a double-click places one of three floating editors over the cell (ACombo1
' for column 0, TDate for column 1, Text1 for column 2). Enter, an arrow key or a grid click then
' writes the editor's value back through PSetCellValue. Saving deletes the matching rows,
' reinserts every filled grid row and flags the Stock_B record, while IsChanged, NewEdit and SExit
' decide when Save is enabled and whether closing needs a prompt.
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data
Imports System.Windows

Public Class FrmBMA2
    ''' <summary>
    ''' Result of the last save attempt; Sub_Exit copies it into SExit, so a failed save keeps the
    ''' form open.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' True once closing is allowed; FormClosing cancels the close while it is False, and a True
    ''' value also stops FormClosing from prompting again when Sub_Exit itself calls Close.
    ''' </summary>
    Dim SExit As Boolean
    Private DS As New DataSet
    ''' <summary>
    ''' Set from outside the form; Majed enables Save only when this is True.
    ''' </summary>
    Public NewEdit As Boolean
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while a floating editor is open over a cell, so a grid click commits that editor's
    ''' value first.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Set only around the F2 call in DG_KeyDown; Keys.F2 is 113, the same code as the character
    ''' 'q', so this flag is what lets pEditGrid tell F2 from a typed q.
    ''' </summary>
    Dim bF2Key As Boolean = False
    ''' <summary>
    ''' Column and row of the cell the open editor was placed on; commits go there even after the
    ''' grid's current cell has moved.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Shared counter, used by the loops in Ref and S_Save and as the CCell result in the key
    ''' handlers.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Applies the texts from TWarehouses01 and LCommand to the caption, headers and buttons, fixes
    ''' columns 1 and 2 at 90 and 70 pixels, and lets column 0 take the remaining width.
    ''' </summary>
    Private Sub DG_Size()
        Me.Text = TWarehouses01(95)
        DG.Columns(0).HeaderText = TWarehouses01(53)
        DG.Columns(1).HeaderText = TWarehouses01(96)
        DG.Columns(2).HeaderText = TWarehouses01(24)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 70
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Private Sub Ref()
        ' Errors are skipped, so a Date value that cannot be converted leaves that cell empty
        ' while loading goes on; the grid is cleared by removing the first row once per existing
        ' row.
        On Error Resume Next
        With DG
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            If OpenHistory = False Then
                ' This filter matches the one S_Save deletes with, so the grid shows exactly the
                ' rows a save replaces.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & T_UUID & "' And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & tCode & "' Order By [Date], [Money]", "Stock_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_D] Order By [Date], [Money]", "Stock_D", DS)
            End If
            DG_Size()
            ' RowCount grows by one before row i is filled so the row exists; DoEvents keeps the
            ' window responsive on long lists.
            For i = 0 To DS.Tables("Stock_D").Rows.Count - 1
                .RowCount += 1
                System.Windows.Forms.Application.DoEvents()
                .Item(0, i).Value = DS.Tables("Stock_D").Rows(i)("Money").ToString
                ' Dates become yyyy/MM/dd text, the same format PSetCellValue writes from TDate,
                ' so later code can convert them back with CType.
                .Item(1, i).Value = Format(CType(DS.Tables("Stock_D").Rows(i)("Date").ToString, Date), "yyyy/MM/dd")
                .Item(2, i).Value = DS.Tables("Stock_D").Rows(i)("SolM").ToString
            Next
            ' Twenty blank rows are added for new entries; S_Save skips rows left blank.
            .RowCount += 20
            ' Emptying the DataSet lets the next read start from no rows.
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Column 0 only accepts a name that exists in Stock_V; an unknown or empty name leaves the
    ''' cell's old value. Other columns get the text trimmed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                ' Apostrophes are doubled so the name stays inside the SQL string literal.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & TextValue.Replace("'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col <> 0 Then
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits the visible editor into the given cell and hides it; column 2 goes through Val, so
    ''' "12.5" stores 12.5 and "abc" stores 0.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 2 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        ' The open-editor flag is cleared even when no editor was visible.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' A is 1 for ACombo1 (up to 25 characters), 2 for Text1 (up to 9 characters) and 3 for TDate;
    ''' any other value only records the cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        With DG
            bDoNotEdit = True
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            If A = 1 Then
                With .CurrentCell
                    Dim rect As Rectangle = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ACombo1.MaxLength = 25
                    ACombo1.Size = .Size
                    ' Left is measured from the grid's right edge: a grid 400 wide with a cell at
                    ' rect.Left 10 and width 90 puts the editor 300 pixels in from the grid's left
                    ' side.
                    ACombo1.Left = .DataGridView.Width - rect.Width - rect.Left + .DataGridView.Left
                    ACombo1.Top = rect.Top + .DataGridView.Top
                    ACombo1.BackColor = .Style.BackColor
                    ACombo1.ForeColor = .Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With .CurrentCell
                    Dim rect As Rectangle = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text1.MaxLength = 9
                    Text1.Size = .Size
                    Text1.Left = .DataGridView.Width - rect.Width - rect.Left + .DataGridView.Left
                    Text1.Top = rect.Top + .DataGridView.Top
                    Text1.BackColor = .Style.BackColor
                    Text1.ForeColor = .Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With .CurrentCell
                    Dim rect As Rectangle = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate.Size = .Size
                    TDate.Left = .DataGridView.Width - rect.Width - rect.Left + .DataGridView.Left
                    TDate.Top = rect.Top + .DataGridView.Top
                    TDate.BackColor = .Style.BackColor
                    TDate.ForeColor = .Style.ForeColor
                    TDate.Visible = True
                    TDate.Focus()
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Enter (13) and Escape (27) are ignored here; every other key opens the editor that matches
    ''' the column.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' F2 keeps the cell's current value and sends End so the caret sits after it; the
                ' date picker gets no End.
                If Asc(KeyCode) = 113 And bF2Key Then ' F2
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = CType(.Item(Col, Row).Value, Date)
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    ' Any other key opens an empty editor and replays the key through Key_Text and
                    ' SendKeys, so typing starts a new value with that character; column 1 shows
                    ' the stored date, or today's date when the cell is empty.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = CType(.Item(Col, Row).Value, Date)
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Check_Sync(True) returning True stops the save before anything is touched.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        Last_UUID_History = T_UUID
        Ok = False
        History_Check(31, tCode, "", tName)
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' All matching rows are deleted first and every qualifying grid row is inserted again, so
        ' rows removed with F8 disappear from the table.
        DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & tCode & "'", tCode, "", 0, False)
        With DG
            For i = 0 To .RowCount - 1
                ' A row is written only when it has a name and column 2 has a nonzero Val; blank
                ' cells count as empty because Nothing equals "" in VB comparisons.
                If .Item(0, i).Value <> "" And Val(.Item(2, i).Value) <> 0 Then
                    If .Item(1, i).Value = "" Then
                        ' A row without a date gets today's date, which is also written back to
                        ' the grid.
                        TDate.Value = Now.Date
                        .Item(1, i).Value = Format(TDate.Value, "yyyy/MM/dd")
                    End If
                    ' Err is cleared before each insert so that, under On Error Resume Next,
                    ' Err.Number reflects only that insert.
                    Err.Clear()
                    DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & T_UUID & "', 'BB', '" & tCode & "', '" & Format(CType(.Item(1, i).Value, Date), S_Date) & "', 0, '" & CStr(.Item(0, i).Value).Replace("'", "''") & "', " & Val(.Item(2, i).Value) & ", ''", tCode, "", 0, False)
                    If Err.Number <> 0 Then
                        ' A row whose values can't be read (such as its date) is reported and stops
                        ' the save: Ok stays False and IsChanged is kept.
                        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                        Ok = False
                        Close_Net()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    ' Here Ok means at least one row was inserted, which chooses the SolRet value
                    ' below.
                    Ok = True
                End If
            Next
            ' SolRet becomes 1 on the Stock_B record when any row was saved, and 0 when none was.
            If Ok = True Then
                DataUpDate("Stock_B", "[SolRet] = 1", " Where [Code] = '" & tCode & "'", tCode, "", 0, False)
            Else
                DataUpDate("Stock_B", "[SolRet] = 0", " Where [Code] = '" & tCode & "'", tCode, "", 0, False)
            End If
        End With
        IsChanged = False
        ' After a completed save, Ok is True whatever the row count, so Sub_Exit lets the form
        ' close.
        Ok = True
        Call Majed()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Save is enabled only when something changed and NewEdit allows it.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
    End Sub
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Asks before closing when Save is enabled and Users_Check(3) is True; style 35 is Question
    ''' plus YesNoCancel. Cancel keeps the form open, Yes saves and closes only if the save
    ''' succeeded, and No closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(17), 35, STitle)
            Select Case Result
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case Else
                    Ok = True
                    Me.Cursor = Cursors.WaitCursor
                    If Result = MsgBoxResult.Yes Then
                        S_Save()
                    End If
                    Me.Cursor = Cursors.Default
                    SExit = Ok
                    If Ok = True Then Me.Close()
            End Select
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' SExit starts False for each exit attempt, so a cancelled prompt leaves closing blocked.
        SExit = False
        Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves when Save is enabled, and F12 exits.
    ''' </summary>
    Private Sub Me_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Majed runs before any handler is attached, so Save starts disabled; afterwards each text
    ''' box, combo box and date picker from GetAllControls reports edits through SomethingChanged.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        Call Ref()
        Majed()
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is ComboBox Then
                AddHandler CType(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler CType(C, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close not started by Sub_Exit, such as the window's close box, runs the same prompt
        ' here, and the close is cancelled unless Sub_Exit allowed it.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first edit marks the form changed and calls Majed; later events do nothing.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Call Majed()
        End If
    End Sub
    ''' <summary>
    ''' On Enter, the editor is committed and the cursor moves on; when CCell returns -1 for the
    ''' current column, it moves to the next row at the column CCell gives for -1, and an empty
    ''' column 0 there is copied from the row above. Escape hides the editor without writing, and Up
    ''' or Down commit first and then pass the arrow to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    Call PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    Text1.Visible = False
                    DG.Focus()
                Case Keys.Up
                    Call PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    SendKeys.Send("{Up}")
                Case Keys.Down
                    Call PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Enter and Escape are handled as in Text1_KeyDown; arrow keys stay with the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    Call PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    ACombo1.Visible = False
                    DG.Focus()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Enter and Escape are handled as in Text1_KeyDown; arrow keys stay with the picker.
    ''' </summary>
    Private Sub TDate_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        With DG
            Select Case e.KeyCode
                Case Keys.Enter
                    Call PSetCellValue(LastCol, LastRow)
                    DG.Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    TDate.Visible = False
                    DG.Focus()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' F2 edits keeping the value, F3 copies the cell above (not on the first row), F4 opens the
    ''' name or date editor, F8 deletes the current row, and Enter moves on as in Text1_KeyDown.
    ''' </summary>
    Private Sub DG_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                With DG
                    bF2Key = True
                    ' Chr(Keys.F2) is Chr(113), which is why bF2Key must be set around this call.
                    pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Key = False
                End With
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    ' An empty date leaves the picker on the date it last held, unlike F2 and
                    ' typing, which use today.
                    TDate.Value = TDate.Value
                Else
                    TDate.Value = CType(DG.Item(1, DG.CurrentRow.Index).Value, Date)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' Removing a row changes only the grid; the table follows on the next save.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press keeps Enter from reaching DG_KeyPress and pEditGrid.
                e.SuppressKeyPress = True
                With DG
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = .Item(0, .CurrentRow.Index - 1).Value
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                End With
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the name or date editor with the cell's current value; column 2 has no
    ''' double-click editor.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(0, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = TDate.Value
                Else
                    TDate.Value = CType(.Item(1, .CurrentRow.Index).Value, Date)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' A click while an editor is open commits it to the cell it was opened on, not to the clicked
    ''' cell.
    ''' </summary>
    Private Sub DG_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then
            Call PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        With DG
            pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub
    ''' <summary>
    ''' The grid's colours are set on every formatting pass, giving alternating cyan and white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    ''' <summary>
    ''' Typed apostrophes are discarded in both Text1 and ACombo1.
    ''' </summary>
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ACombo1.KeyPress, Text1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
