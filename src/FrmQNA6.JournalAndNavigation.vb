' Runs the journal grid, its pop-up editors and record navigation on this form. Key presses,
' clicks and double-clicks on the grid open a text box, combo box or date picker over a cell or
' open a lookup form, chosen by the column. Each editor's Enter or arrow key writes its value back
' through PSetCellValue before focus returns to the grid. The navigation buttons step through the
' UUID list that FillDataSetAndView loads, then reload the card for the chosen UUID. Context menus
' and child forms get their input through shared variables such as T_UUID, tCode and GSearch.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Reflection.Emit
Imports System.Data.OleDb
Imports ADODB
Imports System.Drawing.Drawing2D
Imports Microsoft.SqlServer.Server

Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form


    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' The row colours are read from Doc_Rec.Color1 and Color2 as three 3-character numbers at
        ' offsets 0, 5 and 10. For example, a string whose segments are "200", "150" and "100"
        ' gives RGB(200,150,100). They are reapplied on every formatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Doc_Rec.Color1.Substring(0, 3)), CInt(Doc_Rec.Color1.Substring(5, 3)), CInt(Doc_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Doc_Rec.Color2.Substring(0, 3)), CInt(Doc_Rec.Color2.Substring(5, 3)), CInt(Doc_Rec.Color2.Substring(10, 3)))
    End Sub

    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The value is written back to the last edited cell before focus moves, so the
                ' grid's new position cannot take it.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' CCell gives the next column to visit, or -1 when the row is done. On -1 the code
                ' wraps to the next row at CCell(DG2, -1). On the last row that step raises an
                ' error, which On Error Resume Next skips.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape clears the edit flag and hides the editor without calling PSetCellValue,
                ' so the typed value is dropped.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                ' Focus must return to the grid first, or SendKeys would deliver the arrow to the
                ' hidden text box.
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Follows the same Enter and Escape pattern as Text2. There is no Up or Down case, so arrow
    ''' keys stay with the combo list.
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
    ''' Follows the same Enter and Escape pattern as Text2. Arrow keys are left to the date picker.
    ''' </summary>
    Private Sub TDate2_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate2.KeyDown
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
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(0) is passed as the key character because F2 opens the editor without typed
                ' input. KeyPress passes the real character.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the row above in the same column. The RowIndex > 0 test
                ' keeps row 0 out.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' F4 on columns 2 and 3 opens FrmAL01, with the cell value as its first or second
                ' argument. Columns 4 and 5 do the same with FrmAL04.
                Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' The combo list is loaded before Activation_Item shows it, and its text is set
                ' last so the cell's current value is preselected.
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                ' An empty date cell starts the picker at SDate.
                If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' After a row is removed, SumNumbers recalculates the totals and SomethingChanged
                ' records the edit.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' This suppresses the grid's own move-down on Enter, so the same column walk as
                ' the editors is used.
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
    ''' Uses the same column-to-action mapping as F4 in DG2_KeyDown, so a double-click and F4 act
    ''' alike.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.RowCount = 0 Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If
        End If

    End Sub
    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' The Escape handlers clear bDoNotEdit. While it is set, a click first writes the pending
        ' editor value back.
        If bDoNotEdit = True Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' These are fixed colours, unlike DG1, which takes its colours from the document settings.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' A click outside any row gives RowIndex -1, so the current row is used instead.
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with no account code in column 2 get no menu.
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so they stay inside the SQL string literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' If no account matches, T_UUID is left empty.
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString Else T_UUID = ""
            ' Clearing the shared DS keeps these rows out of its next use.
            DS.Clear()
            ' T_UUID and tCode are what the PopMnu items read to know which account was chosen.
            tCode = DG2.Item(2, R).Value
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' Works like the grid menu, but for the header account NumCode1/Code1. Label5 does the
        ' same for NumCode2/Code2.
        If NumCode1 = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode1
            tCode = Code1.Text
        End If
    End Sub
    Private Sub Label5_MouseDown(sender As Object, e As MouseEventArgs) Handles Label5.MouseDown
        If NumCode2 = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode2
            tCode = Code2.Text
        End If
    End Sub
    '----------------------------
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim NForm As New FrmANA01
        ' Slot 0 of New_Edit, GSearch and Is_Save is set up before FrmANA01 is created and shown.
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        ' Users_Check(10) chooses whether the form opens modeless or modal. MoveAC_Click makes the
        ' same choice.
        If Users_Check(10) Then
            NForm.Show(Me)
        Else
            NForm.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim NForm As New FrmAAA11
        If Users_Check(10) Then NForm.Show(Me) Else NForm.ShowDialog(Me)
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Only a saved record (NumRec <> 0) outside history view can open FrmMoneyA. The date,
        ' shortcut, UUID and number go through shared variables, and the table name goes through
        ' Tag.
        If NumRec <> 0 And OpenHistory = False Then
            Dim NForm As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Doc_Rec.Shortcut1
            T_UUID = UUID
            tTPay = NumInv.Text
            NForm.Tag = "ACC_D"
            NForm.ShowDialog(Me)
        End If
    End Sub
    ' ---------------------------------
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' GSearch(16) holds the query passed to Read_To_DataSet. Without it or a current UUID, the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(16) <> "" Then
            ' Sorting is turned off so the list keeps the query's row order, which is the order
            ' the Move buttons walk.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(16), "ACC_S", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_S").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString selects the first item that begins with UUID. If none matches, the index
            ' is -1.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' The position shown is 1-based. For example, index 4 of 10 items shows "5  Of  10", and
        ' index -1 shows "0  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by sender.Name. Ok is set only when
    ''' the index actually changes, except for MoveLast, which always sets it.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MovePrevious.Click, MoveLast.Click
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
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok = True Then
            ' Check_For_Edit runs while UUID, NumRec and the form fields still describe the record
            ' being left, before they are replaced.
            Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Tag, 2, True, Name1.Text, True)
            ShowPosition()
            NewEdit = New_Edit(21)
            UUID = Id_Number.Text
            ' NewEdit and UUID must be updated before Fill_Card loads the newly selected record.
            Fill_Card(True)
        End If
    End Sub
End Class
