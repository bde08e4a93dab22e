' Handles keyboard, mouse and key-filter events for the item grid DG1 and for several text boxes
' on the form. Function keys on the grid open pickers (ACombo1 through Activation_Item,
' Activation_FrmBL1, or the FrmPrice dialog). F5 and F6 copy a whole row into the shared CardG_
' fields, F7 pastes those fields back into a row, and F8 deletes a row; after each of these
' whole-row changes SumNumbers runs. Typed characters and F2 both go through pEditGrid. Shared
' fields such as gStr, gStr1, tCode, tSolM, tMoney, T_NumRec and tGroup are written just before a
' dialog opens or the popup menu shows.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Under On Error Resume Next, a statement that throws is skipped and the next one runs, so
        ' a branch may finish only partly. For example, at the last row the move in the Return
        ' branch fails, and the copy lines then act on the same row, which already holds those
        ' values.
        On Error Resume Next
        ' Every branch reads CurrentCell or CurrentRow, so an empty grid leaves at once.
        If DG1.RowCount <= 0 Then Exit Sub

        If e.KeyCode = Keys.F2 Then
            ' F2 sends Chr(0), which no typed key gives, into the same edit routine that
            ' KeyPress uses.
            pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the same column of the row above. The RowIndex > 0 test
            ' keeps row 0 from reading row -1.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            ' The list is loaded and the combo activated before its Text is set, so the combo
            ' starts from the cell's current value. Columns 1, 5, 6, 7 and 9 follow the same three
            ' steps.
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2, 3 and 4 open Activation_FrmBL1 instead. They pass the code (column 2),
            ' the name (column 3) or neither as the first two arguments, always with the row's
            ' group from column 1 and a final 0.
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 Then
            ' Serial (column 5) and type (column 9) lists are read for the row's code in column 2,
            ' so that cell needs a value first.
            Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 Then
            ' Columns 6 and 7 read their list from the Mensure or Color field of Stock_B.
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            ' The dialog gets the row's code and type through gStr and gStr1, and the header's
            ' SCode, SolM and SMoney through tCode, tSolM and tMoney. All of these are set before
            ' ShowDialog.
            Dim FrmP As New FrmPrice
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' On OK, the chosen list text is passed through CutS and then Val to become a
                ' number for column 12, and Sum_Qty is called for that cell.
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS((FrmP.List1.Text)))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 copies all 16 cells (columns 0 to 15) of the current row into the CardG_ fields.
            ' Columns 8 and 10 to 14 go through Val, so blank or non-numeric text becomes 0:
            ' Val("") = 0 and Val("12abc") = 12.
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
        ElseIf e.KeyCode = Keys.F6 Then
            ' F6 makes the same copy and then blanks every cell, so it acts as a cut. The row
            ' itself stays in the grid.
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
            ' SumNumbers runs with 1 and then 2 after F6, F7 and F8, each of which changes a whole
            ' row at once.
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.F7 Then
            ' F7 overwrites every cell of the current row with the CardG_ fields. Without an
            ' earlier F5 or F6, those fields hold whatever they held before.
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
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row at once, with no confirmation.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Return Then
            ' SuppressKeyPress stops the grid's own Enter handling and the KeyPress event for this
            ' key, so pEditGrid never receives a Return character.
            e.SuppressKeyPress = True
            ' Return moves right to the next visible column, skipping hidden ones. For example,
            ' from column 3 with columns 4 and 5 hidden, the loop tries 4 and 5 and lands on 6.
            If DG1.CurrentCell.ColumnIndex < DG1.ColumnCount - 1 Then
                i = DG1.CurrentCell.ColumnIndex
                Do While i < DG1.ColumnCount - 1
                    i = i + 1
                    If DG1.Columns(i).Visible = True Then
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                        Exit Do
                    End If
                Loop
                ' When no visible column was found to the right, Return goes on to the next row.
                If DG1.CurrentCell.ColumnIndex <> i Then
                    ' Before moving down, the stock (column 0) and group (column 1) of this row
                    ' are kept in gStr and gStr1. They are then copied into the next row wherever
                    ' those cells are empty, so a new line inherits them.
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            Else
                ' From the last column, Return moves down only when this is not the last row, with
                ' the same carry of columns 0 and 1.
                If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            End If
            ' DoEvents processes pending window messages before the handler returns.
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the F4 branches; exits when no cell is current.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' This handler has no On Error Resume Next, unlike DG1_KeyDown, so an exception raised by
        ' a picker here is not skipped.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 Then
            Read_Serial(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "Stock_B", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 Then
            Read_Text(ACombo1, "Stock_B", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            Dim FrmP As New FrmPrice
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS((FrmP.List1.Text)))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' When bDoNotEdit is set, a click calls PSetCellValue with the LastCol and LastRow fields,
        ' not with the clicked cell from e.
        If bDoNotEdit Then

            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character goes to pEditGrid with the current cell's column and row, the same
        ' path F2 takes with Chr(0).
        pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' These grid-wide styles are reassigned on every formatting event, giving PowderBlue rows
        ' that alternate with white ones. The assigned values never change.
        DG1.DefaultCellStyle.BackColor = Color.PowderBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        If (DG1.RowCount = 0) Then Exit Sub
        ' The row under the pointer is used when the hit test finds one. Otherwise, for example on
        ' a header where RowIndex is -1, the current row is used.
        Dim hRow As Integer = DG1.CurrentRow.Index
        If DG1.HitTest(e.X, e.Y).RowIndex >= 0 Then hRow = DG1.HitTest(e.X, e.Y).RowIndex
        ' Rows with no code in column 2 get no menu.
        If DG1.Item(2, hRow).Value = ("") Then Exit Sub
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' A right click shows only the item entries of the shared PopMnu (ToolStripMenuItem2,
            ' Edit_E, Move_E) and hides the account and customer entries.
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ' The menu is shown before T_NumRec, tCode and tGroup are set below.
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            ' When DatabaseType is True, the lookup uses the GSQLCmd and GDR objects; otherwise it
            ' uses AccessCmd and AccessDR. Both run the same parameterized query for the row's
            ' code in Stock_A.
            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, hRow).Value))
                GDR = GSQLCmd.ExecuteReader
                ' Read is called before HasRows is checked. When no record matches, T_NumRec keeps
                ' its previous value.
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
                ' The parameters are cleared again afterwards, so the shared command starts with
                ' none on its next use.
                GSQLCmd.Parameters.Clear()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, hRow).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            End If
            ' tCode and tGroup come from the clicked row even when no Stock_A record matched.
            tCode = DG1.Item(2, hRow).Value
            tGroup = DG1.Item(1, hRow).Value
        End If
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles SName.KeyPress, _
          ACombo1.KeyPress, _
          Text1.KeyPress, RMoney.KeyPress, Note.KeyPress, CCode.KeyPress, Customer.KeyPress, SalesMan.KeyPress, _
          BBarCode.KeyPress, BSerial.KeyPress, BCode.KeyPress
        ' A single quote is swallowed in every box this handler is attached to, so it never
        ' reaches their Text.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, NumInv.KeyPress
        ' Only backspace (8), minus (45) and the digits 48 to 57 pass. For example, "1" (49)
        ' passes and "a" (97) is blocked. Each key is checked alone, so a minus can still be typed
        ' anywhere and more than once.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
       Handles SolM.KeyPress, SolH.KeyPress, Discount.KeyPress
        ' The same rule also admits the period (46), so "12.5" can be typed. More than one period
        ' or minus is not prevented.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
