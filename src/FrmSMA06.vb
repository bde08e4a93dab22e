' Edits the lines (description, amount, note) stored in table Stock_I for the record T_UUID, shown
' in a grid with a running total. Ref loads the lines, from the history store when OpenHistory is
' set, and pads the grid with blank rows. Typing, F2, F4 or a double-click opens a floating
' TextBox or ComboBox over the current cell, and PSetCellValue writes its value back into the cell
' remembered in LastCol and LastRow. Any change sets IsChanged, and Garsarex then enables saving
' only if TNew_Edit allows it. S_Save rewrites every numbered line of the record, and on close
' Sub_Exit offers to save, with SExit deciding whether FormClosing lets the form go.
Imports System.Data

Public Class FrmSMA06

    ''' <summary>
    ''' When False, the Save button stays disabled even after edits.
    ''' </summary>
    Public TNew_Edit As Boolean
    Public STable As String = ""

    ''' <summary>
    ''' True once closing has been approved; FormClosing cancels the close while it is False.
    ''' </summary>
    Private SExit As Boolean
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open over a cell, so a click elsewhere in the grid first
    ''' commits the pending value.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Column and row of the cell being edited, captured when the editor opens, so the commit
    ''' targets that cell even if the current cell has moved.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Shared scratch value for the next column returned by CCell in the key handlers.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Reused for every load and cleared after the grid is filled, so later loads start with an
    ''' empty table.
    ''' </summary>
    Private DS As New Data.DataSet
    ''' <summary>
    ''' Outcome of S_Save as seen by Sub_Exit; set to False when Check_Sync blocks the save, which
    ''' keeps the form open.
    ''' </summary>
    Private Ok As Boolean


    Private Sub C_Labels()
        Me.Text = TAdditional12(0) & " ..."
        Me.CmdSave.Text = LCommand(3)
        Me.CmdPrint.Text = LCommand(16)
        Me.CmdExit.Text = LCommand(1)
    End Sub

    Private Sub DG_Size()
        On Error Resume Next
        With Me.DG
            .Columns(0).HeaderText = TAdditional12(1)
            .Columns(1).HeaderText = TAdditional12(2)
            .Columns(2).HeaderText = TAdditional12(3)

            .Columns(0).Width = 150
            .Columns(1).Width = 100
            .Columns(1).DefaultCellStyle.Format = Users_Format
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    Private Sub Ref()
        On Error Resume Next

        With Me.DG
            ' Always removes row 0, once per existing row, which empties the grid before it is
            ' refilled.
            For I As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM [Stock_I] Where I_UUID = '" & T_UUID & "' And [Num] > 0 Order By Num", "Stock_I", DS)
                DG_Size()
            Else
                ' In history mode the lines come from the history store, and Garsarex disables
                ' printing.
                Read_To_His_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
                DG_Size()
            End If

            For i As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                .RowCount = .RowCount + 1
                Application.DoEvents()
                .Item(0, i).Value = DS.Tables("Stock_I").Rows(i)("SDesc").ToString()
                .Item(1, i).Value = Val(DS.Tables("Stock_I").Rows(i)("Amount").ToString())
                .Item(2, i).Value = DS.Tables("Stock_I").Rows(i)("Note").ToString()
            Next

            ' Fifty blank rows are added after the data so new lines can be typed straight into
            ' the grid.
            .RowCount = .RowCount + 50
            DS.Clear()
            SumNumbers()
        End With

        ' The fresh load counts as unchanged, so Save stays disabled until the user edits
        ' something.
        IsChanged = False
        Garsarex()

    End Sub

    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With Me.DG
            ' Only one overlay is visible at a time; the visible one decides how the value is
            ' stored. The amount editor goes through Val, so "abc" is stored as 0, and the total
            ' is recomputed.
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val((Me.Text1.Text))
                Text1.Visible = False
                SumNumbers()

            ElseIf ACombo1.Visible = True Then
                .Item(Col, Row).Value = Me.ACombo1.Text
                ACombo1.Visible = False
            End If

            bDoNotEdit = False
        End With
    End Sub

    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim Rec As Rectangle
        Dim Cell As DataGridViewCell

        bDoNotEdit = True
        LastRow = Me.DG.CurrentCell.RowIndex
        LastCol = Me.DG.CurrentCell.ColumnIndex

        If A = 1 Then
            Cell = Me.DG.CurrentCell
            ' The cell's display rectangle places the editor exactly over the cell.
            Rec = Me.DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)

            ' Description is limited to 50 characters and note to 80; any other column keeps the
            ' previous limit.
            If LastCol = 0 Then
                Me.ACombo1.MaxLength = 50
            ElseIf LastCol = 2 Then
                Me.ACombo1.MaxLength = 80
            End If

            Me.ACombo1.Size = Me.DG.CurrentCell.Size
            ' Left is measured back from the grid's right edge, mirroring the cell horizontally.
            ' Example: grid at Left 10 with Width 500, cell at Left 50 with Width 100 gives 500 -
            ' 100 - 50 + 10 = 360.
            Me.ACombo1.Left = Me.DG.Width - Rec.Width - Rec.Left + Me.DG.Left
            Me.ACombo1.Top = Rec.Top + Me.DG.Top

            Me.ACombo1.BackColor = Me.DG.CurrentCell.Style.BackColor
            Me.ACombo1.ForeColor = Me.DG.CurrentCell.Style.ForeColor

            Me.ACombo1.Visible = True
            Me.ACombo1.Focus()

        ElseIf A = 2 Then
            Cell = Me.DG.CurrentCell
            Rec = Me.DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)

            Me.Text1.Size = Me.DG.CurrentCell.Size
            Me.Text1.Left = Me.DG.Width - Rec.Width - Rec.Left + Me.DG.Left
            Me.Text1.Top = Rec.Top + Me.DG.Top

            Me.Text1.BackColor = Me.DG.CurrentCell.Style.BackColor
            Me.Text1.ForeColor = Me.DG.CurrentCell.Style.ForeColor

            Me.Text1.Visible = True
            Me.Text1.Focus()
        End If
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer,
                          ByVal Row As Integer)

        On Error Resume Next
        ' KeyCode = Chr(0) (F2)

        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Chr(0) means edit the existing value: the editor is loaded with the cell's text and
            ' {End} puts the caret after it.
            If Asc(KeyCode) = 0 Then
                ' Columns 0 and 2 get the combo, refilled from the matching Stock_I column; column
                ' 1, the amount, gets the plain text box.
                If Col = 0 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 2 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "Note", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = DG.Item(Col, Row).Value

                Else
                    Activation_Item(2)
                    Me.Text1.Text = DG.Item(Col, Row).Value
                End If

                SendKeys.Send("{End}")

            Else
                ' A printable key starts a fresh value: the editor opens empty and the typed key
                ' is sent into it, so it becomes the first character.
                If Col = 0 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 2 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "Note", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Me.Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    Private Sub S_Save()
        On Error Resume Next

        Dim J As Integer = 1

        ' When Check_Sync reports True, nothing is saved and Ok = False tells Sub_Exit to keep the
        ' form open.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        Last_UUID_History = T_UUID
        ' Every numbered line of the record is deleted first, then the grid is written back in
        ' full.
        DataDelete("Stock_I", " Where [I_UUID] = '" & T_UUID & "' And Num > 0", tTPay, tNoInv, 0, False)

        With Me.DG
            ' J numbers the saved lines from 1 with no gaps. Descriptions in grid rows 0, 3 and 4
            ' are saved as Num 1, 2 and 3; a row with an empty description is skipped even if it
            ' has an amount.
            For ii = 0 To .RowCount - 1
                If .Item(0, ii).Value <> "" Then
                    ' Single quotes in the text are doubled for the SQL literal; the amount goes
                    ' through Val, so a blank amount is saved as 0.
                    DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                               "'" & T_UUID & "', " & J & ", '" & Replace(CStr(.Item(0, ii).Value), "'", "''") & "', " &
                               Val(.Item(1, ii).Value) & ", '" & Replace(CStr(.Item(2, ii).Value), "'", "''") & "'",
                               tTPay, tNoInv, 0, False)

                    J = J + 1
                End If
            Next

        End With
        IsChanged = False
        Garsarex()
        Close_Net()
        Me.Cursor = Cursors.Default

        ' The saved total is handed on in tSolOther.
        tSolOther = Val(Me.Total.Text)
    End Sub

    Private Sub Garsarex()

        If IsChanged Then
            ' Save is enabled only when there are unsaved changes and TNew_Edit is True; Print is
            ' disabled in history mode.
            Me.CmdSave.Enabled = TNew_Edit
        Else
            Me.CmdSave.Enabled = False
        End If

        Me.CmdPrint.Enabled = Not OpenHistory
    End Sub

    Private Sub SumNumbers()
        On Error Resume Next
        ' The total is built up in the Total text itself, summing column 1 through Val so blanks
        ' count as 0, then rounded to Users_Digits places. Example: 1.25, 2.5 and a blank give
        ' 3.75.
        Me.Total.Text = 0
        With Me.DG
            If .RowCount > 0 Then
                For J = 0 To .RowCount - 1
                    Me.Total.Text = Val(Me.Total.Text) + Val(.Item(1, J).Value)
                    ' Row headers are renumbered 1..N on each pass, so they stay in order after a
                    ' row is deleted.
                    .Rows(J).HeaderCell.Value = CStr(J + 1)
                Next
                Me.Total.Text = Math.Round(Val(Me.Total.Text), Users_Digits)
            End If
        End With

    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Header and Footer are set just before the print call.
        Header = "* " & TAdditional12(0) & " *"
        Footer = ""
        ClassPrinterA.Print_DataGridView(Me.DG)
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub Sub_Exit()
        ' The prompt appears only when there are unsaved changes (Save enabled) and Users_Check(3)
        ' passes; otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim nResult As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)

            ' Cancel leaves SExit False, so the pending FormClosing is cancelled and the form
            ' stays open.
            If nResult = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                ' No closes without saving; Yes saves first, and if S_Save sets Ok to False the
                ' form stays open.
                Ok = True

                Me.Cursor = Cursors.WaitCursor

                If nResult = MsgBoxResult.Yes Then
                    Call S_Save()
                End If

                Me.Cursor = Cursors.Default
                SExit = Ok

                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes Sub_Exit decide again whether closing is allowed.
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
        ' TAdditional12 must be loaded before C_Labels and DG_Size read their captions.
        Call Read_TAdditional(12)
        Call C_Labels()
        Call Ref()
        Call Garsarex()

        ' The change handlers are attached after Ref, so the first load does not mark the form as
        ' changed.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler CType(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is ComboBox Then
                AddHandler CType(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close from Sub_Exit already has SExit True and is not asked again; any other close
        ' runs Sub_Exit first.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change refreshes the buttons; later changes leave them as they are.
        If IsChanged = False Then
            IsChanged = True
            Garsarex()
        End If
    End Sub

    '-----------------
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the value, then moves to the column CCell returns; -1 means wrap
                ' to the next row at the column CCell gives for -1.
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
                Me.Text1.Visible = False
                DG.Focus()

            Case Keys.Up
                ' Up and Down commit the value, then send the arrow to the grid so the selection
                ' moves a row.
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub

    '-----------------
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        ' Arrow keys are not handled here, so they stay with the combo.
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
                Me.ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    '-----------------
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        With Me.DG
            If .RowCount > 0 Then

                If e.KeyCode = Keys.F2 Then
                    pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)

                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    SomethingChanged()
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                    SumNumbers()

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = .Item(0, .CurrentRow.Index).Value

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Read_Text_Where(Me.ACombo1, "Stock_I", "Note", " Where [Num] > 0")
                    Activation_Item(1)
                    Me.ACombo1.Text = .Item(2, .CurrentRow.Index).Value

                ElseIf e.KeyCode = Keys.F8 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SomethingChanged()
                    SumNumbers()

                ElseIf e.KeyCode = Keys.Enter Then
                    ' Enter is suppressed so the grid does not move down on its own; the focus
                    ' moves to the next column, as when an editor is committed.
                    e.SuppressKeyPress = True

                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                    End If

                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Text_Where(Me.ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
            Activation_Item(1)
            Me.ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value

        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Read_Text_Where(Me.ACombo1, "Stock_I", "Note", " Where [Num] > 0")
            Activation_Item(1)
            Me.ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while an editor is open commits into the cell where editing began, not the
        ' clicked one.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Every key typed on the grid goes to pEditGrid, so typing alone starts an edit.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' On every formatting event the grid-wide colours are set: cyan rows alternating with
        ' white.
        Me.DG.DefaultCellStyle.BackColor = Color.Cyan
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
