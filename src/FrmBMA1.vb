''' <summary>
''' Shows a one-column grid of colour names for the record identified by T_UUID and the form's Tag,
''' and saves it back to the Stock_C table. Ref fills the grid and adds blank rows; typing in a cell
''' opens the floating Text1 box over it, and PSetCellValue writes the text back. Any edit sets
''' IsChanged, and Majed turns that into the Save button state. S_Save deletes the record's existing
''' rows and inserts one per non-blank cell. Sub_Exit, FormClosing and the SExit/Ok flags decide
''' whether closing needs a prompt or a save first.
''' </summary>
Public Class FrmBMA1
    Dim Ok As Boolean
    Dim SExit As Boolean
    Dim DS As New DataSet
    Public NewEdit As Boolean
    Private IsChanged As Boolean = False
    Private bDoNotEdit As Boolean = False
    Private LastCol As Integer
    Private LastRow As Integer
    Private bF2Key As Boolean = False
    Dim i As Integer
    Private Sub DG_Size()
        Text = TWarehouses01(94)
        DG.Columns(0).HeaderText = TWarehouses01(36)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Private Sub Ref()
        ' Rows are removed one at a time from index 0, so the loop runs once for each row that was
        ' present at the start.
        On Error Resume Next
        With DG
            Dim i2 As Integer
            For i2 = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            ' Outside history mode only rows with NumCode 0 and an empty Mensure for this T_UUID
            ' and Tag are loaded; in history mode every Stock_C row is read from the history
            ' source.
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & T_UUID & "' And [NumCode] = 0 And [Type] = '" & Tag & "'" & " And [Mensure] = '' Order By [Color]", "Stock_C", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_C] Order By [Color]", "Stock_C", DS)
            End If
            DG_Size()
            For i2 = 0 To DS.Tables("Stock_C").Rows.Count - 1
                DG.RowCount += 1
                Application.DoEvents()
                DG.Item(0, i2).Value = DS.Tables("Stock_C").Rows(i2)("Color").ToString()
            Next
            ' Twenty empty rows are added after the loaded colours so new entries can be typed
            ' without inserting rows.
            DG.RowCount += 20
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Commits only while the editor is shown, and always writes to the cell it was opened on, even
    ''' if the current cell has moved since.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Text1.Visible Then
            DG.Item(Col, Row).Value = Text1.Text
            Text1.Visible = False
        End If
        bDoNotEdit = False
    End Sub
    Private Sub Activation_Item()
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG.CurrentCell
            Dim r As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            Text1.Size = DG.CurrentCell.Size
            ' Mirrors the cell's position across the grid: with DG.Left 10, DG.Width 300, r.Left
            ' 20 and r.Width 100, Text1.Left is 300 - 100 - 20 + 10 = 190.
            Text1.Left = DG.Width - r.Width - r.Left + DG.Left
            Text1.Top = r.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End With
    End Sub
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) are left to the key handlers. Code 113 is both Keys.F2 and
        ' the character "q", so the bF2Key flag set by DG_KeyDown tells F2 apart from typing q.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            If Asc(KeyCode) = 113 And bF2Key Then ' F2
                Activation_Item()
                ' Loading the existing value into Text1 can raise TextChanged, so IsChanged is
                ' restored so that only opening the editor does not count as an edit.
                Dim bWasChanged As Boolean = IsChanged
                Text1.Text = DG.Item(Col, Row).Value
                IsChanged = bWasChanged
                Majed()
                SendKeys.Send("{End}")
            ElseIf Asc(KeyCode) = 22 Then
                Activation_Item()
                Text1.Text = ""
                SendKeys.Send(KeyCode)
                SendKeys.Send("{End}")
            Else
                If Not Asc(KeyCode) = 22 Then
                    Activation_Item()
                    ' Any other character opens the editor with that character as its text and the
                    ' caret after it.
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                End If
            End If
        End If
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' If Check_Sync(True) returns True, nothing is deleted or written and Ok is cleared, so a
        ' pending close is cancelled.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Last_UUID_History = T_UUID
        History_Check(30, tCode, "", tName)
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' The old rows are deleted first, so the grid's contents fully replace the stored list
        ' rather than merging with it.
        DataDelete("Stock_C", " Where C_UUID = '" & T_UUID & "' And [NumCode] = 0 And [Type] = '" & Tag & "' " + "And Mensure = ''", tCode, "", 0, False)
        With DG
            Dim Row As Integer
            Dim bFailed As Boolean = False
            For Row = 0 To .RowCount - 1
                ' An empty cell's Value is Nothing, which VB compares as equal to "", so blank
                ' rows are skipped.
                If .Item(0, Row).Value <> "" Then
                    ' Under On Error Resume Next each insert is checked on its own. Clearing Err
                    ' first keeps an earlier error from marking this row as failed.
                    Err.Clear()
                    DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & T_UUID & "', 0, '" & Replace(CStr(tCode), "'", "''") & "', '" & Replace(CStr(tName), "'", "''") & "', " & "'', '" & Replace(CStr(.Item(0, Row).Value), "'", "''") & "', '" & Tag & "', 0, '', 0, 0", tCode, "", 0, False)
                    If Err.Number <> 0 Then bFailed = True
                End If
            Next
            ' On failure IsChanged stays True, so Save remains enabled for another attempt.
            If bFailed Then
                Ok = False
            Else
                IsChanged = False
            End If
            Majed()
            Close_Net()
            Me.Cursor = Cursors.Default
            Exit Sub
        End With
    End Sub
    ''' <summary>
    ''' Save is enabled only when there are unsaved edits and NewEdit is True.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim RP As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            ' MsgBox result 2 (Cancel) keeps the form open. Result 6 (Yes) saves first, and any
            ' other result closes without saving.
            If RP = 2 Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If RP = 6 Then
                S_Save()
            End If
            Me.Cursor = Cursors.Default
            ' SExit is set before Me.Close so the FormClosing it raises does not run Sub_Exit
            ' again.
            SExit = Ok
            If Ok Then
                Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick() Else If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        Ref()
        Majed()
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then AddHandler DirectCast(c, TextBox).TextChanged, AddressOf SomethingChanged
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        ' The close is cancelled unless Sub_Exit ended with SExit True, for example after a failed
        ' save.
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Runs for every TextBox's TextChanged and for grid edits made by F3 and F8. It only acts on
    ''' the first change after a save or load.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The grid's current cell moves to the next row unless it is already on the last
                ' row.
                If Not (DG.CurrentRow.Index + 1) = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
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
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If Not DG.RowCount > 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Key = True
            ' bF2Key is True only for this call, so pEditGrid can treat code 113 as F2 here and as
            ' the character "q" in KeyPress.
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Key = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then 'F3
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F8 Then 'Del
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps Enter from reaching DG_KeyPress, where it would be
            ' ignored anyway, and from the grid's own row move.
            e.SuppressKeyPress = True
            If Not (DG.CurrentRow.Index + 1) = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
            Application.DoEvents()
        End If
    End Sub
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the editor is open commits its text to the cell it was opened on, not the
        ' clicked cell.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes cannot be typed into the editor. Pasted text can still contain them, which
        ' S_Save doubles before inserting.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
