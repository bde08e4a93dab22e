' Right-clicking a row of DG1 opens PopMnu, looks up that row's code in the Stock_A table, and
' keeps the found Number in T_NumRec and the row's code and group in tCode and tGroup. The three
' KeyDown handlers serve the editors laid over DG2 (Text2, ACombo2, TDate2), and they share one
' flow. Enter writes the value back with PSetCellValue for LastCol and LastRow and then moves to
' the next visible column, or to column 0 of the next row. Escape hides the editor without writing
' and clears bDoNotEdit. The handlers share the form-level fields i, gStr and gStr1, and
' DatabaseType picks the SQL or Access command.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        If DG1.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 when the click falls outside any row, for example on a header, so the
        ' current row is used instead.
        If R < 0 Then R = DG1.CurrentRow.Index
        ' The row under the pointer is used. An empty code cell, or one holding Nothing, opens
        ' no menu.
        If DG1.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Clearing first stops a number from an earlier right-click staying when this code has
            ' no match.
            T_NumRec = Nothing
            ' Both branches run the same parameterized query. True uses the shared SQL command and
            ' reader, and False uses the Access pair.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' Appending "" turns a Nothing cell into an empty string, so the parameter always
                ' has a value.
                GSQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, R).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' The shared command is emptied once the reader is open, so no stale @Code stays
                ' attached for its next caller.
                GSQLCmd.Parameters.Clear()
                ' Read is called before HasRows is checked. When no stock item matches, T_NumRec
                ' stays cleared.
                GDR.Read()
                If GDR.HasRows Then
                    ' Only the first matching row's Number is kept.
                    T_NumRec = GDR.Item("Number")
                End If
                ' The reader is closed here so the shared connection can run the next command.
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG1.Item(2, R).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessCmd.Parameters.Clear()
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
            End If

            ' Column 2 (code) and column 1 (group) are saved for later use after the menu closes.
            tCode = DG1.Item(2, R).Value
            tGroup = DG1.Item(1, R).Value
        End If
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        ' Any statement that raises an error is skipped and the handler goes on with the next one.
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' The edited value is written back to the cell the editor was over before focus
                ' returns to DG2.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' When LastCol is below the last index, a column may still lie to the right;
                ' otherwise the cursor drops to the next row.
                If LastCol < DG2.ColumnCount - 1 Then
                    ' With five columns, current column 1, column 2 hidden and column 3 visible, i
                    ' becomes 2, is skipped, then becomes 3 and column 3 is selected.
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < (DG2.ColumnCount - 1)
                        i = i + 1
                        If DG2.Columns.Item(i).Visible Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' If no visible column is found to the right, the cursor goes to column 0 of the next row.
                    ' That row takes the first two values from the row just left wherever its own
                    ' cells are empty.
                    If i = DG2.ColumnCount - 1 AndAlso Not DG2.Columns.Item(i).Visible Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                Else
                    ' On the last row nothing moves. With RowCount 4 and index 3, 3 + 1 equals 4,
                    ' so the cursor stays.
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        ' Columns 0 and 1 of the row being left are copied down into the next
                        ' row's empty cells, as in the branch above.
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                End If

            ' Escape discards the edit, because PSetCellValue is not called before the editor is
            ' hidden.
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()

            Case Windows.Forms.Keys.Up
                ' Up and Down first save the value, then return focus to DG2, so the sent arrow
                ' key moves the grid's row and not the text box's caret.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")

            Case Windows.Forms.Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape follow the same flow as Text2. No Up or Down case exists, so the arrow keys
    ''' stay with the combo box.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter

                ' The value is saved before the cursor moves, so the cell still matches LastCol
                ' and LastRow when it is written.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < (DG2.ColumnCount - 1)
                        i = i + 1
                        If DG2.Columns.Item(i).Visible Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 AndAlso Not DG2.Columns.Item(i).Visible Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                End If

            ' Escape hides the combo box without saving its value.
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()

        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape follow the same flow as Text2. The arrow keys are not handled, so they stay
    ''' with the date editor.
    ''' </summary>
    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Saving uses the same LastCol and LastRow that were set when the date editor was
                ' shown.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < (DG2.ColumnCount - 1)
                        i = i + 1
                        If DG2.Columns.Item(i).Visible Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 AndAlso Not DG2.Columns.Item(i).Visible Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                Else
                    ' As in the other editors, the last row leaves the cursor in place after the
                    ' value is saved.
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        End If
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then
                            DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                End If

            ' Escape hides the date editor and drops the edit without writing it.
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()

        End Select
    End Sub
End Class
