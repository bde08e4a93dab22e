''' <summary>
''' Edits the Panel table in a grid: Ref loads rows ordered by [Number] into five visible columns
''' (SDesc, Type, Date, SAlert, Alert) plus 30 spare blank rows, and S_Save writes the grid back to
''' the table. Edits go through overlay editors: typed keys, F2/F4 and double-clicks reach pEditGrid
''' or Activation_Item, which lay a text box, combo or date picker over the current cell and record
''' that cell in LastCol/LastRow. PSetCellValue writes the editor's value into that cell and hides
''' the editor when Enter, Up, Down or a grid click ends the edit, while Escape hides it without
''' writing. Closing is gated by SExit, which Sub_Exit sets after optionally saving.
''' </summary>
Public Class FrmPanelA
#Region "Variables"
    ''' <summary>
    ''' Ok carries the outcome of S_Save back to Sub_Exit and is set False when Check_Sync blocks
    ''' the save; SExit is True once the form may close, and FormClosing cancels the close
    ''' otherwise.
    ''' </summary>
    Dim Ok, SExit As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' True while an overlay editor is open, so a click on the grid commits the pending edit
    ''' through PSetCellValue.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol/LastRow hold the cell the open editor belongs to, captured when it is shown, so the
    ''' value lands there even if the grid's current cell has moved; i is scratch for CCell results
    ''' in the key handlers.
    ''' </summary>
    Dim LastCol, LastRow, i As Integer
#End Region
#Region "Class"
    ''' <summary>
    ''' Fills the combo with the only two entries that PSetCellValue accepts for column 3 (SAlert);
    ''' anything else typed there is stored as an empty string.
    ''' </summary>
    Public Sub Read_SAlert(ByRef ACombo1 As ComboBox)
        With ACombo1
            .Items.Clear()
            .Items.Add(LOthers1(59))
            .Items.Add(LOthers1(60))
        End With
    End Sub
