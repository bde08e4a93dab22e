''' <summary>
''' Edits the list of stock items (description, amount, note) stored in Stock_I under the current
''' T_UUID, using the grid DG. Ref loads the rows into DG, or loads the history data set when
''' OpenHistory is set, then appends 50 blank rows and totals the amount column. Typing, F2, F4 or a
''' double click places a floating editor over the current cell: ACombo1 for columns 0 and 2, Text1
''' for column 1. PSetCellValue writes the editor's value back to the cell on Enter, an arrow key or
''' a click in the grid. IsChanged and Majed control the Save button, and S_Save replaces every
''' stored row for the UUID with the grid's non-blank rows. Every close goes through Sub_Exit, which
''' may offer to save and sets SExit so that FormClosing lets the form close.
''' </summary>
Public Class FrmSME06
    ''' <summary>
    ''' Me_FormClosing cancels the close while this is False, so only Sub_Exit can let the form
    ''' close.
    ''' </summary>
    Private SExit As Boolean                            ' To Know if Form closed Normal (Press Exit Button)
    ''' <summary>
    ''' Majed enables Save only when this is True and something has changed.
    ''' </summary>
    Public TNew_Edit As Boolean
    Public STable As String = ""
    Private IsChanged As Boolean = False                 ' Check is Something Changed
    ''' <summary>
    ''' While this is True an overlay editor is open, and DG_CellClick commits it before the click
    ''' moves on.
    ''' </summary>
    Private bDoNotEdit As Boolean = False                 '''Only one item that true when someone double click on cell
    ''' <summary>
    ''' LastCol and LastRow hold the cell an editor was opened on, so PSetCellValue writes back
    ''' there even after the current cell has moved; i holds the next column index returned by CCell
    ''' in the key handlers.
    ''' </summary>
    Private LastCol, LastRow, i As Integer
    Private DS As New DataSet
    ''' <summary>
    ''' S_Save sets this False when Check_Sync blocks saving, and Sub_Exit then keeps the form open.
    ''' </summary>
    Dim Ok As Boolean

    Private Sub C_Labels()
        Text = TAdditional12(0) + " ..."
        CmdSave.Text = LCommand(3)
        CmdPrint.Text = LCommand(16)
        CmdExit.Text = LCommand(1)
    End Sub
    ''' <summary>
    ''' Sets the headers and widths of the three columns; column 1 shows amounts in Users_Format,
    ''' and column 2 fills the remaining width.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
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
        With DG
            ' The loop bound is read once at the start, so removing index 0 on each pass empties
            ' the grid from the top.
            For s As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next s

            ' Live data is limited to the current UUID and to rows with Num above 0; the history
            ' read takes all of Stock_I with no filter.
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM [Stock_I] Where I_UUID = '" & T_UUID & "' And [Num] > 0 Order By Num", "Stock_I", DS)
                DG_Size()
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
                DG_Size()
            End If
            For i As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                ' The grid grows one row per record, so row i in the data set fills grid row i.
                .RowCount += 1
                Application.DoEvents()
                .Item(0, i).Value = DS.Tables("Stock_I").Rows(i).Item("SDesc").ToString
                .Item(1, i).Value = Val(DS.Tables("Stock_I").Rows(i).Item("Amount").ToString)
                .Item(2, i).Value = DS.Tables("Stock_I").Rows(i).Item("Note").ToString
            Next
            ' Adds 50 empty rows to type new items into; S_Save skips any row whose description is
            ' empty.
            .RowCount += 50
            ' Empties the shared DataSet once its rows are copied into the grid, so no stale rows
            ' are kept.
            DS.Clear()
            SumNumbers()
        End With
        ' A freshly loaded list counts as unchanged, so Save starts disabled.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Writes back whichever editor is visible. Text1 goes through Val, so "12abc" is stored as 12
    ''' and a non-numeric entry as 0, and the total is then recomputed. Combo text is stored as
    ''' typed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                .Item(Col, Row).Value = Val(Text1.Text)
                Text1.Visible = False
                SumNumbers()
            Else
                If ACombo1.Visible Then
                    .Item(Col, Row).Value = ACombo1.Text
                    ACombo1.Visible = False
                End If
            End If
        End With
        bDoNotEdit = False

    End Sub
    ''' <summary>
    ''' A=1 opens the combo and A=2 opens the text box. Each is sized to the cell and placed at the
    ''' cell's display rectangle offset by DG's position, so the editor lines up only if it shares
    ''' DG's parent.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True           '''This Field Introducing SetValues from keypress or Double Click
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim cellR As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 2 Then
                    ACombo1.MaxLength = 80
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = cellR.Left + DG.Left
                ACombo1.Top = cellR.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim cellR As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = cellR.Left + DG.Left
                Text1.Top = cellR.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' With Chr(0) (F2) the editor opens on the cell's current value and the caret moves to the
    ''' end. With a typed character the editor opens empty and the key is replayed into it through
    ''' SendKeys, so that first keystroke becomes the new value. Columns 0 and 2 load suggestions
    ''' from the stored SDesc or Note values; any other column uses the numeric text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open an editor. Chr(0) is Keys.F2, which DG_KeyDown passes
        ' in.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    Read_Text_Where(ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    If Col = 2 Then
                        Read_Text_Where(ACombo1, "Stock_I", "Note", " Where [Num] > 0")
                        Activation_Item(1)
                        ACombo1.Text = DG.Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = DG.Item(Col, Row).Value
                    End If
                End If
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_Text_Where(ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    If Col = 2 Then
                        Read_Text_Where(ACombo1, "Stock_I", "Note", " Where [Num] > 0")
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
        End If
    End Sub
    ''' <summary>
    ''' If Check_Sync(True) returns True, nothing is written and Ok is set False. Otherwise every
    ''' row for the UUID with Num above 0 is deleted, and each grid row with a description is
    ''' inserted with Num counting from 1. For example, descriptions in grid rows 0, 3 and 7 are
    ''' saved as Num 1, 2 and 3. A row with an amount but no description is dropped, and single
    ''' quotes are doubled for the SQL text.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        Dim Cod As Integer = 1
        Dim Check As Boolean
        Check = Check_Sync(True)
        If Check Then
            Ok = False
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Open_Net()
        Last_UUID_History = T_UUID

        DataDelete("Stock_I", " Where [I_UUID] = '" & T_UUID & "' And Num > 0", tTPay, tNoInv, 0, False)

        With DG
            For i As Integer = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then

                    DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', " & Cod & ", '" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', " & Val(.Item(1, i).Value) & ", '" & Replace(CStr(.Item(2, i).Value), "'", "''") & "'", tTPay, tNoInv, 0, False)

                    Cod += 1
                End If
            Next i
        End With

        IsChanged = False
        Majed()
        Close_Net()

        Me.Cursor = Cursors.Default

        ' After a save, tSolOther receives the displayed total.
        tSolOther = Val(Total.Text)
    End Sub
    ''' <summary>
    ''' Save is available only after a change and only when TNew_Edit is set; Print is disabled
    ''' while viewing history.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = TNew_Edit
        Else
            CmdSave.Enabled = False
        End If
        CmdPrint.Enabled = Not OpenHistory
    End Sub
    ''' <summary>
    ''' Adds Val of every row's column 1, where blank rows count as 0, and numbers the row headers
    ''' 1..N as it goes. The sum is then rounded to Users_Digits: 2.5 + 1.25 + blank gives 3.75.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Total.Text = 0
        If DG.RowCount > 0 Then
            For j As Integer = 0 To DG.RowCount - 1
                Total.Text = Val(Total.Text) + Val(DG.Item(1, j).Value)
                DG.Rows(j).HeaderCell.Value = (j + 1).ToString
            Next j
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        End If
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are the page texts used by the grid printout.
        Header = "* " + TAdditional12(0) + " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Asks only when Save is enabled and Users_Check(3) holds. MsgBox returns 2 for Cancel, which
    ''' keeps the form open. It returns 6 for Yes, which saves and closes unless S_Save cleared Ok,
    ''' and 7 for No, which closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim iAns As Integer
        If CmdSave.Enabled And Users_Check(3) Then
            iAns = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If iAns = 2 Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If iAns = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit decide again; when it closes, SExit is already True, so
        ' FormClosing does not prompt a second time.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only when Save is enabled; F12 acts like the Exit button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick() Else If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAdditional(12)
        C_Labels()
        Ref()
        Majed()

        ' Handlers are attached after Ref, so loading does not mark the form changed. Text1 and
        ' ACombo1 are also hooked, so typing in an editor enables Save.
        For Each gBox As Control In GetAllControls(Me.Controls)
            If TypeOf gBox Is TextBox Then
                AddHandler CType(gBox, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(gBox, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf gBox Is ComboBox Then
                AddHandler CType(gBox, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(gBox, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(gBox, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through Sub_Exit (the title bar, for example) runs the prompt
        ' here and is cancelled unless Sub_Exit allowed it.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first change calls Majed; later changes leave the flag as it is.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub


    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Enter commits and moves to the column CCell returns; -1 means the row is finished,
            ' so the cell at CCell(DG, -1) on the next row is selected.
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
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Up and Down commit the value, then send the arrow key to the grid so the
                ' selection moves.
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Works like Text1_KeyDown but without Up and Down, which the combo keeps for its own list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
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
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                SomethingChanged()
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SumNumbers()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Read_Text_Where(ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Read_Text_Where(ACombo1, "Stock_I", "Note", " Where [Num] > 0")
                Activation_Item(1)
                ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SomethingChanged()
                SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' The key is suppressed so the grid's own Enter handling does not also move the
                ' selection; the move follows the same CCell rule as the editors.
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
    End Sub

    ''' <summary>
    ''' Only the text columns open on a double click; amounts are edited by typing or F2.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Text_Where(ACombo1, "Stock_I", "SDesc", " Where [Num] > 0")
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Read_Text_Where(ACombo1, "Stock_I", "Note", " Where [Num] > 0")
            Activation_Item(1)
            ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click anywhere in the grid commits an open editor to the cell it was opened on, not to
        ' the clicked cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character goes to pEditGrid, which ignores Enter and Escape.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on each cell format and gives the grid cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
