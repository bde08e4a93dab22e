' Handles keyboard and mouse input for the grid DG and its two overlay editors, Text1 and ACombo1,
' and steps through the records listed in Id_Number. A key pressed in DG either starts an edit
' through pEditGrid or runs a function-key command. Enter in an editor writes the value back with
' PSetCellValue at LastCol/LastRow and moves to the next cell chosen by CCell. Right-click stores
' the clicked row's code and its ACC_B UUID in tCode and T_UUID before PopMnu is used.
' FillDataSetAndView fills Id_Number, and the four move buttons change its selection, call
' Check_For_Edit and reload the record through Fill_Card.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms

Partial Public Class FrmENE4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter commits the typed value and advances the cursor, Escape drops the edit without writing
    ''' it, and Up/Down commit before moving rows.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case (e.KeyCode)
            Case Keys.[Return]
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell returns the next editable column after the current one, or -1 when the row
                ' has no more; i is a form-level field, not a local.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' On -1 the cursor wraps to the next row at the column CCell(DG, -1) gives,
                    ' and column 9 is carried down from the row above when blank.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = DG.Item(9, DG.CurrentRow.Index - 1).Value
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
                ' Focus goes back to DG first so the simulated arrow key moves the grid's
                ' selection instead of acting on the text box.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, for the combo editor opened by F4 or a
    ''' double-click on columns 7 and 9.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case (e.KeyCode)
            Case Keys.[Return]
                PSetCellValue(LastCol, LastRow)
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

    ''' <summary>
    ''' Function keys run commands on the current row. The whole handler is skipped on an empty
    ''' grid, and errors are ignored.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F1 And DG.Item(0, DG.CurrentRow.Index).Value <> "" Then
                ' Quotes in the code are doubled before it goes into the SQL literal, so a code of
                ' O'Neil is sent as 'O''Neil'.
                Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'", "Employee", DS)
                If DS.Tables("Employee").Rows.Count > 0 Then
                    DG.Item(4, DG.CurrentRow.Index).Value = 1
                    DG.Item(3, DG.CurrentRow.Index).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                    ' Column 6 is columns 3 and 5 added and rounded to Users_Digits places; with
                    ' 1500 and 250.456 at 2 digits it becomes 1750.46. Val turns a blank cell into
                    ' 0.
                    DG.Item(6, DG.CurrentRow.Index).Value = Math.Round(Val(DG.Item(3, DG.CurrentRow.Index).Value) + Val(DG.Item(5, DG.CurrentRow.Index).Value), Users_Digits)
                    SumNumbers()
                End If
                ' Empties the shared table so a later read into DS does not start with this
                ' employee's rows.
                DS.Tables("Employee").Clear()
            ElseIf e.KeyCode = Keys.F2 Then
                ' Chr(0) is passed as the key so pEditGrid opens the editor with no typed
                ' character.
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the row above in the same column; the RowIndex > 0 test
                ' keeps the first row from reading row -1.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                'Employee
                Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_E4(DG)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste report whether the grid changed, and totals and the changed flag
                ' are updated only when they return True.
                If Cmd_Cut_E4(DG) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_E4(DG, False) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter handling (moving down a row) so the
                ' column-by-column move below is used instead.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = DG.Item(9, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Double-click mirrors the F4 mapping: columns 0 and 1 open FrmEL1 by the code or by the
    ''' column-1 value, and columns 7 and 9 load a list into ACombo1. Header clicks give index -1
    ''' and are ignored.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is set, clicking another cell commits the pending value at
        ' LastCol/LastRow, as Enter does in the editor.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Runs for each cell being formatted and reapplies grid-wide styles: cyan and white
    ''' alternating rows, and column 6 in bold dark magenta Tahoma.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG.Columns(6).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(6).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub

    Private Sub DG_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim tRow As Integer = DG.CurrentRow.Index
        Dim hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' A right-click on a data row targets that row rather than the current one; elsewhere the
        ' current row is used.
        If e.Button = MouseButtons.Right And hit.RowIndex >= 0 Then tRow = hit.RowIndex
        ' Rows with an empty column 0 get no menu and leave tCode and T_UUID unchanged.
        If DG.Item(0, tRow).Value = "" Then Exit Sub

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(Convert.ToString(DG.Item(0, tRow).Value), "'", "''") & "'", "ACC_B", DS)
            T_UUID = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' If no ACC_B row matches, T_UUID is left empty while tCode is still updated.
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            End If
            ' Clears every table in DS, not only ACC_B.
            DS.Clear()
            tCode = DG.Item(0, tRow).Value
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim WindowDefined As New FrmENE1
        ' Flags in New_Edit(23), GSearch(22) and Is_Save(23) are set before FrmENE1 opens;
        ' Users_Check(10) chooses a modeless window over a modal one.
        New_Edit(23) = Users_EmpChk(2)
        GSearch(22) = ""
        Is_Save(23) = False
        If Users_Check(10) Then
            WindowDefined.Show(Me)
        Else
            WindowDefined.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim WindowDefined As New FrmEAE2
        If Users_Check(10) Then
            WindowDefined.Show(Me)
        Else
            WindowDefined.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Fills Id_Number from the query text stored in GSearch(24) and selects the current UUID.
    ''' Without a UUID or query, the navigation panel is hidden and the grid moves up to top 122 and
    ''' gains 23 pixels of height.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(24) <> "" Then
            ' Unsorted so list positions follow the query's row order, which the move buttons step
            ' through.
            Id_Number.Sorted = False
            Call Read_To_DataSet(GSearch(24), "Emp_B", DS)
            Id_Number.Items.AddRange((From row In DS.Tables("Emp_B") Select row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and returns -1 when nothing matches, leaving no item
            ' selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            DG.Top = 122
            DG.Height = DG.Height + 23
        End If
    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position: index 2 of 5 items reads "3  Of  5", and no selection reads "0
        ' Of  5".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub

    ''' <summary>
    ''' One handler for all four buttons, told apart by sender.Name. Ok stays False when Previous is
    ''' at the first item or Next at the last, and then nothing is reloaded.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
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
            ' Runs after the selection changes but before UUID is updated, so UUID still holds the
            ' record being left.
            Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 14, True, NoInv.Text, True)
            ShowPosition()
            NewEdit = New_Edit(26)
            ' The new selection's text becomes the current UUID, which Fill_Card uses to load the
            ' record.
            UUID = Id_Number.Text
            Fill_Card()
        End If
    End Sub

End Class