#End Region
#Region "Procedures"
    ''' <summary>
    ''' Column 5 is hidden, and column 0 (SDesc) takes whatever width is left after the fixed widths
    ''' of columns 1 to 4.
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
    Private Sub Ref()
        On Error Resume Next

        With DG
            ' Six columns: 0 SDesc, 1 Type, 2 Date, 3 SAlert, 4 Alert, and an unlabelled column 5
            ' that DG_Size hides. Sorting is disabled so the row order stays the [Number] order
            ' from the query.
            .ColumnCount = 6
            .Columns(0).HeaderText = TAdditional05(59)
            .Columns(1).HeaderText = TAdditional05(60)
            .Columns(2).HeaderText = TAdditional05(61)
            .Columns(3).HeaderText = TAdditional05(62)
            .Columns(4).HeaderText = TAdditional05(63)
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Removes the row at index 0 once per existing row, emptying the grid before
            ' reloading; the loop bound is fixed at entry, so it does not shrink as rows go.
            For n As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next n
            Read_To_DataSet("SELECT * FROM [Panel] Order By [Number]", "Panel", DS)
            Call DG_Size()
            For n As Integer = 0 To DS.Tables("Panel").Rows.Count - 1
                .RowCount += 1
                .Item(0, n).Value = DS.Tables("Panel").Rows(n).Item("SDesc").ToString
                .Item(1, n).Value = DS.Tables("Panel").Rows(n).Item("Type").ToString
                ' Dates go through CDate and are shown as yyyy/MM/dd, the same text form
                ' PSetCellValue writes from the date picker and S_Save reads back with CDate.
                .Item(2, n).Value = Format(CDate(DS.Tables("Panel").Rows(n).Item("Date").ToString), "yyyy/MM/dd")
                .Item(3, n).Value = DS.Tables("Panel").Rows(n).Item("SAlert").ToString
                .Item(4, n).Value = DS.Tables("Panel").Rows(n).Item("Alert").ToString
                ' DoEvents keeps the form responsive while a long table loads row by row.
                Application.DoEvents()
            Next n
            ' The 30 blank rows give room for new entries; S_Save skips any row whose column 0 is
            ' empty, so unused spares are never written.
            .RowCount += 30
            ' DS is emptied once its rows are in the grid; from here the grid cells are what
            ' S_Save reads.
            DS.Clear()
            For n As Integer = 0 To .RowCount - 1
                ' Row headers show 1-based positions, e.g. a table of 4 rows plus 30 spares gives
                ' headers 1 to 34.
                .Rows(n).HeaderCell.Value = (n + 1).ToString
            Next n
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible into cell (Col, Row), checking text box, then
    ''' combo, then date picker, hides it and clears bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            If Text1.Visible Then
                ' Column 0 keeps the raw text; other text-box columns store Val of it, so "12abc"
                ' becomes 12 and non-numeric text becomes 0.
                If Col = 0 Then
                    .Item(Col, Row).Value = Text1.Text
                Else
                    .Item(Col, Row).Value = Val(Text1.Text)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                ' Column 1 (Type) accepts any text; the other combo column, 3, keeps only one of
                ' the two Read_SAlert entries and becomes empty otherwise.
                If Col = 1 Then
                    .Item(Col, Row).Value = ACombo1.Text
                Else
                    If (ACombo1.Text = LOthers1(59)) Or (ACombo1.Text = LOthers1(60)) Then
                        .Item(Col, Row).Value = ACombo1.Text
                    Else
                        .Item(Col, Row).Value = ""
                    End If
                End If
                ACombo1.Visible = False
            ElseIf TDate.Visible Then
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A selects the overlay: 1 combo, 2 text box, 3 date picker. Each is sized to the current cell
    ''' and placed over it, LastRow/LastCol record the target, and bDoNotEdit marks an edit as open.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        Dim Rect As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 1 Then
                ' Type entries may be up to 50 characters; SAlert entries in column 3 are capped
                ' at 10.
                ACombo1.MaxLength = 50
            Else
                ACombo1.MaxLength = 10
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' Horizontal position is measured from the grid's right edge: with DG.Left 10,
            ' DG.Width 600, Rect.Left 100 and Rect.Width 150, Left is 600 - 150 - 100 + 10 = 360.
            ' The text box and date picker use the same formula.
            ACombo1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            ACombo1.Top = Rect.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            With DG.CurrentCell
                Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            TDate.Top = Rect.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' KeyCode is Chr(0) when called from F2, meaning open the editor on the cell's current value;
    ''' any other character opens it empty and replays that key into it through SendKeys and
    ''' Key_Text, so typing on a cell starts an edit with that character. Columns 1 and 3 get the
    ''' combo (Type values from Read_Text, or the two SAlert entries), column 2 the date picker, the
    ''' rest the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            ' Keys.Enter and Keys.Escape equal the character codes 13 and 27, so Enter and Escape
            ' presses never open an editor.
            If Asc(KeyCode) = System.Windows.Forms.Keys.Enter Or Asc(KeyCode) = System.Windows.Forms.Keys.Escape Then Exit Sub
            If Asc(KeyCode) = 0 Then
                If Col = 1 Then
                    Read_Text(ACombo1, "Panel", "Type")
                    Activation_Item(1)
                    ACombo1.Text = .Item(Col, Row).Value
                ElseIf Col = 2 Then
                    Activation_Item(3)
                    ' An empty date cell starts the picker on today's date.
                    If .Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = .Item(Col, Row).Value
                ElseIf Col = 3 Then
                    Read_SAlert(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = .Item(Col, Row).Value
                End If
                ' {End} puts the caret after the loaded text; the date picker is excluded.
                If Col <> 2 Then System.Windows.Forms.SendKeys.Send("{End}")
            Else
                If Col = 1 Then
                    Read_Text(ACombo1, "Panel", "Type")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 2 Then
                    Activation_Item(3)
                    ' The typed character is not forwarded to the date picker; it just opens on
                    ' the cell's date or today.
                    If .Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = .Item(Col, Row).Value
                ElseIf Col = 3 Then
                    Read_SAlert(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    System.Windows.Forms.SendKeys.Send("{End}")
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Check_Sync(True) returning True aborts the save and sets Ok False, which keeps Sub_Exit from
    ''' closing the form.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        With DG
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            ' DeleteData on Panel runs first, then each grid row with a non-empty column 0 is
            ' inserted, so rows removed with F8 or blanked in column 0 are not re-inserted.
            DeleteData("Panel", "")
            For i As Integer = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then
                    ' Defaults before the insert: an empty date becomes today, and an empty SAlert
                    ' forces Alert to 0; both are written back into the grid cells.
                    If .Item(2, i).Value = "" Then .Item(2, i).Value = Now.Date
                    If .Item(3, i).Value = "" Then .Item(4, i).Value = "0"
                    ' Single quotes are doubled in the text columns, Alert goes through Val so it
                    ' is inserted as a bare number, and the date is reformatted with S_Date.
                    InsertData("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", "'" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "', " & Val(.Item(4, i).Value) & ", '" & Replace(CStr(.Item(3, i).Value), "'", "''") & "', '" & Format(CDate(.Item(2, i).Value), S_Date) & "'")
                End If
            Next
            Call Close_Net()
            Me.Cursor = Cursors.Default
        End With
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' Prompts only when saving is enabled and Users_Check(3) passes; otherwise the form closes at
    ''' once. Cancel keeps the form open, a Yes answer saves first, and SExit takes Ok so a blocked
    ''' save also keeps it open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Ret As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.OkCancel, STitle)
            If Ret = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Ret = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes Sub_Exit decide afresh whether the form may close.
        SExit = False
        Call Sub_Exit()
    End Sub
