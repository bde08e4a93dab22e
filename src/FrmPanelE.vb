''' <summary>
''' Shows the Panel table as an editable grid with columns for description, type, date, status and
''' limit, and writes the whole grid back to the table on save. Ref loads the rows and adds thirty
''' blank rows. Keystrokes, double-clicks and F2/F4 open one of three overlay editors (Text1,
''' ACombo1, TDate) over the current cell through pEditGrid and Activation_Item. Activation_Item
''' records the target cell in LastCol/LastRow. PSetCellValue later writes the editor's value to
''' that cell. S_Save deletes every Panel row and inserts one row per grid line that has a
''' description. Sub_Exit and FormClosing use Ok and SExit to decide whether to save and whether the
''' form may close.
''' </summary>
Public Class FrmPanelE
    ''' <summary>
    ''' SExit tells FormClosing that closing is allowed. Ok is set True before an exit-time save and
    ''' set False by S_Save when Check_Sync blocks it, so a blocked save keeps the form open.
    ''' </summary>
    Dim Ok As Boolean, SExit As Boolean
    ''' <summary>
    ''' Reused on every refresh, which is why Ref clears it after copying its rows into the grid.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' True while an overlay editor is open over a cell; DG_MouseClick uses it to commit the
    ''' pending value, and PSetCellValue or Escape resets it.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the cell an overlay editor was opened for, so the value lands there
    ''' even if the grid's current cell moves first; i is shared scratch for the key handlers.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer
    ''' <summary>
    ''' Fills the combo with only the two status entries; PSetCellValue blanks any other text typed
    ''' into a non-Type column.
    ''' </summary>
    Public Sub Read_SAlert(ByRef ACombo1 As ComboBox)
        ACombo1.Items.Clear()
        ACombo1.Items.Add(LOthers2(59)) 'فعال
        ACombo1.Items.Add(LOthers2(60)) 'غير فعال
    End Sub
    ''' <summary>
    ''' Column 5 exists only because Ref sets six columns; it has no header and is never filled or
    ''' saved, so it is hidden.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(5).Visible = False
            .Columns(1).Width = 150
            .Columns(2).Width = 100
            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the database: sets headers, empties existing rows, loads Panel
    ''' ordered by Number, then appends thirty blank rows for new entries and numbers every row
    ''' header from 1.
    ''' </summary>
    Private Sub Ref()
        Dim i As Integer
        On Error Resume Next
        With DG
            .ColumnCount = 6
            .Columns(0).HeaderText = TAdditional05(59) 'الوصف
            .Columns(1).HeaderText = TAdditional05(60) 'النوع
            .Columns(2).HeaderText = TAdditional05(61) 'التاريخ
            .Columns(3).HeaderText = TAdditional05(62) 'الحالة
            .Columns(4).HeaderText = TAdditional05(63) 'الحد
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Always removes index 0, so the loop clears as many rows as the grid held when it
            ' started.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            Call Read_To_DataSet("SELECT * FROM [Panel] Order By [Number]", "Panel", DS)
            DG_Size()
            For i = 0 To DS.Tables("Panel").Rows.Count - 1
                With DG
                    ' Rows are added one at a time, so grid row i matches dataset row i.
                    .RowCount += 1
                    .Item(0, i).Value = DS.Tables("Panel").Rows(i).Item("SDesc").ToString
                    .Item(1, i).Value = DS.Tables("Panel").Rows(i).Item("Type").ToString
                    ' Goes through CDate on the string form so the date shows as dd/MM/yyyy
                    ' whatever type the column returns.
                    .Item(2, i).Value = Format(CDate(DS.Tables("Panel").Rows(i).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(3, i).Value = DS.Tables("Panel").Rows(i).Item("SAlert").ToString
                    .Item(4, i).Value = DS.Tables("Panel").Rows(i).Item("Alert").ToString
                    Application.DoEvents()
                End With
            Next
            With DG
                ' Example: five stored records give 35 rows, headed 1 to 35.
                .RowCount += 30
                DS.Clear()
                For i = 0 To .RowCount - 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next i
            End With
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible into cell (Col, Row) and hides it. Only one
    ''' editor is visible at a time, so the If/ElseIf order decides nothing in practice.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Text1.Text
                Else
                    ' Every text-editor column except the description is stored as a number; for
                    ' example "12abc" becomes 12 and "abc" becomes 0.
                    .Item(Col, Row).Value = Val(Text1.Text)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                ' Column 1 takes any typed type. Other combo columns keep the text only if it
                ' matches one of the two Read_SAlert entries.
                If Col = 1 Then
                    .Item(Col, Row).Value = ACombo1.Text
                ElseIf ACombo1.Text = LOthers2(59) Or ACombo1.Text = LOthers2(60) Then
                    .Item(Col, Row).Value = ACombo1.Text
                Else
                    .Item(Col, Row).Value = ""
                End If
                ACombo1.Visible = False
            ElseIf TDate.Visible Then
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            End If
        End With
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' A selects the overlay: 1 combo, 2 text box, 3 date picker. Each is sized and coloured like
    ''' the current cell and placed at the cell's display rectangle shifted by the grid's Left/Top.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        Dim Rec As Rectangle
        Dim WCell As DataGridViewCell
        On Error Resume Next
        ' Set before anything else, so a click on the grid afterwards commits through
        ' DG_MouseClick.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG
                WCell = .CurrentCell
                Rec = .GetCellDisplayRectangle(WCell.ColumnIndex, WCell.RowIndex, True)
                ' A type can be up to 50 characters; the status combo is limited to 10.
                If LastCol = 1 Then
                    ACombo1.MaxLength = 50
                Else
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = .CurrentCell.Size
                ACombo1.Left = Rec.Left + .Left
                ACombo1.Top = Rec.Top + .Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG
                WCell = .CurrentCell
                Rec = .GetCellDisplayRectangle(WCell.ColumnIndex, WCell.RowIndex, True)
                Text1.Size = .CurrentCell.Size
                Text1.Left = Rec.Left + .Left
                Text1.Top = Rec.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG
                WCell = .CurrentCell
                Rec = .GetCellDisplayRectangle(WCell.ColumnIndex, WCell.RowIndex, True)
                TDate.Size = .CurrentCell.Size
                TDate.Left = Rec.Left + .Left
                TDate.Top = Rec.Top + .Top
                TDate.BackColor = .CurrentCell.Style.BackColor
                TDate.ForeColor = .CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' KeyCode Chr(0) comes from F2 and opens the editor with the cell's current value. Any other
    ''' character opens it empty and replays that character through SendKeys, so the first keystroke
    ''' starts the new value. Enter and Escape never open an editor, leaving them to the grid's own
    ''' handling.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = 0 Then 'Editing Mode
                    If Col = 1 Then
                        Read_Text(ACombo1, "Panel", "Type")
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 2 Then
                        Activation_Item(3)
                        ' An empty date cell starts the picker at today instead of trying to
                        ' convert "".
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    ElseIf Col = 3 Then
                        Read_SAlert(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the loaded text; the date picker is skipped.
                    If Col <> 2 Then SendKeys.Send("{End}")
                Else
                    If Col = 1 Then
                        Read_Text(ACombo1, "Panel", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 2 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    ElseIf Col = 3 Then
                        Read_SAlert(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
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
    ''' Replaces the whole Panel table with the grid's contents: all stored rows are deleted first,
    ''' so grid rows without a description, and rows removed with F8, are gone after saving.
    ''' </summary>
    Private Sub S_Save()
        Dim i As Integer
        On Error Resume Next
        ' Ok = False tells Sub_Exit that nothing was saved, so the form stays open.
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        Cursor = Cursors.WaitCursor
        Call Open_Net()
        Call DeleteData("Panel", "")
        With DG
            For i = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then
                    ' Missing values are filled in on the grid itself before insert: the date
                    ' becomes today, and an empty status forces the limit to 0.
                    If .Item(2, i).Value = "" Then .Item(2, i).Value = Now.Date
                    If .Item(3, i).Value = "" Then .Item(4, i).Value = "0"
                    ' Single quotes in text are doubled for the SQL literal; the limit is inserted
                    ' unquoted through Val; the date is written in the S_Date format.
                    Call InsertData("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", "'" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "', " &
                                    Val(.Item(4, i).Value) & ", '" & Replace(CStr(.Item(3, i).Value), "'", "''") & "', '" & Format(CDate(.Item(2, i).Value), S_Date) & "'")
                End If
            Next
        End With
        Call Close_Net()
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' If saving is possible and Users_Check(3) passes, the user is asked before leaving; Cancel
    ''' keeps the form open. Otherwise SExit is set and the form closes directly. Close raises
    ''' FormClosing again, and SExit then lets it through without a second prompt.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim MResult As DialogResult
            MResult = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If MResult = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If MResult = vbYes Then Call S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so that FormClosing, raised by Close inside Sub_Exit, uses the decision Sub_Exit
        ' just made.
        SExit = False
        Call Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while the save button is enabled; F12 goes through the same exit path as
        ' the button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The TAdditional05 captions used by Ref's headers are loaded before Ref runs.
        Call Read_TAdditional(5)
        Text = TAdditional05(58) 'لوحة التوصيل
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        Ref()
    End Sub
    ''' <summary>
    ''' Any close not yet approved, such as the window's close box, goes through Sub_Exit first, and
    ''' the close is cancelled unless Sub_Exit set SExit.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits to the cell the editor was opened for, then moves on. CCell gives
                ' the next column, or -1 at the end of a row, in which case the move goes to the
                ' next row at the column CCell returns for -1.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape drops the edit, leaving the cell unchanged.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit first and then pass the arrow to the grid, so the user can type
            ' down a column.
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
    ''' <summary>
    ''' Works like Text1_KeyDown, but the arrows are left to the combo, which uses them to pick
    ''' items.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in the other editors; arrows stay with the picker, which uses them
    ''' to change the date.
    ''' </summary>
    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts: F2 edits the current value, F3 copies the cell above, F4 opens the picker
    ''' for type, date or status, F8 deletes the row, and Enter moves to the next cell.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    Call pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then 'Take the Value of the First in upper Row
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then 'اختر نوع الصنف
                    Read_Text(ACombo1, "Panel", "Type")
                    Activation_Item(1)
                    ACombo1.Text = .Item(1, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then 'اختر تاريخ
                    Activation_Item(3)
                    If .Item(2, .CurrentRow.Index).Value = "" Then
                        TDate.Value = Now.Date
                    Else
                        TDate.Value = .Item(2, .CurrentRow.Index).Value
                    End If
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 Then 'اختر حالة
                    Read_SAlert(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(3, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F8 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                ElseIf e.KeyCode = Keys.Enter Then
                    ' The grid's own Enter would move down a row; suppressing it keeps movement
                    ' across the row through CCell.
                    e.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Double-click opens the picker only for type, date and status; description and limit are
    ''' edited by typing or F2.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 1 Then 'اختر نوع الصنف
                Read_Text(ACombo1, "Panel", "Type")
                Activation_Item(1)
                ACombo1.Text = .Item(1, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 2 Then 'اختر تاريخ
                Activation_Item(3)
                If .Item(2, .CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = .Item(2, .CurrentRow.Index).Value
                End If
            ElseIf .CurrentCell.ColumnIndex = 3 Then 'اختر حالة
                Read_SAlert(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(3, .CurrentRow.Index).Value
            End If
        End With
    End Sub
    ''' <summary>
    ''' Clicking anywhere on the grid while an editor is open commits its value to the recorded
    ''' cell.
    ''' </summary>
    Private Sub DG_MouseClick(sender As Object, e As MouseEventArgs) Handles DG.MouseClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every character typed on the grid, even on the thirty blank rows, opens an editor for the
    ''' current cell.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        With DG
            If .RowCount > 0 Then Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub
    ''' <summary>
    ''' Runs for every cell painted and sets grid-wide styles, giving alternating cyan and white
    ''' rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG
            .DefaultCellStyle.BackColor = Color.Cyan
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub
    ''' <summary>
    ''' Shared by Text1 and ACombo1, so an apostrophe cannot be typed into either editor; S_Save
    ''' still doubles quotes for values that come in other ways, such as F3 copies.
    ''' </summary>
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
