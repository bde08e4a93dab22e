' Handles lookups and keyboard input for a form with two account selectors and two editable grids.
' Typing a code or a name in the second account fields queries table ACC_A through SQL Server or
' OLE DB, chosen by DatabaseType, and fills in the matching field and NumCode2. F4, or Enter on an
' unmatched name, opens the FrmAL1 picker, which shares the current text through tCode and tName.
' Grid edits go through floating editors (Text1, Text2, ACombo2), which are committed with
' PSetCellValue at LastCol and LastRow. Edits that change totals are followed by SumNumbers calls.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the typed code and shows the matching account name, storing its Number in NumCode2.
    ''' No match or an empty code clears Name2 and resets NumCode2 to 0. Setting Name2.Text raises
    ''' Name2_TextChanged, but that handler does nothing while Code2 holds text, so the two handlers
    ''' do not loop.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        ' Any runtime error, such as a failed Fill, skips to the next statement instead of
        ' stopping the handler.
        On Error Resume Next
        Dim AC As New DataSet
        Dim DASql As New SqlClient.SqlDataAdapter
        Dim AC_Ole As New OleDb.OleDbDataAdapter

        If Code2.Text <> "" Then
            If DatabaseType = True Then
                DASql = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                DASql.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                DASql.Fill(AC, "ACC_A") : DASql.Dispose()
            Else
                AC_Ole = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                AC_Ole.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                AC_Ole.Fill(AC, "ACC_A") : AC_Ole.Dispose()
            End If
            ' The Contains check covers a failed Fill that left no ACC_A table. The first matching
            ' row wins if several rows share the code.
            If AC.Tables.Contains("ACC_A") AndAlso AC.Tables("ACC_A").Rows.Count > 0 Then NumCode2 = CInt(AC.Tables("ACC_A").Rows(0).Item("Number").ToString) : Name2.Text = AC.Tables("ACC_A").Rows(0).Item("Name").ToString Else Name2.Text = "" : NumCode2 = 0
            ' The DataSet is local, so clearing it only drops the loaded rows before the handler
            ' returns.
            AC.Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
        End If
    End Sub

    ''' <summary>
    ''' Runs the reverse lookup, name to code, only while Code2 is empty. Setting Code2.Text then
    ''' raises Code2_TextChanged, which re-reads the row by code and sets NumCode2 again. When
    ''' nothing matches, NumCode2 becomes 0 and Code2 stays empty, which Name2_KeyDown treats as a
    ''' cue to open the picker on Enter.
    ''' </summary>
    Private Sub Name2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Name2.TextChanged
        On Error Resume Next   'الاسم
        Dim Acc As New DataSet
        Dim DASql As New SqlClient.SqlDataAdapter
        Dim AC_Ole As New OleDb.OleDbDataAdapter

        If Name2.Text <> "" And Code2.Text = "" Then
            If DatabaseType = True Then
                DASql = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                DASql.SelectCommand.Parameters.AddWithValue("@Name", Name2.Text)
                DASql.Fill(Acc, "ACC_A") : DASql.Dispose()
            Else
                AC_Ole = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                AC_Ole.SelectCommand.Parameters.AddWithValue("@Name", Name2.Text)
                AC_Ole.Fill(Acc, "ACC_A") : AC_Ole.Dispose()
            End If
            ' Only the first row is used when several accounts share the same name.
            If Acc.Tables("ACC_A").Rows.Count > 0 Then NumCode2 = CInt(Acc.Tables("ACC_A").Rows(0).Item("Number").ToString) : Code2.Text = Acc.Tables("ACC_A").Rows(0).Item("Code").ToString Else NumCode2 = 0
            Acc.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected entry text to CodeInv values 0 to 4. Text that matches no case leaves
    ''' CodeInv at its previous value. Majed and both SumNumbers calls then run in that order with
    ''' the new CodeInv.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        Select Case NoInv.Text
            Case "تسديد" : CodeInv = 0
            Case "تظهير" : CodeInv = 1
            Case "إعادة من التظهير" : CodeInv = 2
            Case "مرتجع" : CodeInv = 3
            Case "مصالحة" : CodeInv = 4
        End Select
        Majed()
        SumNumbers(1, True)
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' SMoney, LRMoney and LSolM are kept in step by index, so choosing entry n in SMoney shows
    ''' entry n of the other two lists in SolM and RMoney.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Saves the old SolM value before it is overwritten. Val turns non-numeric text into 0.
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Changing SolM.Text raises SolM_TextChanged, which reruns SumNumbers(2, False).
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' Enter acts as Tab on these header controls, so the user can move through them with the
    ''' keyboard.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' The picker opens only on F4 and only when Users_CheckL(1) is True. The code and name fields
    ''' are passed to it through the shared tCode and tName.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        Dim AC As New FrmAL1
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            tCode = Code1.Text : tName = Name1.Text : i = AC.ShowDialog(Me)
            ' ShowDialog's result is compared to 1 (DialogResult.OK) or 6 (DialogResult.Yes). The
            ' account code is then read from column 1 of the picker grid's current row.
            If i = 1 Or i = 6 Then Code1.Text = AC.DG.Item(1, AC.DG.CurrentRow.Index).Value
            AC.Dispose()
        End If
    End Sub

    Private Sub Name1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Name1.KeyDown
        On Error Resume Next
        Dim AC As New FrmAL1
        ' Enter moves on only when NumCode1 is nonzero.
        If e.KeyCode = Keys.Enter And Not NumCode1 = 0 Then SendKeys.Send("{TAB}") : Exit Sub
        ' And binds tighter than Or, so the picker opens on F4, or on Enter while NumCode1 is 0,
        ' in both cases subject to Users_CheckL(1).
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode1 = 0) And Users_CheckL(1) = True Then
            tCode = Code1.Text : tName = Name1.Text : i = AC.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = AC.DG.Item(1, AC.DG.CurrentRow.Index).Value
            AC.Dispose()
        End If
    End Sub

    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        Dim AC As New FrmAL1
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            tCode = Code2.Text : tName = Name2.Text : i = AC.ShowDialog(Me)
            ' Writing Code2.Text raises Code2_TextChanged, which fills Name2 and NumCode2 from the
            ' chosen code.
            If i = 1 Or i = 6 Then Code2.Text = AC.DG.Item(1, AC.DG.CurrentRow.Index).Value
            AC.Dispose()
        End If
    End Sub

    Private Sub Name2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Name2.KeyDown
        On Error Resume Next
        Dim AC As New FrmAL1
        ' NumCode2 is 0 after a failed name or code lookup, so Enter on an unmatched name falls
        ' through to the picker below.
        If e.KeyCode = Keys.Enter And Not NumCode2 = 0 Then SendKeys.Send("{TAB}") : Exit Sub
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode2 = 0) And Users_CheckL(1) = True Then
            tCode = Code2.Text : tName = Name2.Text : i = AC.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = AC.DG.Item(1, AC.DG.CurrentRow.Index).Value
            AC.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Handles keys in the floating editor over DG1.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits the editor text into the cell at LastCol and LastRow before focus
                ' returns to the grid.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' Moves right to the next visible column. For example, with 13 columns, current
                ' column 10 and columns 11 and 12 hidden, the loop ends at i = 12, which is
                ' hidden, so the next line moves to cell 0 of the next row.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns(i).Visible Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i) : Exit While
                    End While
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                Else
                    ' From the last column, moves to the first cell of the next row, unless the
                    ' current row is the last one.
                    If Not DG1.CurrentRow.Index + 1 = DG1.RowCount Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                End If
            ' Escape hides the editor without committing and clears bDoNotEdit.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down commit first, then send the arrow key to the grid, so the selection
            ' moves after the value is stored.
            Case Keys.Up : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every shortcut needs at least one row, because each one reads CurrentRow or CurrentCell.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 opens the editor on the current cell, passing Chr(0) in place of a typed
                ' character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                Activation_FrmQL5(DG1.Item(0, DG1.CurrentRow.Index).Value, "", "", "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmQL5("", DG1.Item(1, DG1.CurrentRow.Index).Value, "", "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmQL5("", "", DG1.Item(2, DG1.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmQL5("", "", "", DG1.Item(3, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F5 Then
                CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
                CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
                CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
                CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
                CardG_SolM = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
                ' A blank date cell falls back to the SDate value, formatted with R_Date.
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) Else CardG_Date1 = Format(DG1.Item(5, DG1.CurrentRow.Index).Value, R_Date)
                If DG1.Item(6, DG1.CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) Else CardG_Date2 = Format(DG1.Item(6, DG1.CurrentRow.Index).Value, R_Date)
                CardG_UPrice = Val(DG1.Item(7, DG1.CurrentRow.Index).Value)
                CardG_Money = DG1.Item(8, DG1.CurrentRow.Index).Value
                CardG_Note = DG1.Item(9, DG1.CurrentRow.Index).Value
                CardG_Total = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
                CardG_RMoney = DG1.Item(11, DG1.CurrentRow.Index).Value
                CardG_Qty = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
                CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
                CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
                CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
                CardG_SolM = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) Else CardG_Date1 = Format(DG1.Item(5, DG1.CurrentRow.Index).Value, R_Date)
                If DG1.Item(6, DG1.CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) Else CardG_Date2 = Format(DG1.Item(6, DG1.CurrentRow.Index).Value, R_Date)
                CardG_UPrice = Val(DG1.Item(7, DG1.CurrentRow.Index).Value)
                CardG_Money = DG1.Item(8, DG1.CurrentRow.Index).Value
                CardG_Note = DG1.Item(9, DG1.CurrentRow.Index).Value
                CardG_Total = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
                CardG_RMoney = DG1.Item(11, DG1.CurrentRow.Index).Value
                CardG_Qty = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
                DG1.Item(0, DG1.CurrentRow.Index).Value = ""
                DG1.Item(1, DG1.CurrentRow.Index).Value = ""
                DG1.Item(2, DG1.CurrentRow.Index).Value = ""
                DG1.Item(3, DG1.CurrentRow.Index).Value = ""
                DG1.Item(4, DG1.CurrentRow.Index).Value = ""
                DG1.Item(5, DG1.CurrentRow.Index).Value = ""
                DG1.Item(6, DG1.CurrentRow.Index).Value = ""
                DG1.Item(7, DG1.CurrentRow.Index).Value = ""
                DG1.Item(8, DG1.CurrentRow.Index).Value = ""
                DG1.Item(9, DG1.CurrentRow.Index).Value = ""
                DG1.Item(10, DG1.CurrentRow.Index).Value = ""
                DG1.Item(11, DG1.CurrentRow.Index).Value = ""
                DG1.Item(12, DG1.CurrentRow.Index).Value = ""

                SumNumbers(1, False) : SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F7 Then
                DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
                DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
                DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
                DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
                DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_SolM
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_Date1
                DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Date2
                DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_UPrice
                DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Money
                DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Note
                DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Total
                DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_RMoney
                DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Qty

                SumNumbers(1, False) : SumNumbers(2, False)

            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row, and both totals are recomputed afterwards.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False) : SumNumbers(2, False)

            ElseIf e.KeyCode = Keys.Enter Then
                ' Stops the grid's own Enter handling, which would move down a row, so the
                ' column-wise navigation below applies instead.
                e.SuppressKeyPress = True
                If DG1.CurrentCell.ColumnIndex < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i = i + 1
                        If DG1.Columns(i).Visible Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i) : Exit While
                    End While
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                Else
                    If Not DG1.CurrentRow.Index + 1 = DG1.RowCount Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                End If
                ' Lets pending messages, such as the cell change, be processed before the handler
                ' returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click runs the same column 0 to 3 lookup as F4.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmQL5(DG1.Item(0, DG1.CurrentRow.Index).Value, "", "", "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmQL5("", DG1.Item(1, DG1.CurrentRow.Index).Value, "", "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmQL5("", "", DG1.Item(2, DG1.CurrentRow.Index).Value, "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmQL5("", "", "", DG1.Item(3, DG1.CurrentRow.Index).Value, 0)
        End If
    End Sub

    ''' <summary>
    ''' A click elsewhere commits a pending editor value at LastCol and LastRow while bDoNotEdit is
    ''' set, which Escape clears when the editor is dismissed.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' KeyPress can fire with no current cell, for example on an empty grid, so pEditGrid is
        ' not called then.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Passes the typed character to pEditGrid so that typing starts the editor on the current
        ' cell.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Sets grid-wide colors on every formatting event, which gives cyan and white alternating
        ' rows.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Uses the same commit and navigation as Text1_KeyDown, but for DG2, with grid id 2 passed to
    ''' PSetCellValue.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter : PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns(i).Visible Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i) : Exit While
                    End While
                    If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If Not DG2.CurrentRow.Index + 1 = DG2.RowCount Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape : bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            Case Keys.Up : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' The combo editor for DG2 commits and navigates on Enter like Text2. It handles no Up or Down
    ''' keys, so arrows stay with the combo's own list.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter : PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns(i).Visible Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i) : Exit While
                    End While
                    If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If Not DG2.CurrentRow.Index + 1 = DG2.RowCount Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape : bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

End Class
