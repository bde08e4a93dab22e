' Handles keyboard and mouse input on the item grid DG1. Typed characters and F2 go to pEditGrid.
' F3 copies the cell above. F4 or a double-click opens a per-column picker: ACombo1 is loaded by a
' Read_* call and then shown with Activation_Item, or Activation_FrmBL1 or the FrmPrice dialog is
' opened. F5, F6 and F7 copy, cut and paste a whole row through the shared CardG_* fields, and F8
' deletes the row; after F6, F7 and F8, SumNumbers(1, False) and SumNumbers(2, False) recompute
' totals. Enter moves to the next visible column, or to column 0 of the next row, carrying the
' stock and group values down.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing


Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Any runtime error skips only the failing statement and execution continues with the next
        ' one, so a failed cell read or move does not end the handler early.
        On Error Resume Next
        ' With no rows there is no current cell to read, so every key is ignored.
        If DG1.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' Chr(0) stands in for a typed character, so F2 goes through the same pEditGrid path
            ' as DG1_KeyPress.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            Exit Sub
        End If

        ' And evaluates both sides, but RowIndex > 0 still ensures a row exists above. Example: on
        ' row 3, column 5 takes the value of row 2, column 5.
        If e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            Exit Sub
        End If

        ' F4 is dispatched by column. Columns 8, 10, 11 and 13 to 17 have no branch, so F4 does
        ' nothing there. Column 12 also needs a non-empty code in column 2.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            ' The picker sequence is to pass ACombo1 to the reader, call Activation_Item(1, 1),
            ' and then preset ACombo1.Text to the cell's current value.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 Then
            ' The serial lookup receives the row's code from column 2, as does Read_Type for
            ' column 9.
            Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 Then
            ' Columns 6 and 7 use the same Read_Text call, with table "Stock_B" and the field name
            ' "Mensure" or "Color".
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            ' The shared fields gStr, gStr1, tCode, tSolM and tMoney must be set before
            ' ShowDialog, so the code, type, document code, SolM value and money text are in place
            ' when the dialog runs.
            Dim J As New FrmPrice
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            ' Only on OK does column 12 receive Val(CutS(J.List1.Text)) and Sum_Qty run for this
            ' cell. Val gives 0 for text that does not start with a number.
            If J.ShowDialog(Me) = DialogResult.OK Then DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(J.List1.Text)) : Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
        ElseIf e.KeyCode = Keys.F5 Then  'KeyPress F5
            ' This copies all 18 columns into CardG_*. Numeric columns go through Val, so a blank
            ' quantity is stored as 0. A blank date in column 16 or 17 is replaced by SDate.Value
            ' formatted with R_Date.
            CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
            CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
            CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
            CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
            CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
            CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
            CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
            CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
            CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
            CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
            CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
            CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
            CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
            CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
            CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
            If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then
                CardG_Date1 = Format(SDate.Value, R_Date)
            Else
                CardG_Date1 = Format(DG1.Item(16, DG1.CurrentRow.Index).Value, R_Date)
            End If
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                CardG_Date2 = Format(SDate.Value, R_Date)
            Else
                CardG_Date2 = Format(DG1.Item(17, DG1.CurrentRow.Index).Value, R_Date)
            End If
        ElseIf e.KeyCode = Keys.F6 Then 'KeyPress F6
            ' Txoa cac gia tri 
            CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
            CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
            CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
            CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
            CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
            CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
            CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
            CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
            CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
            CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
            CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
            CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
            CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
            CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
            CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
            If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then
                CardG_Date1 = Format(SDate.Value, R_Date)
            Else
                CardG_Date1 = Format(DG1.Item(16, DG1.CurrentRow.Index).Value, R_Date)
            End If
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                CardG_Date2 = Format(SDate.Value, R_Date)
            Else
                CardG_Date2 = Format(DG1.Item(17, DG1.CurrentRow.Index).Value, R_Date)
            End If

            ' Every column 0 to 17 is set to an empty string rather than the row being removed, so
            ' the row stays in place.
            DG1.Item(0, DG1.CurrentRow.Index).Value = ""
            DG1.Item(1, DG1.CurrentRow.Index).Value = ""
            DG1.Item(2, DG1.CurrentRow.Index).Value = ""
            DG1.Item(3, DG1.CurrentRow.Index).Value = ""
            DG1.Item(4, DG1.CurrentRow.Index).Value = ""
            DG1.Item(5, DG1.CurrentRow.Index).Value = ""
            DG1.Item(6, DG1.CurrentRow.Index).Value = ""
            DG1.Item(7, DG1.CurrentRow.Index).Value = ""
            DG1.Item(8, DG1.CurrentRow.Index).Value = ""
            DG1.Item(9, DG1.CurrentRow.Index).Value = ""
            DG1.Item(10, DG1.CurrentRow.Index).Value = ""
            DG1.Item(11, DG1.CurrentRow.Index).Value = ""
            DG1.Item(12, DG1.CurrentRow.Index).Value = ""
            DG1.Item(13, DG1.CurrentRow.Index).Value = ""
            DG1.Item(14, DG1.CurrentRow.Index).Value = ""
            DG1.Item(15, DG1.CurrentRow.Index).Value = ""
            DG1.Item(16, DG1.CurrentRow.Index).Value = ""
            DG1.Item(17, DG1.CurrentRow.Index).Value = ""
            ' Both SumNumbers calls follow any change to row contents, so totals stay in step
            ' after the row is cleared.
            SumNumbers(1, False)
            SumNumbers(2, False)

        ElseIf e.KeyCode = Keys.F7 Then   'KeyPress F7
            ' Pate cac gia tri 
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Daen
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Maden
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_SolM
            DG1.Item(15, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(16, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(17, DG1.CurrentRow.Index).Value = CardG_Date2
            SumNumbers(1, False)
            SumNumbers(2, False)

        ElseIf e.KeyCode = Keys.F8 Then 'KeyPress F8
            ' Unlike F6, this removes the row itself, and totals are then recomputed.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)

        ElseIf e.KeyCode = Keys.Enter Then    'KeyPress Enter
            ' This stops the grid's own Enter handling and keeps the KeyPress event from firing,
            ' so pEditGrid never receives the Enter character.
            e.SuppressKeyPress = True

            If DG1.CurrentCell.ColumnIndex < (DG1.ColumnCount - 1) Then

                ' i is not declared here. The loop walks right from the current column and stops
                ' at the first visible one; if none is visible, i ends at the last column index.
                i = DG1.CurrentCell.ColumnIndex
                Do While i < DG1.ColumnCount - 1
                    i = i + 1
                    If DG1.Columns.Item(i).Visible = True Then
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                        Exit Do
                    End If
                Loop
                ' When the search ran to the last column without finding a visible one, the cursor
                ' goes to column 0 of the next row. Example: from column 15 with 16 and 17 hidden,
                ' i ends at 17, so the cursor jumps to the next row.
                If i = DG1.ColumnCount - 1 And DG1.CurrentCell.ColumnIndex <> i Then
                    ' The stock and group of the row being left are saved before the move, so they
                    ' can fill blanks in the next row. Example: leaving a row with stock "A" and
                    ' group "G" gives an empty next row "A" and "G".
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    ' On the last row this index is out of range. Under On Error Resume Next the
                    ' cursor stays put, and the checks below then test the same, already filled
                    ' row.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    End If
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Else
                ' In the last column, Enter moves down only when a next row exists. On the last
                ' row it does nothing.
                If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then

                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    End If
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            End If
            ' DoEvents lets pending window messages, such as the repaint after the move, be
            ' handled before the handler returns.
            Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' This mirrors the F4 branches column for column, with the same column 12 code check. It reads
    ''' DG1.CurrentCell rather than e, and has no On Error Resume Next, so errors here are not
    ''' suppressed.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 Then
            Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value

        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            Dim J As New FrmPrice
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If J.ShowDialog(Me) = DialogResult.OK Then DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(J.List1.Text)) : Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' When bDoNotEdit is set, a click calls PSetCellValue(1) with the stored LastCol and
        ' LastRow position, not the clicked cell.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)

    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character goes to pEditGrid with the current cell position. F2 in
        ' DG1_KeyDown takes the same path with Chr(0).
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
        Handles DG1.CellFormatting
        ' These styles apply to the whole grid and are reassigned on every formatting event: rows
        ' are cyan and alternating rows are white.
        Me.DG1.DefaultCellStyle.BackColor = Color.Cyan
        Me.DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
