' Handles keyboard and mouse input on the item grid DG of FrmSN5. Function keys act on the current
' row: F2 starts editing, F3 copies the value from the row above, and F4 or a double-click opens a
' picker for the current column. F5 copies the row into the shared CardG_* fields, F6 copies it
' and then clears it, F7 writes those fields back into a row, and F8 deletes the row. Enter moves
' to the next visible column, or to the next row, which takes the first two column values of the
' row it left when its own are empty. Typed characters go to pEditGrid, and the shared gStr and
' gStr1 fields are set both before the price dialog opens and during Enter navigation.
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' With On Error Resume Next, a statement that throws is skipped and the next one runs, so
        ' a failed list load or cell read does not stop the rest of the handler.
        On Error Resume Next
        ' No key acts on an empty grid, so every branch below can read DG.CurrentRow.
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' pEditGrid receives Chr(0), not Chr(113) (Keys.F2), so F2 is told from a typed
                ' "q".
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column one row up; the RowIndex > 0 test means
                ' row 0 has nothing to copy.
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                ' Each combo picker for F4 follows the same steps: fill ACombo1 with a list, show
                ' it with Activation_Item(1), then set its text to the cell's current value so the
                ' picker opens on what the row already holds.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2, 3 and 4 open Activation_FrmBL1 instead of the combo, passing column
                ' 2's value, column 3's value or neither, and always column 1's value and 0.
                Activation_FrmBL1(DG(2, DG.CurrentRow.Index).Value, "", DG(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG(3, DG.CurrentRow.Index).Value, DG(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                ' The list for column 5 depends on the row's column 2 value, so it differs from
                ' row to row.
                Read_Serial(ACombo1, DG(2, DG.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG(5, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                ' Columns 6 and 7 load their lists with Read_Text from "Stock_B", using the column
                ' name as the third argument.
                Read_Text(ACombo1, "Stock_B", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_Text(ACombo1, "Stock_B", "Color")
                Activation_Item(1)
                ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                ' The list for column 9, like the one for column 5, is keyed by the row's column 2
                ' value.
                Read_Type(ACombo1, DG(2, DG.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 12 Then
                Dim q As New FrmPrice
                ' These shared fields are filled from the row and from the form's header controls
                ' before ShowDialog, so their values are already set when the dialog opens.
                gStr = DG(2, DG.CurrentRow.Index).Value
                gStr1 = DG(9, DG.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If q.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' On OK, the dialog's List1 text goes through CutS and then Val, which takes
                    ' the leading number: "12.5 abc" becomes 12.5, and text with no leading number
                    ' gives 0. Sum_Qty then recalculates with column 12 and this row.
                    DG(12, DG.CurrentRow.Index).Value = Val(CutS(q.List1.Text))
                    Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all 18 columns into the CardG_* fields; columns 8 and 10 to 14 go
                ' through Val, so an empty cell is stored as 0.
                CardG_Stock = DG(0, DG.CurrentRow.Index).Value '0
                CardG_Group = DG(1, DG.CurrentRow.Index).Value '1
                CardG_Code = DG(2, DG.CurrentRow.Index).Value '2
                CardG_Name = DG(3, DG.CurrentRow.Index).Value '3
                CardG_Money = DG(4, DG.CurrentRow.Index).Value '4
                CardG_RMoney = DG(5, DG.CurrentRow.Index).Value '5
                CardG_Mensure = DG(6, DG.CurrentRow.Index).Value '6
                CardG_Color = DG(7, DG.CurrentRow.Index).Value '7
                CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value) '8
                CardG_Type = DG(9, DG.CurrentRow.Index).Value '9
                CardG_Daen = Val(DG(10, DG.CurrentRow.Index).Value) '10
                CardG_Maden = Val(DG(11, DG.CurrentRow.Index).Value) '11
                CardG_UPrice = Val(DG(12, DG.CurrentRow.Index).Value) '12
                CardG_Total = Val(DG(13, DG.CurrentRow.Index).Value) '13
                CardG_SolM = Val(DG(14, DG.CurrentRow.Index).Value) '14
                CardG_Note = DG(15, DG.CurrentRow.Index).Value  '15
                ' When a date cell is empty, the form's SDate is used in its place, and both paths
                ' are formatted with R_Date.
                If DG(16, DG.CurrentRow.Index).Value = "" Then '16 and 17
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG(16, DG.CurrentRow.Index).Value, R_Date)
                End If
                If DG(17, DG.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG(17, DG.CurrentRow.Index).Value, R_Date)
                End If
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 copies the row in the same way as F5 and then blanks it, which makes it a
                ' cut.
                CardG_Stock = DG(0, DG.CurrentRow.Index).Value '0
                CardG_Group = DG(1, DG.CurrentRow.Index).Value '1
                CardG_Code = DG(2, DG.CurrentRow.Index).Value '2
                CardG_Name = DG(3, DG.CurrentRow.Index).Value '3
                CardG_Money = DG(4, DG.CurrentRow.Index).Value '4
                CardG_RMoney = DG(5, DG.CurrentRow.Index).Value '5
                CardG_Mensure = DG(6, DG.CurrentRow.Index).Value '6
                CardG_Color = DG(7, DG.CurrentRow.Index).Value '7
                CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value) '8
                CardG_Type = DG(9, DG.CurrentRow.Index).Value '9
                CardG_Daen = Val(DG(10, DG.CurrentRow.Index).Value) '10
                CardG_Maden = Val(DG(11, DG.CurrentRow.Index).Value) '11
                CardG_UPrice = Val(DG(12, DG.CurrentRow.Index).Value) '12
                CardG_Total = Val(DG(13, DG.CurrentRow.Index).Value) '13
                CardG_SolM = Val(DG(14, DG.CurrentRow.Index).Value) '14
                CardG_Note = DG(15, DG.CurrentRow.Index).Value '15
                If DG(16, DG.CurrentRow.Index).Value = "" Then '16 and 17
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG(16, DG.CurrentRow.Index).Value, R_Date)
                End If
                If DG(17, DG.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG(17, DG.CurrentRow.Index).Value, R_Date)
                End If
                ' The cells are set to "" and the row itself is kept, so the row count does not
                ' change.
                DG(0, DG.CurrentRow.Index).Value = "" '0
                DG(1, DG.CurrentRow.Index).Value = "" '1
                DG(2, DG.CurrentRow.Index).Value = "" '2
                DG(3, DG.CurrentRow.Index).Value = "" '3
                DG(4, DG.CurrentRow.Index).Value = "" '4
                DG(5, DG.CurrentRow.Index).Value = "" '5
                DG(6, DG.CurrentRow.Index).Value = "" '6
                DG(7, DG.CurrentRow.Index).Value = "" '7
                DG(8, DG.CurrentRow.Index).Value = "" '8
                DG(9, DG.CurrentRow.Index).Value = "" '9
                DG(10, DG.CurrentRow.Index).Value = "" '10
                DG(11, DG.CurrentRow.Index).Value = "" '11
                DG(12, DG.CurrentRow.Index).Value = "" '12
                DG(13, DG.CurrentRow.Index).Value = "" '13
                DG(14, DG.CurrentRow.Index).Value = "" '14
                DG(15, DG.CurrentRow.Index).Value = "" '15
                DG(16, DG.CurrentRow.Index).Value = "" '16
                DG(17, DG.CurrentRow.Index).Value = "" '17
                ' SumNumbers runs again after the row is blanked, pasted or removed, so the totals
                ' reflect the change.
                SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 writes the CardG_* fields into the current row, overwriting it; the numeric
                ' fields come back as numbers, so a quantity that was empty when copied returns as
                ' 0.
                DG(0, DG.CurrentRow.Index).Value = CardG_Stock '0
                DG(1, DG.CurrentRow.Index).Value = CardG_Group '1
                DG(2, DG.CurrentRow.Index).Value = CardG_Code '2
                DG(3, DG.CurrentRow.Index).Value = CardG_Name '3
                DG(4, DG.CurrentRow.Index).Value = CardG_Money '4
                DG(5, DG.CurrentRow.Index).Value = CardG_RMoney '5
                DG(6, DG.CurrentRow.Index).Value = CardG_Mensure '6
                DG(7, DG.CurrentRow.Index).Value = CardG_Color '7
                DG(8, DG.CurrentRow.Index).Value = CardG_Qty '8
                DG(9, DG.CurrentRow.Index).Value = CardG_Type '9
                DG(10, DG.CurrentRow.Index).Value = CardG_Daen '10
                DG(11, DG.CurrentRow.Index).Value = CardG_Maden '11
                DG(12, DG.CurrentRow.Index).Value = CardG_UPrice '12
                DG(13, DG.CurrentRow.Index).Value = CardG_Total '13
                DG(14, DG.CurrentRow.Index).Value = CardG_SolM '14
                DG(15, DG.CurrentRow.Index).Value = CardG_Note '15
                DG(16, DG.CurrentRow.Index).Value = CardG_Date1 '16
                DG(17, DG.CurrentRow.Index).Value = CardG_Date2 '17
                SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row outright, unlike F6.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move and keeps KeyPress from firing,
                ' so pEditGrid never receives the Enter character.
                e.SuppressKeyPress = True

                If DG.CurrentCell.ColumnIndex < DG.ColumnCount - 1 Then
                    ' The scan moves right from the current column and stops at the first visible
                    ' one: from column 5 with column 6 visible, it lands on 6.
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i += 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' When no visible column is found to the right, Enter moves on to column 0 of
                    ' the next row.
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        ' Columns 0 and 1 are saved before the move, so a new row inherits them:
                        ' if the row left has "A" and "B" and the next row's first two cells are
                        ' empty, they become "A" and "B".
                        gStr = DG(0, DG.CurrentRow.Index).Value  '-------------------store------------------
                        gStr1 = DG(1, DG.CurrentRow.Index).Value  '------------------Group-----------------
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG(0, DG.CurrentRow.Index).Value = "" Then
                            DG(0, DG.CurrentRow.Index).Value = gStr
                        End If
                        If DG(1, DG.CurrentRow.Index).Value = "" Then
                            DG(1, DG.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                Else
                    ' From the last column, Enter moves down only when a row exists below; on the
                    ' last row it stays put.
                    If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                        gStr = DG(0, DG.CurrentRow.Index).Value '-------------------store------------------
                        gStr1 = DG(1, DG.CurrentRow.Index).Value  '------------------Group-----------------
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG(0, DG.CurrentRow.Index).Value = "" Then
                            DG(0, DG.CurrentRow.Index).Value = gStr
                        End If
                        If DG(1, DG.CurrentRow.Index).Value = "" Then
                            DG(1, DG.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                End If
                ' DoEvents handles pending window messages so the change of current cell is
                ' processed before the handler returns.
                Application.DoEvents()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Double-clicking opens the same picker per column as F4, using the clicked cell.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Clicks on a header have an index of -1 and are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        ' The clicked cell is made current first, because the branches below read DG.CurrentRow
        ' and DG.CurrentCell.
        DG.CurrentCell = DG(e.ColumnIndex, e.RowIndex)
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG(2, DG.CurrentRow.Index).Value, "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG(3, DG.CurrentRow.Index).Value, DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Read_Serial(ACombo1, DG(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG(5, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Activation_Item(1)
            ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf DG(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 12 Then
            Dim q As New FrmPrice
            gStr = DG(2, DG.CurrentRow.Index).Value
            gStr1 = DG(9, DG.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If q.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG(12, DG.CurrentRow.Index).Value = Val(CutS(q.List1.Text))
                Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While bDoNotEdit is set, a click calls PSetCellValue with the stored LastCol and LastRow,
    ''' not with the clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Keys typed with no current cell are dropped, because pEditGrid needs a column and a row
        ' index.
        If DG.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Each formatting event resets the grid-wide styles, giving light green rows that alternate
    ''' with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


End Class
