' Handles keys and mouse actions for the DG1 grid and its two floating editors, the ACombo1 combo
' box and the TDate1 date picker. Enter commits any open editor through pSetCellValue(LastCol,
' LastRow), then moves the current cell to the column CCell picks; when CCell returns -1 it moves
' to the next row and fills empty columns 0 and 1 from the row above. F4 and double-click choose a
' picker by column: the combo is filled by a Read_ routine and shown with Activation_Item(1), the
' date picker is shown with Activation_Item(3), and lookups go through Activation_FrmBL1 or the
' FrmPriceA dialog. State is shared through form fields such as i, bDoNotEdit, gStr, tCode and
' T_UUID, and edits to data end with SomethingChanged.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    '-------------------------------------------

    Private Sub ACombo1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' Errors are skipped line by line. On the last row, Rows(Index + 1) fails, so the copy
        ' lines that follow run against the row that is still current.
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' The value is written back to the cell saved in LastCol and LastRow before focus
                ' returns, so the grid's own current cell is where navigation starts.
                pSetCellValue(LastCol, LastRow)
                DG1.Focus()

                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    ' A Nothing cell also compares equal to "" here, so new rows inherit column 0
                    ' from the row above.
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    ' Column 1 is carried down only when Order_Rec.SGroup is set. Because And is
                    ' used rather than AndAlso, both sides are always evaluated.
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling pSetCellValue, so the typed value is
                ' dropped. Clearing bDoNotEdit also stops DG1_CellClick from committing it later.
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub TDate1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        ' Works the same way as the ACombo1 handler, but for the TDate1 date picker.
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits the date to LastCol and LastRow first, then moves on exactly as Enter
                ' does in the grid.
                pSetCellValue(LastCol, LastRow)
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
                ' Drops the picked date and clears the pending-edit flag that DG1_CellClick
                ' checks.
                bDoNotEdit = False
                TDate1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next

        ' Every branch below reads CurrentRow, so an empty grid is left alone.
        If DG1.RowCount <= 0 Then Exit Sub

        ' F1 and F4 on columns 2 to 4 both open Activation_FrmBL1 with the same first arguments,
        ' and differ only in the last one (1 here, 0 for F4). Column 1 is always passed as the
        ' third argument.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)


        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)

        ElseIf e.KeyCode = Keys.F2 Then
            ' Chr(0) opens the editor with no seed character. DG1_KeyPress passes the typed
            ' character through the same path.
            pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' Copies the cell directly above. The RowIndex > 0 test keeps the first row out.
            DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged()

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then ' Stock
            ' The combo is filled first and only then shown and preset to the cell's current text.
            Read_Stock(ACombo1) : Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then ' SGroup
            Read_SGroup(ACombo1) : Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then ' Mensure
            Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then ' Color
            Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then ' Serial (Show)
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then ' Serial (InputBox)
            ' Input is cut to 30 characters. An empty result, which is also what Cancel returns,
            ' leaves the cell unchanged.
            Dim Shows As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If Shows <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = Shows
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If


        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then ' Types
            ' The type list is built for the item code held in column 2.
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value) : Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value


        ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then ' Price
            Dim FPriceA As New FrmPriceA
            gStr = DG1(2, DG1.CurrentRow.Index).Value : gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text

            If FPriceA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The chosen list text goes through CutS and then Val, so text that is not numeric
                ' stores 0. Sum_Qty then recomputes from this cell.
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(FPriceA.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)

                SomethingChanged()
            End If
            ' The dialog is disposed whether or not OK was chosen.
            FPriceA.Dispose()

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv > 13 Then
            Activation_Item(3)

            If DG1(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1(17, DG1.CurrentRow.Index).Value
            End If

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv > 13 Then
            Activation_Item(3)

            If DG1(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1(18, DG1.CurrentRow.Index).Value
            End If


        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And CodeInv <= 13 And Users_Check(35) Then
            ' For CodeInv up to 13, the column 17 and 18 values come from a list that Read_Special
            ' builds for the item code.
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1") : Activation_Item(1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And CodeInv <= 13 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2") : Activation_Item(1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F5 Then
            ' Copying changes no data, so totals are not recomputed and SomethingChanged is not
            ' called.
            Cmd_Copy_S1(DG1, SDate)

        ElseIf e.KeyCode = Keys.F6 Then
            ' Totals and the changed flag are updated only when the cut or paste routine reports
            ' True.
            If Cmd_Cut_S1(DG1, SDate) = True Then
                SumNumbers(1, False)
                SomethingChanged()
            End If

        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_S1(DG1, False) = True Then
                SumNumbers(1, False)
                SomethingChanged()
            End If

        ElseIf e.KeyCode = Keys.F8 Then
            ' Deleting a row always recomputes totals through SumNumbers(1, False) and marks the
            ' form as changed.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SomethingChanged()

        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling from moving the cell a
            ' second time.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                If DG1(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value

            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

            ' Lets pending UI messages run so the new current cell is painted before the handler
            ' returns.
            System.Windows.Forms.Application.DoEvents()

        End If

    End Sub

    '--------------------------------------
    Private Sub DG1_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A row index below zero means a header was double-clicked.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' Uses the same column-to-picker map as F4 in DG1_KeyDown, including the Users_Check and
        ' CodeInv conditions, but with no F1 variant.
        If DG1.CurrentCell.ColumnIndex = 0 Then ' Stocks
            Read_Stock(ACombo1) : Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then ' SGroup
            Read_SGroup(ACombo1) : Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then ' Mensure
            Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then ' Color
            Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then ' Serial (Show)
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then ' Serial (InputBox)
            ' Same 30-character input box as in DG1_KeyDown; an empty answer leaves the cell as it
            ' was.
            Dim Shows As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If Shows <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = Shows
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If


        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then ' Types
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value) : Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value


        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim FPriceA As New FrmPriceA
            gStr = DG1(2, DG1.CurrentRow.Index).Value : gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text

            If FPriceA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(FPriceA.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)

                SomethingChanged()
            End If
            FPriceA.Dispose()


        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv > 13 Then
            Activation_Item(3)

            If DG1(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1(17, DG1.CurrentRow.Index).Value
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv > 13 Then
            Activation_Item(3)

            If DG1(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1(18, DG1.CurrentRow.Index).Value
            End If


        ElseIf DG1.CurrentCell.ColumnIndex = 17 And CodeInv <= 13 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1") : Activation_Item(1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 18 And CodeInv <= 13 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2") : Activation_Item(1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value

        End If

    End Sub

    Private Sub DG1_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' Clicking another cell while an editor is open commits its value to the cell it was
        ' opened for.
        If bDoNotEdit = True Then pSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character is handed to pEditGrid together with the current cell's position.
        If DG1.RowCount > 0 Then pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Each color string is cut at offsets 0, 5 and 10, three characters each, and each piece
        ' is converted to a number. For example, "255, 128, 064" gives red 255, green 128 and blue
        ' 64. This runs for every cell that is formatted.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Order_Rec.Color1.Substring(0, 3), Order_Rec.Color1.Substring(5, 3), Order_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Order_Rec.Color2.Substring(0, 3), Order_Rec.Color2.Substring(5, 3), Order_Rec.Color2.Substring(10, 3))

    End Sub

    Private Sub DG1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next

        ' Nothing happens on an empty grid or while OpenHistory is set.
        If DG1.RowCount = 0 Or OpenHistory = True Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click first makes the cell under the pointer current, so the row read below
            ' is the clicked one.
            Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
            If Hit.RowIndex >= 0 And Hit.ColumnIndex >= 0 Then DG1.CurrentCell = DG1(Hit.ColumnIndex, Hit.RowIndex)
        End If

        ' Rows with no item code in column 2 get no menu. This test also ends left-button presses.
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Menu captions come from TInvoices07, and each item is enabled by a Users_CheckL
            ' permission. MenuType = 4 records which context opened the shared PopMnu.
            EditAC.Text = TInvoices07(35) : MoveAC.Text = TInvoices07(36)

            EditAC.Enabled = Users_CheckL(12) : MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled for the SQL literal, and & "" turns a Nothing
            ' cell into "".
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1(2, DG1.CurrentRow.Index).Value & "", "'", "''") & "'", "StockAB", DS)
            ' When no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            ' Only the first matching row's UUID is used.
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' Clears every table in DS, not only StockAB.
            DS.Clear()

            ' The item code and group are kept in tCode and tGroup next to T_UUID.
            tCode = DG1(2, DG1.CurrentRow.Index).Value
            tGroup = DG1(1, DG1.CurrentRow.Index).Value

        End If
    End Sub
End Class
