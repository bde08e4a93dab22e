' Handles keyboard and mouse input on the form's two item grids. On DG1, KeyDown and
' CellDoubleClick pick an action from the current column, then either fill ACombo1 and show it
' with Activation_Item, open FrmBL1, open the FrmPriceE price dialog, or show the TDate1 date
' picker; KeyPress sends typed characters to pEditGrid. The DG2 editors Text2, ACombo2 and TDate2
' write back through PSetCellValue at LastCol and LastRow, then use CCell to move to the next
' cell, going to the next row when CCell gives -1. The handlers share state through the field i,
' the flag bDoNotEdit and the globals gStr, gStr1, tCode, tSolM, tMoney, tGroup and T_UUID.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

#Region "ReadQuery"  'DataGridView1
    ''' <summary>
    ''' Each branch handles one key and column pair and then leaves. Because of On Error Resume
    ''' Next, a step that raises (for example with no current cell) is skipped and the next
    ''' statement runs.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' Column 2's value goes in FrmBL1's first argument, column 3's in the second, and
            ' column 4 passes neither; the group in column 1 is always the third argument. F1
            ' passes 1 as the last argument, while the matching F4 and double-click branches pass
            ' 0.
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1((DG1.Item(2, DG1.CurrentRow.Index).Value), "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 1)
                Exit Sub
            End If
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", (DG1.Item(3, DG1.CurrentRow.Index).Value), (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 1)
                Exit Sub
            End If
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 1)
                Exit Sub
            End If
            If e.KeyCode = Keys.F2 Then
                ' F2 reaches pEditGrid as Chr(0).
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
                Exit Sub
            End If
            ' Copies the value from the cell directly above into the same column. The RowIndex > 0
            ' test stops this on the first row, which has nothing above it.
            If e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                Call SomethingChanged()
                Exit Sub
            End If

            'Stock
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            'Group
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1((DG1.Item(2, DG1.CurrentRow.Index).Value), "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", (DG1.Item(3, DG1.CurrentRow.Index).Value), (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)
                Exit Sub
            End If
            'Mensure
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            'Color
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            'Serial
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
                ' Mid keeps only the first 30 characters, so a 40-character serial is stored as
                ' characters 1 to 30. An empty result, which InputBox also returns on Cancel,
                ' leaves the cell unchanged and the focus where it was.
                Dim f As String = Mid(InputBox(DG1.Columns.Item(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
                If f <> "" Then
                    DG1.Item(7, DG1.CurrentRow.Index).Value = f
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Exit Sub
            End If
            'Type
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            End If
            'Price
            If e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
                Dim PriceForm As New FrmPriceE
                gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If PriceForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' The chosen list text passes through CutS and Val before landing in column
                    ' 11. Val reads only a leading number, so "12.5 abc" gives 12.5 and text with
                    ' no leading digits gives 0. Sum_Qty then recalculates using the current
                    ' column and row.
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
                Exit Sub
            End If
            ' When CodeInv is 4, columns 17 and 18 use the TDate1 picker through
            ' Activation_Item(1, 3). An empty cell starts the picker at the header date SDate,
            ' otherwise at the cell's own value.
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv = 4 Then
                Activation_Item(1, 3)
                If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv = 4 Then
                Activation_Item(1, 3)
                If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            ' For any other CodeInv, the same two columns show a list read through Read_Special
            ' for the row's item, under "Date1" or "Date2", but only when Users_Check(35) is True.
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv <> 4 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv <> 4 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
                Exit Sub
            End If
            ' F5 copies and changes nothing, so nothing is recalculated. F6 cut and F7 paste
            ' recalculate both totals and flag a change only when their command returns True.
            If e.KeyCode = Keys.F5 Then
                Cmd_Copy_S1(DG1, SDate) : Exit Sub
            End If
            If e.KeyCode = Keys.F6 Then
                If Cmd_Cut_S1(DG1, SDate) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    Call SomethingChanged()
                End If
                Exit Sub
            End If
            If e.KeyCode = Keys.F7 Then
                If Cmd_Past_S1(DG1, False) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    Call SomethingChanged()
                End If
                Exit Sub
            End If
            If e.KeyCode = Keys.F8 Then
                ' F8 removes the current row without asking, then flags the change and
                ' recalculates both totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : Call SomethingChanged() : SumNumbers(1, False)
                SumNumbers(2, False)
                Exit Sub
            End If
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move down on Enter. It also stops a
                ' KeyPress event, so Enter never reaches pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' When CCell gives -1 for the current column, the focus moves to the next row at
                ' the column CCell(DG1, -1) returns. An empty stock cell (column 0) there takes
                ' the previous row's stock. An empty group cell (column 1) takes the previous
                ' row's group only when Inv_Rec.SGroup is not empty.
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' Lets pending window messages run, such as the repaint for the new current cell,
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives a double-click the same column actions as F4, based on the current cell. A RowIndex
    ''' below 0 means the header was clicked, and that is ignored. Unlike KeyDown, this handler has
    ''' no error trap.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        'Stock
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then   'SGroup
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1((DG1.Item(2, DG1.CurrentRow.Index).Value), "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", (DG1.Item(3, DG1.CurrentRow.Index).Value), (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", (DG1.Item(1, DG1.CurrentRow.Index).Value), 0, 0)

            'Mensure
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            Exit Sub
            'Color
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            Exit Sub
            'Serial
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
            Dim A As String = Mid(InputBox(DG1.Columns.Item(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If A <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = A
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            Exit Sub
            'Type
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            Exit Sub
            'Price
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim PriceForm As New FrmPriceE
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If PriceForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv = 4 Then
            Activation_Item(1, 3)
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv = 4 Then
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv <> 4 And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv <> 4 And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an editor is open (bDoNotEdit True), clicking any cell first writes the editor's
        ' value into grid 1 at the saved LastCol and LastRow.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow) : Exit Sub
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character goes to pEditGrid with grid number 1 and the current cell's
        ' position. Nothing is sent when the grid has no rows.
        If DG1.RowCount > 0 Then Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Each color string is read as three 3-character fields at offsets 0, 5 and 10, which VB
        ' turns into the red, green and blue values. For example, "200, 220, 240" gives 200, 220
        ' and 240, and each value must be between 0 and 255. Both row colors are set again on
        ' every formatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb((Inv_Rec.Color1).Substring(0, 3), (Inv_Rec.Color1).Substring(5, 3), (Inv_Rec.Color1).Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb((Inv_Rec.Color2).Substring(0, 3), (Inv_Rec.Color2).Substring(5, 3), (Inv_Rec.Color2).Substring(10, 3))
    End Sub
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' Nothing happens on an empty grid or while OpenHistory is True.
        If DG1.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 when the pointer is not over a row, so the current row is used instead.
        ' Rows with no item code in column 2 are ignored.
        If R < 0 Then R = DG1.CurrentRow.Index
        If DG1.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices03(48)
            MoveAC.Text = TInvoices03(49)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            ' MenuType 4 marks the pop-up menu as opened from this grid. The captions come from
            ' TInvoices03 entries 48 and 49, and each item is enabled from its own Users_CheckL
            ' permission.
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Doubling each single quote keeps the code a valid SQL literal, so O'Brien becomes
            ' O''Brien. DS is cleared after reading so its StockAB table does not keep stale rows
            ' for the next query.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' If no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            DS.Clear()
            ' tCode and tGroup keep the clicked row's code and group, and T_UUID keeps its UUID,
            ' for the menu commands that run afterwards.
            tCode = DG1.Item(2, R).Value
            tGroup = DG1.Item(1, R).Value
            Exit Sub
        End If
    End Sub
#End Region

#Region "ReadQuery"
    ''' <summary>
    ''' Text2 edits a DG2 cell. Enter writes the value back and moves to the next cell chosen by
    ''' CCell, and Escape hides the editor without writing anything and clears bDoNotEdit. Up and
    ''' Down write the value back, then pass the arrow key to the grid.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter   ' ENTER
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape   ' ESCAPE
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up  'UP
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The grid gets focus before SendKeys, so the arrow key moves DG2's current row
                ' rather than going to the text box.
                SendKeys.Send("{Up}")
            Case Keys.Down  'DOWN
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in Text2. There are no Up or Down cases, so the arrow keys stay
    ''' with the combo box.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter   ' ENTER
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape   ' ESCAPE
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as ACombo2, for the DG2 date editor.
    ''' </summary>
    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter   ' ENTER
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape   ' ESCAPE
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
#End Region

End Class
