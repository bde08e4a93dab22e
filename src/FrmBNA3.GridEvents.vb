' Handles keyboard and mouse input for the two grids, DG1 and DG2, turning function keys,
' double-clicks and Enter into list lookups, overlay editors, row copy, cut, paste and delete, and
' cell-to-cell navigation. Typed characters and F2 go to pEditGrid with the grid number. Clicking
' another cell, or pressing Enter, Up or Down in the DG2 editors, commits the pending edit through
' PSetCellValue at LastCol and LastRow, while Escape hides the editor and clears bDoNotEdit
' without committing. Each grid's double-click handler repeats the F4 branches of its KeyDown
' handler, so the two must be changed together.
Partial Public Class FrmBNA3
    Inherits Form

    ''' <summary>
    ''' Dispatches on key and current column, and the first matching branch runs. VB's And does not
    ''' short-circuit, so every operand of each condition that is reached is evaluated, including
    ''' Users_Check calls and the column 2 read.
    ''' </summary>
    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        ' Any runtime error makes execution continue at the next statement instead of leaving the
        ' handler.
        On Error Resume Next
        If DG1.RowCount <= 0 Then
            Exit Sub
        End If

        ' F1 and F4 on columns 2 to 4 make the same Activation_FrmBL1 call, differing only in the
        ' last argument (1 for F1, 0 for F4). Column 2 passes its own value first, column 3 passes
        ' its value second, column 4 passes neither, and column 1 is always the third argument.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 reaches pEditGrid as Chr(0), which no typed character passes, through the same
            ' path KeyPress uses for typed characters.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)

        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the cell above into the current cell, e.g. row 4 column 6 takes row 3
            ' column 6. The RowIndex > 0 test keeps the first row from reading row -1.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged()

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            ' The combo is filled before Text is set, so the current cell value can match an entry
            ' of the freshly read list.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            ' Columns 5 and 6 open a list only when Users_Check(35) is true; otherwise F4 on them
            ' matches no branch and does nothing.
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            ' Column 7 has three outcomes. With Users_Check(11) and Users_Check(35) both true it
            ' offers a list read for the code in column 2. With only 11 true it prompts for free
            ' text. With 11 false nothing happens.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
            ' InputBox returns an empty string on Cancel, so Cancel or a cleared box leaves the
            ' cell untouched. A longer entry is cut to its first 30 characters, e.g. 45 typed
            ' characters keep 30.
            Dim Str As String = InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value)
            Str = Mid(Str, 1, 30)
            If Str <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = Str
                ' After a typed value is stored, the current cell moves on to the column CCell
                ' gives, as Enter does.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            ' Column 10 needs a code in column 2. The code, column 9, SCode, SolM and SMoney are
            ' copied into shared fields before ShowDialog, so they hold this row's values while
            ' FrmPriceA runs.
            Dim Dlg As New FrmPriceA
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text

            If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Val reads the leading number and stops at the first character it cannot parse,
                ' e.g. "12.5 x" gives 12.5 and text without a leading number gives 0. Sum_Qty then
                ' recalculates from column 10 of this row.
                DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(Dlg.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If

            'F4 For Date
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 13 Then
            ' Columns 13 and 14 open the date editor. An empty cell starts from SDate, otherwise
            ' the cell text is parsed with CDate.
            Activation_Item(1, 3)
            If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1.Item(13, DG1.CurrentRow.Index).Value)
            End If

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(1, 3)
            If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1.Item(14, DG1.CurrentRow.Index).Value)
            End If

        ElseIf e.KeyCode = Keys.F5 Then
            ' Copy changes no rows, so unlike cut and paste it neither recomputes totals nor marks
            ' the form changed.
            Call Cmd_Copy_B3(DG1, SDate)

        ElseIf e.KeyCode = Keys.F6 Then
            ' Totals 1 and 2 are recomputed and the form marked changed only when Cmd_Cut_B3
            ' returns True.
            If Cmd_Cut_B3(DG1, SDate) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If

        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_B3(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If

        ElseIf e.KeyCode = Keys.F8 Then
            ' The row is removed before SumNumbers runs, so both totals reflect the remaining
            ' rows.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)

        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling, so only the move chosen
            ' below happens.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                ' When CCell returns -1, the cursor goes to the next row at the column CCell(DG1,
                ' -1) gives. Otherwise it stays in the row at column i.
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                ' A new row with an empty column 0 inherits the previous row's column 0, e.g.
                ' value "A" above fills the empty cell below with "A".
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                    DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                End If
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' Processes pending window messages before the handler returns.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Same column mapping as the F4 branches, but without On Error Resume Next, so an error here
    ''' is not skipped. It exits when there is no current cell.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
            Dim Str As String = InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value)
            Str = Mid(Str, 1, 30)
            If Str <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = Str
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value

        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            Dim Dlg As New FrmPriceA
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text

            If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(Dlg.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 13 Then
            Activation_Item(1, 3)
            If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1.Item(13, DG1.CurrentRow.Index).Value)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(1, 3)
            If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1.Item(14, DG1.CurrentRow.Index).Value)
            End If
        End If
    End Sub

    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an overlay edit is open, a click commits it to the cell recorded in LastCol and
        ' LastRow, not to the cell just clicked.
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character, including Enter's and control characters, is passed to pEditGrid
        ' for grid 1.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Sets the grid-wide row colours, light blue alternating with white, each time a cell is
        ' formatted.
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Does nothing on an empty grid or while OpenHistory is set.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hit As DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
        ' A right-click on a row makes it current first. On the row header (column -1) the current
        ' column is kept, so the handler acts on the clicked row.
        If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex >= 0 Then DG1.CurrentCell = DG1.Item(If(hit.ColumnIndex >= 0, hit.ColumnIndex, DG1.CurrentCell.ColumnIndex), hit.RowIndex)
        ' Rows without a code in column 2 get no context menu.
        If DG1.Item(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Menu captions come from TWarehouses03 entries 21 and 22, and each item is enabled by
            ' its own Users_CheckL permission. MenuType 4 is set before the menu is shown.
            EditAC.Text = TWarehouses03(21)
            MoveAC.Text = TWarehouses03(22)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' The code is turned into a SQL literal: & "" turns Nothing into an empty string and
            ' each quote is doubled, e.g. A'B becomes A''B.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, DG1.CurrentRow.Index).Value & "", "'", "''") & "'", "StockAB", DS)
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then
                ' When no row is found, T_UUID is left empty.
                T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            End If
            ' Clearing DS empties the StockAB table, so the next lookup does not see these rows.
            DS.Clear()

            ' Records this row's code and group in shared fields, alongside T_UUID.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value
            tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Keys in DG2's text editor. Enter, Up and Down commit the edit to LastCol and LastRow before
    ''' moving, while Escape discards it.
    ''' </summary>
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Same next-cell rule as Enter in the grid, with -1 moving to the next row.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                ' Clearing bDoNotEdit keeps the next DG2 click from committing the discarded text.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()

            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The arrow is sent after DG2 takes focus, so the grid, not the editor, moves to
                ' the row above or below.
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub

    ''' <summary>
    ''' Same as Text2_KeyDown for the combo editor, but without Up and Down.
    ''' </summary>
    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' DG2 supports F2, F3, F4, F8 and Enter only. It has no F1 or copy, cut and paste keys.
    ''' </summary>
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)

        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            SomethingChanged()

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 and 3 pass their value as the first or second argument of
            ' Activation_FrmAL01.
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F8 Then
            ' Unlike F8 in DG1, this recalculates only total 2.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(2, False)

        ElseIf e.KeyCode = Keys.Enter Then
            ' Same navigation as Enter in DG1, but the next row's column 0 is not filled from the
            ' row above.
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the F4 branches of DG2_KeyDown for columns 2, 3, 6 and 7.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' Commits an open DG2 overlay edit to LastCol and LastRow when any cell is clicked.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        ' Forwards typed characters to pEditGrid for grid 2.
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' DG2 rows alternate yellow and white, set again on each formatting event.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
