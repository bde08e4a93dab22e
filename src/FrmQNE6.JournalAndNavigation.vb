' Handles the entry grid DG2: its edit keys, the floating editors Text2, ACombo2 and TDate2 that
' write back into the grid, right-click context for the popup menu, and record navigation. Each
' editor's Enter or arrow key commits through PSetCellValue at LastCol/LastRow and then moves the
' current cell using CCell. The right-click handlers leave T_UUID and tCode set for the popup
' menu's commands, and the shared dataset DS is cleared after each read. FillDataSetAndView must
' fill Id_Number before the navigation buttons can move. Each move runs Check_For_Edit before UUID
' changes and Fill_Card reloads the form.
Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 are read as fixed-width text, taking three digits at offsets 0, 5 and
        ' 10 as red, green and blue, so "012, 034, 056" gives 12, 34, 56. A shorter string makes
        ' Substring throw, and the styles are reset on every formatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Doc_Rec.Color1.Substring(0, 3)), CInt(Doc_Rec.Color1.Substring(5, 3)), CInt(Doc_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Doc_Rec.Color2.Substring(0, 3)), CInt(Doc_Rec.Color2.Substring(5, 3)), CInt(Doc_Rec.Color2.Substring(10, 3)))

    End Sub

    Private Sub Text2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        ' Errors are swallowed here, so an Enter on the last row (where Rows(index + 1) does not
        ' exist) leaves the current cell where it is.
        On Error Resume Next

        Select Case e.KeyCode

            Case Keys.Return
                ' The editor's value is written into the cell it was opened over before focus goes
                ' back to the grid, so the following move cannot lose it.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()

                ' A result of -1 moves to the following row at the column CCell gives for -1; any
                ' other result stays on this row at column i.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is
                ' dropped, and clearing bDoNotEdit stops a later cell click from committing it.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()

            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The arrow key is resent only after the grid has focus, so the grid, not the
                ' hidden editor, moves to the adjacent row.
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")

        End Select

    End Sub

    Private Sub ACombo2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Return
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

    Private Sub TDate2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Return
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
                TDate2.Visible = False
                DG2.Focus()

        End Select

    End Sub

    Private Sub DG2_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown

        On Error Resume Next

        If DG2.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then        ' Edit Cell

                ' pEditGrid receives Chr(0) for F2 here, while the KeyPress path passes the typed
                ' character.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)

            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the cell directly above, and the RowIndex > 0 test keeps
                ' row 0 from reading row -1.
                DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value   ' Retrive to above Cell Value
                SomethingChanged()

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Column 2's value goes to FrmAL01 as the first argument and column 3's as the
                ' second; columns 4 and 5 do the same with FrmAL04.
                Activation_FrmAL01(CStr(DG2(2, DG2.CurrentRow.Index).Value), "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", CStr(DG2(3, DG2.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(CStr(DG2(4, DG2.CurrentRow.Index).Value), "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", CStr(DG2(5, DG2.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' The combo is filled with the Note list from ACC_X before it is shown, then its
                ' text is set to the cell's current value.
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = CStr(DG2(6, DG2.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = CStr(DG2(7, DG2.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                ' An empty date cell opens the date editor at the document date SDate instead of
                ' failing in CDate.
                If DG2(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = CDate(DG2(9, DG2.CurrentRow.Index).Value)
                End If

            ElseIf e.KeyCode = Keys.F8 Then
                ' After the row is removed, SumNumbers recomputes the grid totals before the form
                ' is marked changed.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()

            ElseIf e.KeyCode = Keys.Return Then
                ' Suppressing the key press stops the grid's own Enter move and keeps KeyPress,
                ' and so pEditGrid, from receiving the carriage return.
                e.SuppressKeyPress = True

                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click offers the same lookups and editors as F4, using the current cell rather than
    ''' the clicked cell's event arguments.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.RowCount = 0 Then Exit Sub

        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(CStr(DG2(2, DG2.CurrentRow.Index).Value), "", 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", CStr(DG2(3, DG2.CurrentRow.Index).Value), 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(CStr(DG2(4, DG2.CurrentRow.Index).Value), "", 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", CStr(DG2(5, DG2.CurrentRow.Index).Value), 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = CStr(DG2(6, DG2.CurrentRow.Index).Value)

        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = CStr(DG2(7, DG2.CurrentRow.Index).Value)

        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = CDate(DG2(9, DG2.CurrentRow.Index).Value)
            End If

        End If

    End Sub

    Private Sub DG2_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then
            ' A click while an editor is active commits the pending value to the cell it was
            ' opened over.
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress

        If DG2.RowCount > 0 Then
            ' Any typed character starts editing, and pEditGrid receives that character so it can
            ' seed the editor.
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If

    End Sub

    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next

        If DG2.RowCount = 0 Or OpenHistory = True Then Exit Sub
        ' HitTest gives -1 when the pointer is outside any row, so the current row is used
        ' instead.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with no code in column 2 get no menu and leave T_UUID and tCode unchanged.
        If DG2(2, R).Value = "" Then Exit Sub

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                ' If no account matches, T_UUID is left empty.
                T_UUID = ""
            End If
            ' DS is shared, so it is cleared here to keep old ACC_A rows out of the next read.
            DS.Clear()

            tCode = DG2(2, R).Value
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown

        If NumCode1 = "" Or OpenHistory = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The header accounts already hold their key in NumCode1 or NumCode2, so no lookup is
            ' needed as it is for grid rows.
            T_UUID = NumCode1
            tCode = Code1.Text

        End If
    End Sub

    Private Sub Label5_MouseDown(sender As Object, e As MouseEventArgs) Handles Label5.MouseDown
        If NumCode2 = "" Or OpenHistory = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode2
            tCode = Code2.Text

        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        Dim FrmANE01 As New FrmANE01
        ' Shared slot 0 is prepared for the account form: its New_Edit flag comes from
        ' Users_CheckL(2), its search text is cleared and its saved flag reset.
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False

        ' Users_Check(10) chooses a modeless window over a modal one; MoveAC makes the same
        ' choice.
        If Users_Check(10) = True Then
            FrmANE01.Show(Me)
        Else
            FrmANE01.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim FrmAAE11 As New FrmAAE11
        If Users_Check(10) = True Then
            FrmAAE11.Show(Me)
        Else
            FrmAAE11.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Payment entry opens only for a record that already has a number and is not a history
        ' view, with the date, shortcut, UUID and invoice number handed over through shared
        ' variables.
        If NumRec <> 0 And Not OpenHistory Then
            Dim FrmMoneyE As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Doc_Rec.Shortcut2
            T_UUID = UUID
            tTPay = NumInv.Text
            FrmMoneyE.Tag = "ACC_D"
            FrmMoneyE.ShowDialog(Me)
        End If
    End Sub


    Private Sub FillDataSetAndView()
        On Error Resume Next

        ' Navigation needs both a current record and the stored list query in GSearch(16); without
        ' either, the panel is hidden.
        If UUID <> "" And GSearch(16) <> "" Then
            ' Sorting is turned off so the list keeps the query's order and the positions shown
            ' match it.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(16), "ACC_S", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_S").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString gives -1 when UUID is absent, which leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If

    End Sub

    Private Sub ShowPosition()
        ' The zero-based index is shown one-based, so index 0 of 5 items reads "1  Of  5".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) + "  Of  " + CStr(Id_Number.Items.Count)
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by the sender's Name; Ok is set
    ''' only when the selection actually moved.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click

        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < (Id_Number.Items.Count - 1) Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok = True Then
            ' Check_For_Edit runs while UUID still names the record being left, and NewEdit is
            ' read from New_Edit(21) only after it returns.
            Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Tag, 2, True, Name1.Text, True)
            ShowPosition()
            NewEdit = New_Edit(21)
            ' The selected list text becomes the new UUID, and Fill_Card then reloads the form for
            ' that record.
            UUID = Id_Number.Text
            Fill_Card(True)
        End If

    End Sub

End Class
