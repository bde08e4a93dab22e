' Handles keyboard and mouse input for the DG1 grid and its two floating editors, ACombo1 and
' TDate1. F4, a double-click or a typed key opens a cell for editing: it loads ACombo1 or TDate1
' through Activation_Item, or it opens a lookup or price dialog. Enter on an editor writes the
' value back through PSetCellValue at LastCol and LastRow, and Escape hides the editor. Enter then
' moves to the column CCell returns, and when CCell returns -1 it wraps to the next row. Shared
' form fields such as i, bDoNotEdit, gStr and tCode carry state between these handlers and the
' routines they call.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the ACombo1 value on Enter and moves on, or abandons the edit on Escape.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' On Error Resume Next lets any failing step here be skipped while the handler carries on
        ' to the next statement.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The value must be written back before focus returns to DG1, because LastCol and
                ' LastRow name the cell the editor was opened for, not the current cell.
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                ' CCell gives the next column to visit after the current one, and a result of -1
                ' means the row is finished.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' On a wrap the cursor goes to the next row, at the column CCell returns for
                    ' -1.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' A new row with an empty column 0 inherits it from the row above. Column 1 is
                    ' carried down the same way, but only when Order_Rec.SGroup is set.
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Clearing bDoNotEdit without calling PSetCellValue drops the pending edit, so a
                ' later cell click does not commit it.
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape flow as ACombo1_KeyDown, but for the TDate1 date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Dispatches the grid's function keys by key and current column, and runs the first branch
    ''' whose condition matches.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next

        ' Skipped entirely on an empty grid, because every branch reads DG1.CurrentCell or
        ' DG1.CurrentRow.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
                ' F1 on columns 2, 3 or 4 opens the same lookup as F4 but passes 1 as the last
                ' argument, where F4 passes 0.
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 Then
                ' F2 starts editing with Chr(0) in place of a typed character. DG1_KeyPress passes
                ' the actual key.
                pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = (Keys.F3) And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the cell directly above into the current cell. The
                ' RowIndex > 0 test keeps row 0 from reading a row -1.
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' F4 on columns 0, 1, 5, 6 and 9 fills ACombo1 from a list and then preloads it
                ' with the cell's current text.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = True Then
                ' Column 7 needs Users_Check(11). Users_Check(35) then chooses between a list of
                ' values for the code in column 2 and a free-text box.
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
                Dim A1 As String
                ' The typed text is cut to its first 30 characters. InputBox returns an empty
                ' string on Cancel, so Cancel leaves the cell unchanged.
                A1 = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
                If A1 <> "" Then
                    DG1(7, DG1.CurrentRow.Index).Value = A1
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
                Dim _PEdit As New FrmPriceE
                ' FrmPriceE gets its inputs through the shared fields gStr, gStr1, tCode, tSolM
                ' and tMoney, so these must be set before ShowDialog.
                gStr = DG1(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If _PEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' On OK, the selected list text is passed through CutS and Val into column 11,
                    ' and Sum_Qty then recomputes from that cell.
                    DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(_PEdit.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
                _PEdit.Dispose()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv > 13 Then
                Activation_Item(3)
                If DG1(17, DG1.CurrentRow.Index).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = CDate(DG1(17, DG1.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv > 13 Then
                Activation_Item(3)
                If DG1(18, DG1.CurrentRow.Index).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = CDate(DG1(18, DG1.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv <= 13 And Users_Check(35) = True Then
                ' When CodeInv is 13 or less, columns 17 and 18 instead offer a list of dates for
                ' the code in column 2, gated by Users_Check(35).
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv <= 13 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies, F6 cuts and F7 pastes through the Cmd_ helpers. Totals are recomputed
                ' and the form is marked changed only when the helper returns True.
                Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_S1(DG1, SDate) Then
                    SumNumbers(1, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S1(DG1, False) Then
                    SumNumbers(1, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright, then refreshes the totals and the change
                ' flag.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter handling, which would move down a
                ' row, so the CCell column order decides the next cell instead.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the grid repaint the newly selected cell before the handler
                ' returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the F4 branches of DG1_KeyDown cell by cell; keep both in step. This handler returns
    ''' when there is no current cell and has no error skipping.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A RowIndex below zero is a double-click on the column header row.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
            Dim A1 As String
            ' Same 30-character limit and Cancel handling as the F4 input box.
            A1 = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If A1 <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = A1
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim _PEdit As New FrmPriceE
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If _PEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(_PEdit.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            _PEdit.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv > 13 Then
            Activation_Item(3)
            If DG1(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1(17, DG1.CurrentRow.Index).Value)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv > 13 Then
            Activation_Item(3)
            If DG1(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = CDate(DG1(18, DG1.CurrentRow.Index).Value)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv <= 13 And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv <= 13 And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click elsewhere in the grid while an editor is open commits that editor's value to its
        ' original cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character is routed to pEditGrid with the current cell's coordinates.
        If DG1.RowCount > 0 Then pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Each color string is read as three 3-digit numbers at offsets 0, 5 and 10. For example,
        ' "255, 128, 064" gives RGB 255, 128, 64. This runs for every formatted cell.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color1.Substring(0, 3)), CInt(Order_Rec.Color1.Substring(5, 3)), CInt(Order_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color2.Substring(0, 3)), CInt(Order_Rec.Color2.Substring(5, 3)), CInt(Order_Rec.Color2.Substring(10, 3)))
    End Sub
    Private Sub DG1_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Right-click handling is skipped when the grid is empty or OpenHistory is set.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
            ' A right-click first moves the current cell to the cell under the pointer, so the
            ' reads below use that row.
            If Hit.RowIndex >= 0 And Hit.ColumnIndex >= 0 Then DG1.CurrentCell = DG1(Hit.ColumnIndex, Hit.RowIndex)
        End If
        ' Rows without a code in column 2 get no context menu.
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu captions come from TInvoices07, and each item is enabled separately by
            ' Users_CheckL.
            EditAC.Text = TInvoices07(35)
            MoveAC.Text = TInvoices07(36)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)

            ' MenuType records which menu variant was opened before PopMnu is shown.
            MenuType = 4
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            ' Looks up the row's code in StockAB, doubling single quotes so a quote in the code
            ' stays inside the SQL string literal.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(DG1(2, DG1.CurrentRow.Index).Value), "'", "''") & "'", "StockAB", DS)
            ' When no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' Clearing DS keeps these StockAB rows from lingering in the shared dataset for the
            ' next Read_To_DataSet call.
            DS.Clear()
            ' The row's code and group are kept in shared fields alongside T_UUID.
            tCode = DG1(2, DG1.CurrentRow.Index).Value
            tGroup = DG1(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
End Class
