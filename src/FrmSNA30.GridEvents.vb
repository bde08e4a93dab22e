' Handles keyboard, mouse and formatting events for the grids DG0 to DG3 and their floating
' editors. Typed keys open an editor through pEditGrid, and pSetCellValue writes the value back to
' the cell held in the shared LastCol and LastRow. DG1 to DG3 share one set of handlers and find
' their controls by the number in the sender's Tag, while DG0 has its own. Enter commits the value
' and moves to the cell CCell picks, and Escape hides the editor and clears bDoNotEdit. A
' right-click stores T_UUID, tCode and MenuType, then shows PopMnu, whose EditAC and MoveAC items
' open a form chosen by MenuType.
Imports System.Drawing.Drawing2D

Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While an editor is open, bDoNotEdit is True, so a click elsewhere first commits the pending
    ''' value to LastCol/LastRow. Val(sender.Tag) gives the grid number, 1, 2 or 3.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick, DG2.CellClick, DG3.CellClick
        If bDoNotEdit = True Then
            pSetCellValue(Val(sender.Tag), LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' The RowCount test keeps CurrentCell from being read on an empty grid. The typed character is
    ''' passed on, so pEditGrid can start the editor with it.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress, DG2.KeyPress, DG3.KeyPress
        If Val(sender.Tag) = 1 And DG1.RowCount > 0 Then
            pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf Val(sender.Tag) = 2 And DG2.RowCount > 0 Then
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        ElseIf Val(sender.Tag) = 3 And DG3.RowCount > 0 Then
            pEditGrid(3, e.KeyChar, DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' Runs for every cell painted and resets the row colours of all three grids each time, not
    ''' only the sender's. Color1 and Color2 are read as fixed-width text, with three-character
    ''' fields at positions 0, 5 and 10, each converted to a colour component. Each string must
    ''' therefore be at least 13 characters long for Substring to succeed.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting, DG2.CellFormatting, DG3.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color1.Substring(0, 3), Coll_Rec.Color1.Substring(5, 3), Coll_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color2.Substring(0, 3), Coll_Rec.Color2.Substring(5, 3), Coll_Rec.Color2.Substring(10, 3))
        ' DG2 alternates fixed pale green and white instead of the stored colours.
        DG2.DefaultCellStyle.BackColor = Color.PaleGreen
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG3.DefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color1.Substring(0, 3), Coll_Rec.Color1.Substring(5, 3), Coll_Rec.Color1.Substring(10, 3))
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Coll_Rec.Color2.Substring(0, 3), Coll_Rec.Color2.Substring(5, 3), Coll_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown, DG2.MouseDown, DG3.MouseDown
        On Error Resume Next
        ' The grid is found by name from the Tag, and Find searches nested containers as well.
        Dim Grid As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        If Grid.RowCount = 0 Or OpenHistory = True Then Exit Sub
        ' HitTest gives -1 for a click outside any row, such as on the header or the empty area,
        ' so R falls back to the current row.
        Dim R As Integer = Grid.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = Grid.CurrentRow.Index
        ' A row with an empty column 2, the value later used as Code in the query, shows no menu.
        If Grid.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices05(31)
            MoveAC.Text = TInvoices05(32)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            ' MenuType 4 makes EditAC_Click open FrmBNA1 and MoveAC_Click open FrmBAA44.
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so the value stays inside the SQL literal. DS
            ' is shared, and it is cleared after the read so the next lookup starts empty.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(Grid.Item(2, R).Value & "", "'", "''") & "'", "Stock_A", DS)
            ' When no row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("Stock_A").Rows.Count > 0 Then T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString()
            DS.Clear()
            ' PopMnu.Show returns at once, but a menu item's Click cannot run until this handler
            ' ends. T_UUID, tCode and tGroup are therefore set before either item handler runs.
            tCode = Grid.Item(2, R).Value
            tGroup = Grid.Item(1, R).Value
        End If
    End Sub
    ''' <summary>
    ''' This is the text editor for DG0, and it works like Text_KeyDown with the grid number fixed
    ''' at 0.
    ''' </summary>
    Private Sub Text0_KeyDown(sender As Object, e As KeyEventArgs) Handles Text0.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                pSetCellValue(0, LastCol, LastRow)
                DG0.Focus()
                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)
                ' When CCell returns -1, the move goes to the next row at column CCell(DG0, -1);
                ' otherwise it stays on this row at column i. If there is no next row, the move
                ' fails and is skipped under On Error Resume Next.
                If i = -1 Then DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1)) Else DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                ' Escape drops the typed value without calling pSetCellValue. Clearing bDoNotEdit
                ' stops the next CellClick from committing it.
                bDoNotEdit = False
                Text0.Visible = False : DG0.Focus()
            Case Keys.Up
                pSetCellValue(0, LastCol, LastRow)
                DG0.Focus()
                ' Focus returns to the grid before SendKeys, so the arrow key moves the grid's own
                ' current row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                pSetCellValue(0, LastCol, LastRow)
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
                    ' Err is cleared so the test below sees only a failure of the next-row move,
                    ' which happens when the current row is the last one.
                    Err.Clear()
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If Err.Number <> 0 Then Exit Sub
                    ' A row just entered this way copies an empty column 0 from the row above.
                    ' Column 1 is copied only when the group setting is non-empty: Group1 for DG2,
                    ' Group2 for the others.
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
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
                ' sender is whichever of Text1 to Text3 raised the key.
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
            ' The timer starts only when the first character is typed, so later characters do not
            ' restart it. Typing "123" before the tick starts the timer at "1", and the tick then
            ' reads "123".
            If sender.Text.Length = 1 Then Timer1.Tag = sender.Tag : Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabling the timer first makes each tick fire only once. Timer1.Tag 2, for example,
        ' resolves Text2 and DG2, and Check_Wafa receives 2, the editor text, column 4 and the
        ' current row.
        Timer1.Enabled = False
        Dim DG As Object = Me.Controls.Find("DG" & Timer1.Tag, True).FirstOrDefault
        Dim Txt As Object = Me.Controls.Find("Text" & Timer1.Tag, True).FirstOrDefault
        Check_Wafa(Val(Timer1.Tag), Txt.Text, 4, DG.CurrentRow.Index)
    End Sub
    ''' <summary>
    ''' The drop-down editor for DG0 uses the same Enter and Escape steps as Text0, without
    ''' arrow-key handling.
    ''' </summary>
    Private Sub ACombo0_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo0.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                pSetCellValue(0, LastCol, LastRow)
                DG0.Focus()
                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)
                If i = -1 Then DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1)) Else DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : ACombo0.Visible = False : DG0.Focus()
        End Select
    End Sub
    Private Sub TDate0_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate0.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                pSetCellValue(0, LastCol, LastRow)
                DG0.Focus()
                i = CCell(DG0, DG0.CurrentCell.ColumnIndex)
                If i = -1 Then DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1)) Else DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                bDoNotEdit = False
                TDate0.Visible = False : DG0.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' F2 opens the editor with Chr(0), meaning no typed character. F3 copies the cell above in the
    ''' same column and is skipped on the first row. F4 acts according to the column, and F8 deletes
    ''' the row and recomputes the totals with SumNumbers(0).
    ''' </summary>
    Private Sub DG0_KeyDown(sender As Object, e As KeyEventArgs) Handles DG0.KeyDown
        On Error Resume Next
        If DG0.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then 'Edit
            pEditGrid(0, Chr(0), DG0.CurrentCell.ColumnIndex, DG0.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG0.CurrentCell.RowIndex > 0 Then 'Copy^
            DG0.Item(DG0.CurrentCell.ColumnIndex, DG0.CurrentRow.Index).Value = DG0.Item(DG0.CurrentCell.ColumnIndex, DG0.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG0.Item(2, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG0.Item(3, DG0.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG0.Item(4, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG0.Item(5, DG0.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 6 Then
            ' Columns 6 and 7 fill ACombo0 before Activation_Item(0, 1) shows it, then preset its
            ' text to the cell's value.
            Read_Text(ACombo0, "ACC_X", "Note")
            Activation_Item(0, 1)
            ACombo0.Text = DG0.Item(6, DG0.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo0)
            Activation_Item(0, 1)
            ACombo0.Text = DG0.Item(7, DG0.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG0.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(0, 3)
            ' An empty date cell opens the picker at SDate's value.
            If DG0.Item(9, DG0.CurrentRow.Index).Value = "" Then TDate0.Value = SDate.Value Else TDate0.Value = DG0.Item(9, DG0.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F8 Then
            DG0.Rows.RemoveAt(DG0.CurrentRow.Index)
            SumNumbers(0)
            SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps the Enter out of KeyPress and the grid's own Enter handling,
            ' so only the CCell move takes place.
            e.SuppressKeyPress = True
            i = CCell(DG0, DG0.CurrentCell.ColumnIndex)
            If i = -1 Then DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index + 1).Cells(CCell(DG0, -1)) Else DG0.CurrentCell = DG0.Rows(DG0.CurrentRow.Index).Cells(i)
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking gives the same per-column actions as F4. A RowIndex below 0 means the header
    ''' was clicked, and that is ignored.
    ''' </summary>
    Private Sub DG0_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG0.CellDoubleClick
        If e.RowIndex < 0 Or DG0.CurrentCell Is Nothing Then Exit Sub
        If DG0.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG0.Item(2, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG0.Item(3, DG0.CurrentRow.Index).Value, 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG0.Item(4, DG0.CurrentRow.Index).Value, "", 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG0.Item(5, DG0.CurrentRow.Index).Value, 0)
        ElseIf DG0.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo0, "ACC_X", "Note")
            Activation_Item(0, 1)
            ACombo0.Text = DG0.Item(6, DG0.CurrentRow.Index).Value
        ElseIf DG0.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo0)
            Activation_Item(0, 1)
            ACombo0.Text = DG0.Item(7, DG0.CurrentRow.Index).Value
        ElseIf DG0.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(0, 3)
            If DG0.Item(9, DG0.CurrentRow.Index).Value = "" Then TDate0.Value = SDate.Value Else TDate0.Value = DG0.Item(9, DG0.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG0_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG0.CellClick
        If bDoNotEdit = True Then
            pSetCellValue(0, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Unlike DG_KeyPress, no Tag is read, because only DG0 uses this handler.
    ''' </summary>
    Private Sub DG0_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG0.KeyPress
        If DG0.RowCount > 0 Then
            pEditGrid(0, e.KeyChar, DG0.CurrentCell.ColumnIndex, DG0.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG0_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG0.CellFormatting
        DG0.DefaultCellStyle.BackColor = Color.Yellow
        DG0.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Matches DG_MouseDown but looks up ACC_A, sets MenuType 0 and leaves tGroup unchanged.
    ''' </summary>
    Private Sub DG0_MouseDown(sender As Object, e As MouseEventArgs) Handles DG0.MouseDown
        On Error Resume Next
        If DG0.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG0.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG0.CurrentRow.Index
        If DG0.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices05(29)
            MoveAC.Text = TInvoices05(30)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG0.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString()
            DS.Clear()
            tCode = DG0.Item(2, R).Value
        End If
    End Sub
    ''' <summary>
    ''' Label11 uses NumCode directly as T_UUID, with no query, and takes tCode from SCode.
    ''' </summary>
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2) : EditAC.Text = TInvoices05(29) : MoveAC.Text = TInvoices05(30)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode : tCode = SCode.Text
        End If
    End Sub
    ''' <summary>
    ''' Label9 uses NCustomer and CCode with MenuType 3, and its edit item is enabled from
    ''' Users_EmpChk(72) rather than Users_CheckL.
    ''' </summary>
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices05(33)
            MoveAC.Text = TInvoices05(34)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer : tCode = CCode.Text
        End If
    End Sub
    ''' <summary>
    ''' MenuType picks the form, and the New_Edit, GSearch and Is_Save slots are set before it
    ''' opens. When Users_Check(10) is True the form opens modeless; otherwise it opens as a dialog
    ''' that blocks this form. MenuType 1 and 2 open nothing here.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim frm1 As New FrmANA01()
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim frm1 As New FrmANA04()
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = "" : Is_Save(1) = False
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim frm1 As New FrmBNA1()
            Is_Save(3) = False : GSearch(4) = "" : New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' MenuType 0, 1 and 2 all open FrmAAA11.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim frm1 As New FrmAAA11()
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim frm1 As New FrmAAA12()
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            ' tColor and tGroup are cleared before FrmBAA44 opens, so the tGroup stored by
            ' DG_MouseDown does not carry over.
            Dim frm1 As New FrmBAA44() : tColor = "" : tGroup = ""
            If Users_Check(10) = True Then frm1.Show(Me) Else frm1.ShowDialog(Me)
        End If
    End Sub
End Class