#End Region
#Region "Form_Event"
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while CmdSave is enabled; F12 goes through the same exit path as the
        ' button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' TAdditional05 supplies the caption here and the column headers in Ref, so
        ' Read_TAdditional(5) must run first.
        Call Read_TAdditional(5)
        Me.Text = TAdditional05(58)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        Call Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Sub_Exit sets SExit before calling Me.Close, so the FormClosing raised by that call
        ' finds it True and does not prompt again; other closes run Sub_Exit here and are
        ' cancelled unless it set SExit.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub
#End Region
#Region "Text1_Event"
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        ' Enter commits and moves to the cell CCell picks: index i in the same row, or, when it
        ' returns -1, the CCell(DG, -1) cell of the next row. Up and Down commit and then send the
        ' arrow key to the grid to change row.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                ' Escape discards the typed value: the editor is hidden without writing to the
                ' cell.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        ' Same commit and navigation as Text1 on Enter and Escape; Up and Down are left to the
        ' combo itself.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next

        ' Same as the combo: Enter commits and moves on, Escape discards, and arrow keys stay with
        ' the picker.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
#End Region
#Region "DG_Event"
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        ' Grid shortcuts: F2 edits the current value, F3 copies the value from the cell above, F4
        ' opens the combo or date picker on columns 1 to 3, F8 deletes the current row, and Enter
        ' moves like the editors' Enter with the grid's own key handling suppressed.
        If DG.RowCount <= 0 Then Exit Sub
        With DG
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                ' Row 0 is excluded because it has no cell above.
                .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Panel", "Type")
                Activation_Item(1)
                ACombo1.Text = .Item(1, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                Activation_Item(3)
                If .Item(2, .CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = .Item(2, .CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 Then
                Read_SAlert(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(3, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' The row goes from the grid only; the table changes on the next save.
                .Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                Application.DoEvents()
            End If
        End With
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            ' Double-clicking opens an editor with the cell's value on columns 1 to 3 only; other
            ' columns are edited by typing or F2.
            If .CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Panel", "Type")
                Activation_Item(1)
                ACombo1.Text = .Item(1, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 2 Then
                Activation_Item(3)
                If .Item(2, .CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = .Item(2, .CurrentRow.Index).Value
                End If
            ElseIf .CurrentCell.ColumnIndex = 3 Then
                Read_SAlert(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(3, .CurrentRow.Index).Value
            End If
        End With
    End Sub
    Private Sub DG_MouseClick(sender As Object, e As MouseEventArgs) Handles DG.MouseClick
        ' Clicking the grid while an editor is open commits it to the cell it was opened on, not
        ' the clicked one.
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount <= 0 Then Exit Sub
        With DG
            ' Each character typed on the grid starts an edit through pEditGrid with that
            ' character.
            Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG
            ' Gives cyan rows alternating with white; the same values are assigned on every
            ' formatting event.
            .DefaultCellStyle.BackColor = Color.Cyan
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub
#End Region
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Apostrophes are refused in the text box and combo, on top of the quote doubling in
        ' S_Save.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
