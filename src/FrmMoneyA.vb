''' <summary>
''' Edits the list of money entries (Money, Type, SolM) for invoice T_UUID, kept in Stock_D rows
''' with CodeB 'AA' when the form's Tag is "Stock_F" and 'BB' when it is "ACC_D". In history mode it
''' reads every Stock_D row through the history dataset instead. Load fills the grid through Ref,
''' then hooks every TextBox and ComboBox so that the first edit sets IsChanged and Majed decides
''' whether Save is enabled. Cells are edited through two floating controls placed over the current
''' cell by Activation_Item: ACombo1 for column 0 and Text1 for the other columns. PSetCellValue
''' writes their text back, and Check_Wafa resolves column 0 against ACC_Y. Saving deletes the
''' invoice's rows for the tag and reinserts one row per filled grid row, and every close passes
''' through Sub_Exit.
''' </summary>
Public Class FrmMoneyA
    ''' <summary>
    ''' لمعرفة لو تم الضغط على زر الخروج
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' True once the form may close; Me_FormClosing cancels any close while it is False, and
    ''' Sub_Exit copies Ok into it after an offered save.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' لعرض الجداول
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Set by the first edit through SomethingChanged and cleared only when S_Save finishes, so it
    ''' decides whether Save is offered.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open; a grid click then commits the pending value to
    ''' LastCol/LastRow first.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the edited cell, captured when the editor opens, because the grid's
    ''' current cell can move before the value is committed.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Form-level scratch that receives the next column index from CCell in the key handlers.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' لتعديل شكل الشبكة عند التعريف
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            ' Header texts come from TConstants04, which Read_TConstants(4) loads in Me_Load
            ' before Ref runs; column 0 takes the remaining width while columns 1 and 2 stay 80
            ' pixels wide.
            .Columns(0).HeaderText = TConstants04(2)
            .Columns(1).HeaderText = TConstants04(3)
            .Columns(2).HeaderText = TConstants04(5)
            .Columns(1).Width = 80
            .Columns(2).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' لإضافة العناصر إلى الشبكة
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer
        With DG
            Text = TConstants04(0) & " ..."
            CmdSave.Text = LCommand(3)
            CmdExit.Text = LCommand(1)
            ' Removing index 0 once per starting row empties the grid, because each removal shifts
            ' the remaining rows up; with 3 rows, index 0 is removed three times.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next i
            ' The Tag picks the subset: "Stock_F" reads CodeB 'AA' rows and "ACC_D" reads 'BB'
            ' rows, both for this invoice and ordered by Money; any other Tag runs no query.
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
                ' History mode reads all Stock_D rows with no invoice or CodeB filter.
                Read_To_His_DataSet("SELECT * FROM [Stock_D] Order By [Money]", "Stock_D", DS)
                DG_Size()
            End If
            ' The grid grows by one row per record, with columns filled from Money, Type and SolM
            ' in that order.
            For i = 0 To DS.Tables("Stock_D").Rows.Count - 1
                .RowCount = .RowCount + 1
                .Item(0, i).Value = DS.Tables("Stock_D").Rows(i).Item("Money").ToString
                .Item(1, i).Value = DS.Tables("Stock_D").Rows(i).Item("Type").ToString
                .Item(2, i).Value = DS.Tables("Stock_D").Rows(i).Item("SolM").ToString
            Next i
            ' Row headers show 1-based row numbers.
            For i = 0 To .RowCount - 1
                .Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Column 0 with non-empty text is looked up in ACC_Y by Money, with single quotes doubled. A
    ''' match overwrites all three columns from Money, RMoney and SolM; with no match the cell keeps
    ''' its old value and the typed text is dropped. Any other column, or empty text in column 0,
    ''' stores the trimmed text; an empty column 0 then makes S_Save skip that row.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            '1- Check Wafa
            If (Col = 0) And (TextValue <> "") Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(0, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever overlay editor is visible to the given cell; Text1 is checked first and
    ''' then hidden.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 2 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' Column 2 stores a number: "2.5" stays 2.5, while "0", "" or "abc" all give
                    ' Val 0 and become 1.
                    If Val(.Item(Col, Row).Value) = 0 Then .Item(Col, Row).Value = 1
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible Then
                    Check_Wafa(ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End If
            ' Clearing the flag stops later grid clicks from committing again.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' A=1 opens ACombo1 and A=2 opens Text1; any other value only records LastRow/LastCol and sets
    ''' bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim CellRectangle As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                CellRectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 0 Then
                ACombo1.MaxLength = 25
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' Mirrors the cell's x offset inside the grid, which places the editor over the cell
            ' when the grid lays out right to left. Example: DG.Left 10, DG.Width 400, cell Left
            ' 20 and Width 80 give 10 + 400 - 80 - 20 = 310.
            ACombo1.Left = DG.Width - CellRectangle.Width - CellRectangle.Left + DG.Left
            ACombo1.Top = CellRectangle.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        Else
            If A = 2 Then
                With DG.CurrentCell
                    CellRectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                Text1.MaxLength = 10
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - CellRectangle.Width - CellRectangle.Left + DG.Left
                Text1.Top = CellRectangle.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        End If
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape never open an editor from here.
        If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
            ' Chr(0) is F2 as passed from DG_KeyDown. The editor opens with the cell's current
            ' value and the caret at its end.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' Read_SMoney refills the combo's choices before it is shown.
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                ' Any other character opens an empty editor and replays the key through SendKeys
                ' (text from Key_Text), so it becomes the first typed character.
                If Col = 0 Then
                    Read_SMoney(ACombo1)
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
    End Sub

    Private Sub S_Save()
        ' A runtime error in any step stops the save at SaveFailed: it is reported, Ok is False and
        ' IsChanged stays set, so the form is not taken as saved and Exit after Yes keeps it open.
        On Error GoTo SaveFailed
        ' When Check_Sync(True) holds, nothing is written and Ok becomes False, so Sub_Exit keeps
        ' the form open.
        If Check_Sync(True) Then
            Ok = False
        Else
            Cursor = Cursors.WaitCursor
            Last_UUID_History = T_UUID
            'Data Trans...
            Open_Net()
            ' Save History
            History_Check(35, tTPay, tNoInv, "")
            ' Deleting before inserting replaces this invoice's rows for the tag's CodeB with the
            ' grid contents; rows with the other CodeB are untouched.
            If Me.Tag = "Stock_F" Then
                DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'AA'", tTPay, tNoInv, 0, False)
            Else
                If Me.Tag = "ACC_D" Then
                    DataDelete("Stock_D", " Where [NumInv] = '" & T_UUID & "' And [CodeB] = 'BB'", tTPay, tNoInv, 0, False)
                End If
            End If
            'Save New Stock...
            Dim i As Integer
            With DG
                For i = 0 To .RowCount - 1
                    ' Rows with an empty column 0 are skipped, and in VB a Nothing value compares
                    ' equal to "", so clearing column 0 removes a row on save.
                    If .Item(0, i).Value <> "" Then
                        If Me.Tag = "Stock_F" Then
                            ' Each insert writes CodeA empty, UPrice 0, Date as F_Date formatted
                            ' with S_Date, SolM as the unquoted Val of column 2, and Money and
                            ' Type as quoted text with doubled single quotes.
                            DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & T_UUID & "', " _
                                        & "'', 'AA', '" & Format(F_Date, S_Date) & "', " _
                                        & 0 & ", '" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', " _
                                        & Val(.Item(2, i).Value) & "," & " '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                        Else
                            If Me.Tag = "ACC_D" Then
                                DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & T_UUID & "', " _
                                            & "'', 'BB', '" & Format(F_Date, S_Date) & "', " _
                                            & 0 & ", '" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', " _
                                            & Val(.Item(2, i).Value) & "," & " '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)
                            End If
                        End If
                    End If
                Next i
            End With
            ' IsChanged is cleared before Majed so that Save becomes disabled after a successful
            ' save.
            IsChanged = False
            Majed()
            Close_Net()
            Cursor = Cursors.Default
        End If
        Exit Sub
SaveFailed:
        Ok = False : Close_Net() : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    Private Sub Majed()
        If IsChanged Then
            ' Save needs a pending change, the Users_CheckL(140) permission and a form not in
            ' history mode.
            CmdSave.Enabled = Users_CheckL(140) And Not OpenHistory
        Else
            CmdSave.Enabled = False
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub Sub_Exit()
        ' The save prompt appears only when Save is enabled and Users_Check(3) holds; otherwise
        ' the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Result As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, STitle)
            ' Cancel leaves SExit unchanged, so a close that came through Me_FormClosing is
            ' cancelled.
            If Result = MsgBoxResult.Cancel Then Exit Sub
            ' Ok starts True so that No closes without saving; after Yes, S_Save sets it False on
            ' a sync conflict or an error.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resetting SExit means a declined exit leaves later closes cancelled until Sub_Exit
        ' approves one.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled; F12 runs the same path as the Exit button.
        If (e.KeyCode = Keys.F10) And CmdSave.Enabled Then
            CmdSave.PerformClick()
        Else
            If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TConstants(4)
        Ref()
        ' Majed runs after Ref with IsChanged still False, so Save starts disabled.
        Majed()

        ' ربط أحداث التغيير
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from anywhere else runs Sub_Exit; when Sub_Exit calls Close itself, SExit is
        ' already True, so it is not entered again.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change calls Majed; later ones return at once.
        If IsChanged Then
            Exit Sub
        Else
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Enter commits the value and then moves to the column CCell returns; -1 means wrap to
            ' the next row at column CCell(DG, -1).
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
                ' Escape hides the editor without writing to the cell.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit the value and forward the arrow to the grid, so the selection
            ' moves one row.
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

    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Up and Down are not handled here, so the combo keeps them for its own list.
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

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                ' F2 passes Chr(0), which pEditGrid treats as editing the current value.
                If e.KeyCode = Keys.F2 Then
                    pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                Else
                    ' F4 on column 0 opens the combo with the current value, without moving the
                    ' caret to the end.
                    If (e.KeyCode = Keys.F4) And (.CurrentCell.ColumnIndex = 0) Then
                        Read_SMoney(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(0, .CurrentRow.Index).Value
                    Else
                        If e.KeyCode = Keys.F8 Then
                            ' F8 removes the current row and marks the form changed; the row
                            ' leaves Stock_D only when the form is saved.
                            .Rows.RemoveAt(.CurrentRow.Index)
                            SomethingChanged()
                        Else
                            If e.KeyCode = Keys.Enter Then
                                ' Suppressing the key stops the grid's own Enter move, so only the
                                ' CCell-based move below happens.
                                e.SuppressKeyPress = True
                                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                                If i = -1 Then
                                    DG.CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                                Else
                                    DG.CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                                End If
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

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

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        On Error Resume Next
        ' A click while an editor is open commits to the recorded cell, not to the cell that was
        ' clicked.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed on a non-empty grid goes to pEditGrid, which opens the editor for
        ' the current column.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets cyan rows alternating with white ones; it runs on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
