' Handles keyboard and mouse input for the entry grid DG and for the record navigation bar. A
' typed key or F2 opens an in-cell editor (Text1 or ACombo1) through pEditGrid. Enter, the arrow
' keys or a click save that editor through PSetCellValue, using the shared LastCol and LastRow,
' and CCell then picks the next column, going on to the next row when it returns -1. Function keys
' fill salary values, repeat the cell above, open lookups, and copy, cut, paste or delete rows,
' with SumNumbers refreshing the totals. FillDataSetAndView loads record UUIDs into Id_Number, and
' the four move buttons step through that list before Fill_Card reloads the form.
Option Strict Off
Imports System.Data.OleDb
Partial Public Class FrmENA4
    Inherits System.Windows.Forms.Form

#Region "  DataGridView_السلة  "
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' On Error Resume Next means that a failing step, such as moving past the last grid row,
        ' is skipped and the next statement runs.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                ' Saves the editor's text into the cell it was opened on, recorded in LastCol and
                ' LastRow, before focus goes back to the grid.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' A result of -1 from CCell ends the row: the cursor moves to the next row at the
                ' column CCell gives for -1, and an empty column 9 takes the previous row's value,
                ' so that value carries down row by row.
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = DG.Item(9, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, and clearing bDoNotEdit
                ' stops DG_CellClick from saving the abandoned text later.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()

            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The arrow key is sent again after saving, so the grid moves its own current
                ' cell.
                SendKeys.Send("{Up}")

            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select

    End Sub
    '------------------------------------
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        ' Enter and Escape work as in Text1_KeyDown, but arrow keys are not intercepted here, so
        ' they stay with the combo box.
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = DG.Item(9, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()

        End Select

    End Sub
    '--------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' F1 looks up the row's column 0 code in Employee, with single quotes doubled so the
            ' SQL literal stays intact.
            If e.KeyCode = Keys.F1 And DG.Item(0, DG.CurrentRow.Index).Value <> "" Then
                Call Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(DG.Item(0, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Employee", DS)
                ' On a match, column 4 becomes 1, column 3 becomes the salary, and column 6
                ' becomes columns 3 and 5 added and rounded to Users_Digits places: a salary of
                ' 1500 with 200 in column 5 gives 1700.
                If DS.Tables("Employee").Rows.Count > 0 Then
                    DG.Item(4, DG.CurrentRow.Index).Value = 1
                    DG.Item(3, DG.CurrentRow.Index).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                    DG.Item(6, DG.CurrentRow.Index).Value = Math.Round(Val(DG.Item(3, DG.CurrentRow.Index).Value) + Val(DG.Item(5, DG.CurrentRow.Index).Value), Users_Digits)
                    SumNumbers()
                End If
                ' Emptying the Employee table after use leaves DS empty for the next lookup.
                DS.Tables("Employee").Clear()
            Else

                ' This branch is reached for every key except F1 on a row that has a code, so F1
                ' on a row with an empty code does nothing.
                If e.KeyCode = Keys.F2 Then
                    ' F2 opens the editor the same way a typed key does, passing Chr(0), which no
                    ' typed key gives.
                    Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

                ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                    ' F3 copies the value from the same column one row up, and the RowIndex > 0
                    ' check leaves the first row alone.
                    DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value '"اعادة نفس محتوى العمود في ما قبل السطر "
                    Call SomethingChanged()

                ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                    ' F4 picks a lookup by column: by code from column 0, by name from column 1,
                    ' or it fills ACombo1 for column 9 or 7 and opens it with the cell's current
                    ' value. These are the same choices DG_CellDoubleClick makes.
                    Call Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0) 'كود الحساب 

                ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then 'البحث عن اسم الحساب في جدول الحسابات الفرعية 
                    Call Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)

                ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                    Call Read_Text(ACombo1, "ACC_X", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                    Call Read_SMoney(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value

                ElseIf e.KeyCode = Keys.F5 Then
                    ' F5 copies rows. F6 and F7 refresh totals and mark the form changed only when
                    ' their helper returns True.
                    Call Cmd_Copy_E4(DG)
                ElseIf e.KeyCode = Keys.F6 Then
                    If Cmd_Cut_E4(DG) Then
                        Call SumNumbers()
                        Call SomethingChanged()
                    End If
                ElseIf e.KeyCode = Keys.F7 Then
                    If Cmd_Past_E4(DG, False) Then
                        Call SumNumbers()
                        Call SomethingChanged()
                    End If
                ElseIf e.KeyCode = Keys.F8 Then
                    ' F8 deletes the current row at once, without asking first, and then refreshes
                    ' the totals.
                    DG.Rows.RemoveAt(DG.CurrentRow.Index) '"تنفيذ عملية حذف سطر"
                    Call SumNumbers()
                    Call SomethingChanged()

                ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                    ' SuppressKeyPress blocks the grid's own Enter step down a row, and it keeps
                    ' KeyPress from reaching DG_KeyPress and opening the editor with a carriage
                    ' return.
                    e.SuppressKeyPress = True
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = DG.Item(9, DG.CurrentRow.Index - 1).Value
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                    End If
                    ' DoEvents lets pending messages, such as repainting at the new current cell,
                    ' run before the handler returns.
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End If
    End Sub
    '-----------------------------------------------------------
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Clicks on headers give negative indexes and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Call Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0) 'كود الحساب 
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then 'البحث عن اسم الحساب في جدول الحسابات الفرعية 
            Call Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Call Read_Text(ACombo1, "ACC_X", "Note")
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Call Read_SMoney(ACombo1)
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        End If
    End Sub
    '---------------------------------------
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Escape clears bDoNotEdit. While it is still set, clicking another cell first saves the
        ' pending edit to the cell at LastCol and LastRow.
        If (bDoNotEdit) Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    '-------------------------------------
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Each typed character is passed to pEditGrid with the current cell, so typing starts an
        ' edit that begins with that character.
        If DG.RowCount > 0 Then Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '-------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for each cell that is formatted and sets grid-wide styles every time: cyan and
        ' white alternating rows, and column 6, the total that F1 fills, in bold dark magenta
        ' Tahoma.
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
        DG.Columns(6).DefaultCellStyle.ForeColor = System.Drawing.Color.DarkMagenta
        DG.Columns(6).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)

    End Sub
    '--------------------------------------------------------------
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        ' No menu appears while OpenHistory is set or the grid is empty. A click outside any row
        ' gives a negative hit row, and rows with no code in column 0 are skipped.
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then Exit Sub
        If DG.Item(0, hitRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right click shows PopMnu and stores the row's code in tCode and the matching ACC_B
            ' UUID in T_UUID, which stays empty when no account row matches.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(DG.Item(0, hitRow).Value & "", "'", "''") & "'", "ACC_B", DS)
            T_UUID = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            End If
            ' DS.Clear empties every table in DS, not only ACC_B.
            DS.Clear()
            tCode = DG.Item(0, hitRow).Value
        End If

    End Sub

#End Region

#Region "  "
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim d As New FrmENA1
        ' Before FrmENA1 is shown, New_Edit(23) takes Users_EmpChk(2), and GSearch(22) and
        ' Is_Save(23) are reset. Users_Check(10) chooses a modeless window instead of a modal
        ' dialog.
        New_Edit(23) = Users_EmpChk(2)
        GSearch(22) = ""
        Is_Save(23) = False
        If Users_Check(10) Then d.Show(Me) Else d.ShowDialog(Me)

    End Sub
    '-----------------------------
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim d As New FrmEAA2
        ' Users_Check(10) makes the same choice between a modeless window and a modal dialog.
        If Users_Check(10) Then d.Show(Me) Else d.ShowDialog(Me)
    End Sub
    '------------------------------------
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The navigation list needs both the current UUID and the query in GSearch(24). Without
        ' them the bar is hidden, and the grid moves up and grows by 23 pixels to fill the space.
        If UUID <> "" And GSearch(24) <> "" Then
            ' Sorting is turned off so the list keeps the query's row order, which the move
            ' buttons step through.
            Id_Number.Sorted = False
            Call Read_To_DataSet(GSearch(24), "Emp_B", DS)
            'تحويل من بيانات جدول الى عناصر في صندوقة السرد
            Id_Number.Items.AddRange(DS.Tables("Emp_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns -1 when the UUID is not in the list, which
            ' leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            DG.Top = 122
            DG.Height = DG.Height + 23
        End If

    End Sub
    '---------------------------------------------------------------
    Private Sub ShowPosition()
        ' Shows a position that starts at 1: index 0 of 5 items reads "1  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    '-----------------------------------------------------------
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' Ok records whether a move happened. Previous on the first item and Next on the last
        ' leave it False, so nothing is reloaded.
        Ok = False

        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok Then
            ' Check_For_Edit runs before UUID and Fill_Card change the form, so the form still
            ' holds the record being left.
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Me.Tag, 14, True, NoInv.Text, True)
            Call ShowPosition()
            NewEdit = New_Edit(26)
            ' The newly selected UUID becomes the current record key that Fill_Card loads.
            UUID = Id_Number.Text
            Call Fill_Card()
        End If
    End Sub

#End Region


End Class
