' Handles keyboard and mouse input for DG0, which is edited through Text0, ACombo0 and TDate0, and
' for DG1 to DG3, whose shared handlers find their grid and editor from the number in each
' control's Tag. Keys and clicks go to pEditGrid to start an edit and to PSetCellValue to commit
' it at LastCol and LastRow. bDoNotEdit is cleared by the Escape branches when they hide an
' editor. CCell picks the column that Enter moves to. Right-clicking a grid row, Label9 or Label11
' stores MenuType, T_UUID and tCode and shows PopMnu. EditAC_Click and MoveAC_Click later read
' MenuType to choose which form to open.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick, DG2.CellClick, DG3.CellClick
        ' While bDoNotEdit is set, clicking any cell first commits the pending value to the cell
        ' recorded in LastCol and LastRow, so moving away by mouse does not lose the edit.
        If bDoNotEdit Then PSetCellValue(Val(sender.Tag), LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress, DG2.KeyPress, DG3.KeyPress
        ' Val of the Tag gives the grid number, 1 to 3. The RowCount test keeps an empty grid,
        ' which may have no current cell, from reaching pEditGrid. The typed character is passed
        ' on so the editor can start with it.
        If Val(sender.Tag) = 1 And DG1.RowCount > 0 Then
            pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)

        ElseIf Val(sender.Tag) = 2 And DG2.RowCount > 0 Then

            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)

        ElseIf Val(sender.Tag) = 3 And DG3.RowCount > 0 Then

            pEditGrid(3, e.KeyChar, DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)

        End If
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting, DG2.CellFormatting, DG3.CellFormatting

        ' Each colour string is read as three 3-character numbers at offsets 0, 5 and 10,
        ' converted implicitly to integers. For example, characters "200", "180" and "090" at
        ' those places give Color.FromArgb(200, 180, 90).
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color1.Substring(0, 3), Coll_Rec.Color1.Substring(5, 3), Coll_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color2.Substring(0, 3), Coll_Rec.Color2.Substring(5, 3), Coll_Rec.Color2.Substring(10, 3))

        ' DG2 uses fixed colours rather than the two Coll_Rec strings, so it always looks
        ' different from DG1 and DG3.
        DG2.DefaultCellStyle.BackColor = Color.PaleGreen
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White

        DG3.DefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color1.Substring(0, 3), Coll_Rec.Color1.Substring(5, 3), Coll_Rec.Color1.Substring(10, 3))
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color2.Substring(0, 3), Coll_Rec.Color2.Substring(5, 3), Coll_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown, DG2.MouseDown, DG3.MouseDown
        On Error Resume Next

        ' On Error Resume Next is in force, so if a step below fails, the handler skips it and
        ' carries on rather than stopping.
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault

        If DG.RowCount = 0 Or OpenHistory = True Then Exit Sub
        ' HitTest gives RowIndex -1 when the click lands outside the rows, for example on a header
        ' or empty space. The current row is then used instead.
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG.CurrentRow.Index
        ' Rows whose column 2 is empty get no menu. Column 2 holds the code that is looked up
        ' below.
        If DG.Item(2, R).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Caption entries 31 and 32 and permissions 12 and 161 belong to this grid menu.
            ' MenuType 4 makes EditAC_Click open FrmBNE1 and MoveAC_Click open FrmBAE44.
            EditAC.Text = TInvoices05(31)
            MoveAC.Text = TInvoices05(32)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)

            MenuType = 4

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled so that a value such as O'Neil stays one SQL
            ' string literal.
            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DG.Item(2, R).Value & "", "'", "''") & "'", "Stock_A", DS)
            ' When no stock row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("Stock_A").Rows.Count > 0 Then T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString

            ' DS is cleared after the UUID is read so the next lookup starts with an empty Stock_A
            ' table.
            DS.Clear()

            ' The code and group stay in shared fields after this handler returns. They are set
            ' after PopMnu.Show has been called.
            tCode = DG.Item(2, R).Value
            tGroup = DG.Item(1, R).Value

        End If

    End Sub

    Private Sub Text0_KeyDown(sender As Object, e As KeyEventArgs) Handles Text0.KeyDown
        On Error Resume Next

        Select Case e.KeyCode

            Case Keys.Enter

                ' Enter commits the typed value before focus goes back to DG0, so the value is
                ' written to the cell that was being edited.
                Call PSetCellValue(0, LastCol, LastRow)

                DG0.Focus()

                ' CCell returns the next column to visit in the current row, or -1 when the row is
                ' finished. With -1, the cursor goes to the next row at the column CCell gives for
                ' -1. On the last row that step fails and is skipped, so the cursor stays where it
                ' is.
                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)

                If i = -1 Then

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1))

                Else

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)

                End If


            Case Keys.Escape

                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' dropped and the cell keeps its old value.
                bDoNotEdit = False

                Text0.Visible = False

                DG0.Focus()

            Case Keys.Up

                Call PSetCellValue(0, LastCol, LastRow)

                DG0.Focus()

                ' The arrow key is sent after DG0 has focus, so the grid itself moves one row up
                ' once the edit is committed.
                SendKeys.Send("{Up}")

            Case Keys.Down

                Call PSetCellValue(0, LastCol, LastRow)

                DG0.Focus()

                SendKeys.Send("{Down}")

        End Select

    End Sub

    Private Sub Text_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown, Text2.KeyDown, Text3.KeyDown
        On Error Resume Next
        ' Each editor finds its grid by Tag, as the drop-downs and date pickers do: Text2 serves DG2.
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Err is cleared first so the check below reflects only the move to the next
                    ' row. When no next row exists, the handler stops before copying values from
                    ' the row above.
                    Err.Clear()
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' A new row inherits column 0 from the row above when it is blank. For
                    ' example, finishing row 5 and landing on an empty row 6 copies row 5's column
                    ' 0 value into row 6.
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                    ' Column 1 is copied down only when the matching Coll_Rec group setting is
                    ' non-empty: Group1 applies to DG2, and Group2 applies to DG1 and DG3.
                    If Val(sender.Tag) = 2 Then
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group1 <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                    Else
                        If DG.Item(1, DG.CurrentRow.Index).Value = "" And Coll_Rec.Group2 <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ' The editor that raised the event is the one hidden, so one handler serves Text1,
                ' Text2 and Text3.
                sender.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(Val(sender.Tag), LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub Text_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged, Text2.TextChanged, Text3.TextChanged
        On Error Resume Next
        Dim DG As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        ' A barcode typed in column 4 is looked up once, when Timer1 fires after the first
        ' character; Timer1.Tag keeps the number of the grid that started it.
        If DG.CurrentCell.ColumnIndex = 4 And Users_Check(23) = False And sender.Text <> "" Then
            ' The timer is started only on the first character. By the time it ticks, more
            ' characters may have arrived, and the full text is read then.
            If sender.Text.Length = 1 Then Timer1.Tag = sender.Tag : Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The timer is disabled first, so each start gives exactly one lookup.
        Timer1.Enabled = False
        Dim DG As Object = Me.Controls.Find("DG" & Timer1.Tag, True).FirstOrDefault
        Dim Txt As Object = Me.Controls.Find("Text" & Timer1.Tag, True).FirstOrDefault
        ' The grid number, the editor's text at this moment, column 4 and the current row go to
        ' Check_Wafa.
        Check_Wafa(Val(Timer1.Tag), Txt.Text, 4, DG.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' Works like Text0_KeyDown for Enter and Escape. It has no Up or Down case, so arrow keys stay
    ''' with the combo box.
    ''' </summary>
    Private Sub ACombo0_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo0.KeyDown
        On Error Resume Next

        Select Case e.KeyCode

            Case Keys.Enter

                Call PSetCellValue(0, LastCol, LastRow)

                DG0.Focus()

                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)

                If i = -1 Then

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1))

                Else

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)

                End If


            Case Keys.Escape

                bDoNotEdit = False

                ACombo0.Visible = False

                DG0.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Works like ACombo0_KeyDown. Arrow keys are left to the date picker.
    ''' </summary>
    Private Sub TDate0_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate0.KeyDown
        On Error Resume Next

        Select Case e.KeyCode

            Case Keys.Enter

                Call PSetCellValue(0, LastCol, LastRow)

                DG0.Focus()

                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)

                If i = -1 Then

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1))

                Else

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)

                End If

            Case Keys.Escape

                bDoNotEdit = False

                TDate0.Visible = False

                DG0.Focus()

        End Select

    End Sub

    Private Sub DG0_KeyDown(sender As Object, e As KeyEventArgs) Handles DG0.KeyDown
        On Error Resume Next

        If DG0.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then
                ' F2 starts editing the current cell with Chr(0) as the key, so no typed character
                ' is passed in.
                pEditGrid(0, Chr(0), DG0.CurrentCell.ColumnIndex, DG0.CurrentCell.RowIndex)

            ElseIf e.KeyCode = Keys.F3 And DG0.CurrentCell.RowIndex > 0 Then

                ' F3 copies the value from the cell above in the same column. The row test keeps
                ' the first row from reading row -1. SomethingChanged records the change.
                DG0(DG0.CurrentCell.ColumnIndex, DG0.CurrentRow.Index).Value = DG0(DG0.CurrentCell.ColumnIndex, DG0.CurrentRow.Index - 1).Value
                Call SomethingChanged()

            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 2 Then
                ' In columns 2 and 3, F4 passes the cell to Activation_FrmAL01, as the first
                ' argument for column 2 and as the second for column 3. Columns 4 and 5 do the
                ' same with Activation_FrmAL04.
                Call Activation_FrmAL01(DG0(2, DG0.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL01("", DG0(3, DG0.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmAL04(DG0(4, DG0.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL04("", DG0(5, DG0.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 6 Then

                ' Column 6 fills ACombo0 from Note in ACC_X, opens it with Activation_Item(0, 1),
                ' and then shows the cell's current value in it.
                Call Read_Text(ACombo0, "ACC_X", "Note")

                Call Activation_Item(0, 1)

                ACombo0.Text = DG0(6, DG0.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 7 Then

                Call Read_SMoney(ACombo0)
                Call Activation_Item(0, 1)

                ACombo0.Text = DG0(7, DG0.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 9 Then

                Call Activation_Item(0, 3)

                If DG0(9, DG0.CurrentRow.Index).Value = "" Then

                    ' An empty date cell opens the picker at SDate's value. Otherwise the picker
                    ' opens at the cell's own date.
                    TDate0.Value = SDate.Value

                Else

                    TDate0.Value = DG0(9, DG0.CurrentRow.Index).Value

                End If

            ElseIf e.KeyCode = Keys.F8 Then

                ' F8 deletes the current row, then recomputes the totals through SumNumbers(0) so
                ' they no longer include that row.
                DG0.Rows.RemoveAt(DG0.CurrentRow.Index)

                Call SumNumbers(0)

                Call SomethingChanged()

            ElseIf e.KeyCode = Keys.Enter Then

                ' Suppressing the key stops the grid's own Enter move to the next row, so only the
                ' CCell navigation below applies. It also keeps Enter from reaching DG0_KeyPress
                ' and pEditGrid.
                e.SuppressKeyPress = True

                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)

                If i = -1 Then

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1))

                Else

                    DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)

                End If

                Application.DoEvents()

            End If

        End If

    End Sub

    Private Sub DG0_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG0.CellDoubleClick
        ' The check skips header double-clicks, where RowIndex is -1, and the case with no current
        ' cell. The column mapping below matches the F4 cases in DG0_KeyDown.
        If e.RowIndex < 0 Or DG0.CurrentCell Is Nothing Then Exit Sub

        If DG0.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL01(DG0(2, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmAL01("", DG0(3, DG0.CurrentRow.Index).Value, 0)

        ElseIf DG0.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmAL04(DG0(4, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 5 Then
            Call Activation_FrmAL04("", DG0(5, DG0.CurrentRow.Index).Value, 0)

        ElseIf DG0.CurrentCell.ColumnIndex = 6 Then

            Call Read_Text(ACombo0, "ACC_X", "Note")
            Call Activation_Item(0, 1)

            ACombo0.Text = DG0(6, DG0.CurrentRow.Index).Value

        ElseIf DG0.CurrentCell.ColumnIndex = 7 Then

            Call Read_SMoney(ACombo0)
            Call Activation_Item(0, 1)

            ACombo0.Text = DG0(7, DG0.CurrentRow.Index).Value

        ElseIf DG0.CurrentCell.ColumnIndex = 9 Then

            Call Activation_Item(0, 3)

            If DG0(9, DG0.CurrentRow.Index).Value = "" Then

                TDate0.Value = SDate.Value

            Else

                TDate0.Value = DG0(9, DG0.CurrentRow.Index).Value

            End If

        End If

    End Sub

    Private Sub DG0_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG0.CellClick
        If bDoNotEdit Then Call PSetCellValue(0, LastCol, LastRow)
    End Sub

    Private Sub DG0_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG0.KeyPress

        If DG0.RowCount > 0 Then Call pEditGrid(0, e.KeyChar, DG0.CurrentCell.ColumnIndex, DG0.CurrentCell.RowIndex)

    End Sub

    ''' <summary>
    ''' DG0 uses fixed yellow and white row colours, whatever the Coll_Rec settings are.
    ''' </summary>
    Private Sub DG0_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG0.CellFormatting

        DG0.DefaultCellStyle.BackColor = Color.Yellow
        DG0.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub DG0_MouseDown(sender As Object, e As MouseEventArgs) Handles DG0.MouseDown
        On Error Resume Next

        If DG0.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG0.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG0.CurrentRow.Index
        ' Works like DG_MouseDown but looks the code up in ACC_A. It uses MenuType 0, captions 29
        ' and 30 and permissions 2 and 153, and leaves tGroup unchanged.
        If DG0(2, R).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            EditAC.Text = TInvoices05(29)
            MoveAC.Text = TInvoices05(30)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 0

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG0(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString

            DS.Clear()

            tCode = DG0(2, R).Value

        End If

    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' Without NumCode the label gives no menu. NumCode is used directly as T_UUID, so no
        ' lookup is needed, and it shares MenuType 0 with the DG0 row menu.
        If NumCode = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then

            EditAC.Enabled = Users_CheckL(2)
            EditAC.Text = TInvoices05(29)
            MoveAC.Text = TInvoices05(30)
            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 0

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            T_UUID = NumCode
            tCode = SCode.Text

        End If
    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        ' The label opens menu type 3. EditAC is enabled through Users_EmpChk(72), not
        ' Users_CheckL.
        If NCustomer = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices05(33)
            MoveAC.Text = TInvoices05(34)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 3

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            T_UUID = NCustomer
            tCode = CCode.Text

        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        If MenuType = 0 Then

            Dim Frm2 As New FrmANE01
            ' Each MenuType fills its own slots before the form opens: type 0 uses New_Edit(0),
            ' GSearch(0) and Is_Save(0); type 3 uses 1, 3 and 1; type 4 uses 3, 4 and 3. New_Edit
            ' gets the same permission that enabled the menu item.
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' When Users_Check(10) is true, the form opens without blocking. Otherwise it is
            ' modal. MenuType values other than 0, 3 and 4 open nothing.
            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        ElseIf MenuType = 3 Then

            Dim Frm2 As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        ElseIf MenuType = 4 Then

            Dim Frm2 As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)

            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        End If

    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click

        ' Types 1 and 2 are never set in this handler's class code shown here but still open
        ' FrmAAE11.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then

            Dim Frm2 As New FrmAAE11
            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        ElseIf MenuType = 3 Then

            Dim Frm2 As New FrmAAE12
            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        ElseIf MenuType = 4 Then

            Dim Frm2 As New FrmBAE44
            ' tGroup, set by the last right-click on DG1 to DG3, is cleared here together with
            ' tColor before FrmBAE44 opens.
            tColor = ""
            tGroup = ""
            If Users_Check(10) Then Frm2.Show(Me) Else Frm2.ShowDialog(Me)

        End If

    End Sub

End Class
