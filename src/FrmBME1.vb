''' <summary>
''' Edits a one-column list of colour values kept as Stock_C rows for the current T_UUID and the
''' form's Tag, with the option of reading all rows from a history source instead. Ref fills the
''' grid on load and adds blank rows for new entries. Typing in the grid opens the overlay TextBox
''' Text1 over the current cell, and Return, Up, Down or a cell click writes it back to the cell
''' recorded when editing began. TextBox changes set IsChanged, and Majed turns that into the Save
''' button's state. S_Save replaces the stored rows with the grid's non-empty cells, and closing
''' goes through Sub_Exit, which asks about unsaved changes and uses SExit to let FormClosing
''' proceed.
''' </summary>
Public Class FrmBME1
    ''' <summary>
    ''' Set True by Sub_Exit before a prompted save; S_Save clears it when the sync check blocks
    ''' saving, which keeps the form open.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' While False, FormClosing runs Sub_Exit and cancels the close unless Sub_Exit sets it True.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Public NewEdit As Boolean
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while the Text1 overlay is open, so a cell click commits the pending text first.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' True only during an F2 key in DG_KeyDown, because F2's key code 113 equals Asc("q") and
    ''' pEditGrid must tell the F2 key from a typed "q".
    ''' </summary>
    Dim bF2Edit As Boolean = False
    ''' <summary>
    ''' Captured when the overlay opens, so the commit writes to the cell where editing started even
    ''' if the current cell has moved since.
    ''' </summary>
    Dim LastCol, LastRow, i As Integer

    Private Sub DG_Size()
        Text = TWarehouses01(94)
        DG.Columns(0).HeaderText = TWarehouses01(36)

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Removes row 0 once per existing row, which empties the grid.
            For x As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            ' This is the same filter S_Save deletes by: this T_UUID, NumCode 0, Type equal to
            ' Tag, empty Mensure, with single quotes doubled.
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(CStr(T_UUID), "'", "''") & "' And [NumCode] = 0 And [Type] = '" & Replace(CStr(Tag), "'", "''") & "'" & " And [Mensure] = '' Order By [Color]", "Stock_C", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_C] Order By [Color]", "Stock_C", DS)
            End If

            DG_Size()
            ' Each record adds one row before its Color is written, so 3 records fill rows 0 to 2
            ' and the 20 blank rows bring the total to 23.
            For i As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                .Item(0, i).Value = DS.Tables("Stock_C").Rows(i).Item("Color").ToString
            Next
            .RowCount += 20

            DS.Clear()
        End With
    End Sub

    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' The value is written back only if the overlay is still showing, but the edit flag is
        ' reset either way.
        If Text1.Visible = True Then
            DG(Col, Row).Value = Text1.Text
            Text1.Visible = False
        End If
        bDoNotEdit = False
    End Sub

    Private Sub Activation_Item()
        On Error Resume Next
        Dim objRect As Rectangle
        Dim objDataCurrentCell As DataGridViewCell

        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        objDataCurrentCell = DG.CurrentCell
        ' The rectangle is relative to the grid, so DG.Left and DG.Top are added to place Text1 in
        ' the grid's container.
        objRect = DG.GetCellDisplayRectangle(objDataCurrentCell.ColumnIndex, objDataCurrentCell.RowIndex, True)
        Text1.Size = DG.CurrentCell.Size
        Text1.Left = objRect.Left + DG.Left
        Text1.Top = objRect.Top + DG.Top
        Text1.BackColor = DG.CurrentCell.Style.BackColor
        Text1.ForeColor = DG.CurrentCell.Style.ForeColor
        Text1.Visible = True
        Text1.Focus()
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open the editor.
        If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then
            ' F2 loads the cell's current value. IsChanged is saved and restored because filling
            ' Text1 fires SomethingChanged, and Majed then resets the Save button.
            If Asc(KeyCode) = 113 And bF2Edit Then
                Activation_Item()
                Dim bWasChanged As Boolean = IsChanged
                Text1.Text = DG(Col, Row).Value
                IsChanged = bWasChanged
                Majed()
                SendKeys.Send("{End}")
            Else
                ' Char 22 is Ctrl+V. The editor opens empty and the keystroke is sent again so the
                ' paste lands in Text1.
                If Asc(KeyCode) = 22 Then
                    Activation_Item()
                    Text1.Text = ""
                    SendKeys.Send(KeyCode)
                    SendKeys.Send("{End}")
                Else
                    ' Any other character starts a fresh edit with that character as the text and
                    ' the caret after it.
                    If Not (Asc(KeyCode) = 22) Then
                        Activation_Item()
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync(True) returns True nothing is written, and Ok = False stops Sub_Exit
        ' from closing.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Last_UUID_History = T_UUID
        History_Check(30, tCode, "", tName)
        Cursor = Cursors.WaitCursor

        Open_Net()
        ' All matching rows are deleted and then rebuilt from the grid, so rows removed in the
        ' grid disappear from storage.
        DataDelete("Stock_C", " Where C_UUID = '" & Replace(CStr(T_UUID), "'", "''") & "' And [NumCode] = 0 And [Type] = '" & Replace(CStr(Tag), "'", "''") & "' " & "And Mensure = ''", tCode, "", 0, False)
        With DG
            For x As Integer = 0 To .RowCount - 1
                ' In VB, Nothing compares equal to "", so blank and never-filled rows are skipped.
                If .Item(0, x).Value <> "" Then
                    ' Each inserted row gets NumCode 0, an empty Mensure, Qty 0, an empty TPrice,
                    ' 0 for UPrice and Total, the cell value as Color and Tag as Type.
                    DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]",
                         "'" & Replace(CStr(T_UUID), "'", "''") & "', " &
                                0 & ", " &
                         "'" & Replace(CStr(tCode), "'", "''") & "', " &
                         "'" & Replace(CStr(tName), "'", "''") & "', " &
                         "'', '" &
                         Replace(CStr(.Item(0, x).Value), "'", "''") & "', '" &
                         Replace(CStr(Tag), "'", "''") & "', " &
                         0 & ", " &
                         "''" & ", 0, 0", tCode, "", 0, False)
                End If
            Next
        End With
        IsChanged = False
        Majed()
        Close_Net()
        Cursor = Cursors.Default
    End Sub

    Private Sub Majed()
        ' Save is enabled only when there are changes and NewEdit is True.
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
        ' Yes saves and then closes unless the save was blocked, No closes without saving, and
        ' Cancel stays open.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Result As MsgBoxResult = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            ' SExit is set before Close so FormClosing does not prompt a second time.
            SExit = Ok
            If Ok Then Me.Close()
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
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TWarehouses(1)

        Ref()
        Majed()
        For Each objControl In GetAllControls(Me.Controls)
            If TypeOf objControl Is TextBox Then
                ' This also covers Text1, so typing in the overlay marks the form changed.
                AddHandler CType(objControl, TextBox).TextChanged, AddressOf SomethingChanged
            End If
        Next

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the title bar takes the same path, and the close is cancelled while SExit
        ' stays False, for example after Cancel.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub


    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Moves to column 0 of the next row unless the current row is the last one.
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Commits the text, then passes the arrow key to the grid so it moves the
                ' selection.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' Key code 113 is F2 and 119 is F8. F3 copies the value from the row above, and F8
            ' deletes the current row.
            If e.KeyCode = 113 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = 119 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' The grid's own Enter handling is suppressed, and the selection moves to column 0
                ' of the next row.
                e.SuppressKeyPress = True
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and resets the grid-wide style to alternate cyan and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress
        ' Typed apostrophes are discarded in the editor.
        If CStr(e.KeyChar) = "'" Then e.Handled = True
    End Sub

End Class
