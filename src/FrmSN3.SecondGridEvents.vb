' Handles keys and mouse input for grid DG2, plus the editing keys of the text box Text3 that
' edits grid DG3. F5 and F6 copy the current DG2 row into the shared CardG_ fields, F6 also blanks
' that row, and F7 writes those fields back into the current row, so F7 pastes whatever the last
' F5 or F6 left there. Typed characters and F2 go to pEditGrid, and a later cell click or Text3
' key commits the pending value through PSetCellValue at LastCol and LastRow. A right click looks
' up the row's stock number before the popup menu's commands read T_NumRec, tCode and tGroup.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.Office.Interop
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Error Resume Next makes any failing statement, such as a cell access with no current row
    ''' or a move past the last row, fall through to the next line, so the handler never raises an
    ''' error to the grid.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 sends Chr(0), which no typed key gives, to the same editor that KeyPress uses.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the same column's value from the row above into the current cell. The
                ' RowIndex > 0 test keeps it from firing on the first row, which has no row above.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
                ' F4 on columns 0, 1 and 5 to 9 (except 8) fills ACombo2 with the choices for that
                ' column, shows it through Activation_Item(2, 1) and preselects the cell's current
                ' text. Columns 2 to 4 open Activation_FrmBL1 instead, with the code, the name or
                ' nothing as the search value, and the group from column 1.
                Read_Stock(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Call Read_Serial(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(5, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Call Read_Text(ACombo2, "Stock_B", "Mensure")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Call Read_Text(ACombo2, "Stock_B", "Color")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all 15 cells of the current row into the CardG_ fields. Val turns
                ' quantity, unit price and total into numbers and stops at the first non-numeric
                ' character, so "12abc" gives 12 and an empty cell gives 0.
                CardG_Stock = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Group = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Code = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Money = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_RMoney = DG2.Item(5, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(7, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(9, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(10, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(11, DG2.CurrentRow.Index).Value)
                CardG_Note = DG2.Item(12, DG2.CurrentRow.Index).Value
                ' An empty date cell takes SDate's value instead, so both CardG_ dates always hold
                ' a date formatted with R_Date.
                If DG2.Item(13, DG2.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG2.Item(13, DG2.CurrentRow.Index).Value, R_Date)
                End If
                If DG2.Item(14, DG2.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG2.Item(14, DG2.CurrentRow.Index).Value, R_Date)
                End If
            ElseIf e.KeyCode = Keys.F6 Then
                ' F6 is a cut: it fills the CardG_ fields exactly as F5 does and then blanks every
                ' cell of the row, keeping the row itself.
                CardG_Stock = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Group = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Code = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Money = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_RMoney = DG2.Item(5, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(7, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(9, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(10, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(11, DG2.CurrentRow.Index).Value)
                CardG_Note = DG2.Item(12, DG2.CurrentRow.Index).Value
                If DG2.Item(13, DG2.CurrentRow.Index).Value = "" Then
                    CardG_Date1 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date1 = Format(DG2.Item(13, DG2.CurrentRow.Index).Value, R_Date)
                End If
                If DG2.Item(14, DG2.CurrentRow.Index).Value = "" Then
                    CardG_Date2 = Format(SDate.Value, R_Date)
                Else
                    CardG_Date2 = Format(DG2.Item(14, DG2.CurrentRow.Index).Value, R_Date)
                End If
                DG2.Item(0, DG2.CurrentRow.Index).Value = ""
                DG2.Item(1, DG2.CurrentRow.Index).Value = ""
                DG2.Item(2, DG2.CurrentRow.Index).Value = ""
                DG2.Item(3, DG2.CurrentRow.Index).Value = ""
                DG2.Item(4, DG2.CurrentRow.Index).Value = ""
                DG2.Item(5, DG2.CurrentRow.Index).Value = ""
                DG2.Item(6, DG2.CurrentRow.Index).Value = ""
                DG2.Item(7, DG2.CurrentRow.Index).Value = ""
                DG2.Item(8, DG2.CurrentRow.Index).Value = ""
                DG2.Item(9, DG2.CurrentRow.Index).Value = ""
                DG2.Item(10, DG2.CurrentRow.Index).Value = ""
                DG2.Item(11, DG2.CurrentRow.Index).Value = ""
                DG2.Item(12, DG2.CurrentRow.Index).Value = ""
                DG2.Item(13, DG2.CurrentRow.Index).Value = ""
                DG2.Item(14, DG2.CurrentRow.Index).Value = ""
                ' SumNumbers(2) recomputes the grid's totals after the blanked row drops out of
                ' them.
                Call SumNumbers(2)
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 first runs Admin_Rights and Button_Administrator(81), and pastes only when
                ' Access_Denny ends up True. Otherwise the row is left untouched.
                Call Admin_Rights(T_ID)
                Call Button_Administrator(81)
                If Access_Denny = False Then Exit Sub

                DG2.Item(0, DG2.CurrentRow.Index).Value = CardG_Stock
                DG2.Item(1, DG2.CurrentRow.Index).Value = CardG_Group
                DG2.Item(2, DG2.CurrentRow.Index).Value = CardG_Code
                DG2.Item(3, DG2.CurrentRow.Index).Value = CardG_Name
                DG2.Item(4, DG2.CurrentRow.Index).Value = CardG_Money
                DG2.Item(5, DG2.CurrentRow.Index).Value = CardG_RMoney
                DG2.Item(6, DG2.CurrentRow.Index).Value = CardG_Mensure
                DG2.Item(7, DG2.CurrentRow.Index).Value = CardG_Color
                DG2.Item(8, DG2.CurrentRow.Index).Value = CardG_Qty
                DG2.Item(9, DG2.CurrentRow.Index).Value = CardG_Type
                DG2.Item(10, DG2.CurrentRow.Index).Value = CardG_UPrice
                DG2.Item(11, DG2.CurrentRow.Index).Value = CardG_Total
                DG2.Item(12, DG2.CurrentRow.Index).Value = CardG_Note
                DG2.Item(13, DG2.CurrentRow.Index).Value = CardG_Date1
                DG2.Item(14, DG2.CurrentRow.Index).Value = CardG_Date2
                Call SumNumbers(2)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright and recomputes the totals.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                Call SumNumbers(2)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps Enter from reaching the grid's own move-down and from
                ' raising KeyPress, which would hand it to pEditGrid.
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    ' The scan moves right to the next visible column. The move below runs only
                    ' when no visible column was found to the right.
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns(i).Visible Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i) : Exit Do
                    Loop
                    ' Wrapping happens only when the scan ended on a hidden last column. For
                    ' example, with 15 columns, the cursor on column 12 and columns 13 and 14
                    ' hidden, i ends at 14 and the cursor goes to column 0 of the next row. Stock
                    ' and group from the left row fill that row's columns 0 and 1 when they are
                    ' empty.
                    If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' On the last column, Enter moves down only when another row exists. With
                    ' RowCount 5 and the current row at index 4, 4 + 1 equals 5, so the cursor
                    ' stays.
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                        gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                        If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                        If DG2.Item(1, DG2.CurrentRow.Index).Value = "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                    End If
                End If
                ' DoEvents lets the queued selection change and repaint run before the handler
                ' returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double click opens the same picker as F4 on each column. The RowIndex &lt; 0 test ignores
    ''' clicks on the column header.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If e.RowIndex < 0 Or DG2.CurrentCell Is Nothing Then Exit Sub
        Select Case DG2.CurrentCell.ColumnIndex
            Case 0
                Read_Stock(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value
            Case 1
                Read_SGroup(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value
            Case 2
                Call Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            Case 3
                Call Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            Case 4
                Call Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            Case 5
                Read_Serial(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(5, DG2.CurrentRow.Index).Value
            Case 6
                Read_Text(ACombo2, "Stock_B", "Mensure")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            Case 7
                Read_Text(ACombo2, "Stock_B", "Color")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
            Case 9
                Call Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value
        End Select
    End Sub

    ''' <summary>
    ''' While bDoNotEdit is set, a click commits the value being edited at LastCol and LastRow in
    ''' grid 2 through PSetCellValue.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' The handler returns when there is no current cell, so only keys typed over a real cell reach
    ''' pEditGrid with grid number 2.
    ''' </summary>
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        ' Every typed character goes to pEditGrid instead of the grid's own editing, when there is
        ' a current cell.
        If DG2.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Each formatting event sets the grid-wide colours again, so rows alternate pale green and
    ''' white. The styles are assigned on every cell paint, not once.
    ''' </summary>
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.PaleGreen
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A left or right press on any row with a code sets nothing until the right-button test. Rows
    ''' with an empty code in column 2 are ignored.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        If DG2.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 for the header or the empty area below the rows. The press then
        ' applies to the current row.
        If R < 0 Then R = DG2.CurrentRow.Index
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            Call PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing
            ' DatabaseType picks the SQL Server command with a named @Code parameter or the OleDb
            ' command with a positional ?. OleDb binds by order, so the name given to AddWithValue
            ' does not matter there.
            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' Appending "" turns an empty cell's Nothing into an empty string, so the
                ' parameter always has a string value.
                GSQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, R).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' Read is called before HasRows, and only the first matching row's Number is
                ' taken. With no match, T_NumRec keeps the Nothing set above.
                GDR.Read()
                If GDR.HasRows Then
                    ' T_NumRec is set only when a Stock_A row matches. Otherwise it stays
                    ' cleared.
                    T_NumRec = GDR("Number")
                End If
                ' The shared reader is closed and the parameters cleared so the shared command can
                ' be reused by the next query.
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG2.Item(2, R).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            End If
            ' tCode and tGroup record the clicked row's code and group for the popup menu's
            ' commands.
            tCode = DG2.Item(2, R).Value
            tGroup = DG2.Item(1, R).Value
        End If
    End Sub
    ''' <summary>
    ''' Text3 edits DG3 cells. On Enter, PSetCellValue(3, ...) stores its text into the cell at
    ''' LastCol and LastRow before focus returns to DG3 and the cursor moves right or down.
    ''' </summary>
    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                ' Whether the edit was on the last column is decided by LastCol, while the scan
                ' starts from DG3's current cell. The moves then follow the same rules as DG2's
                ' Enter key, copying stock and group into an empty next row.
                If LastCol < DG3.ColumnCount - 1 Then
                    i = DG3.CurrentCell.ColumnIndex
                    Do While i < DG3.ColumnCount - 1
                        i = i + 1
                        If DG3.Columns(i).Visible Then DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i) : Exit Do
                    Loop
                    If i = DG3.ColumnCount - 1 And Not DG3.Columns(i).Visible Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG3.CurrentRow.Index + 1 <> DG3.RowCount Then
                        gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                        gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                        DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(0)
                        If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                        If DG3.Item(1, DG3.CurrentRow.Index).Value = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                    End If
                End If
            ' Escape hides Text3 and clears bDoNotEdit without calling PSetCellValue, so the typed
            ' text is discarded.
            Case Keys.Escape
                bDoNotEdit = False
                Text3.Visible = False
                DG3.Focus()
            ' Up and Down commit the edit, give focus back to DG3 and send the same arrow key, so
            ' the grid moves its own selection one row.
            Case Keys.Up
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

End Class
