' Handles mouse and keyboard events for the form's two grids, its header labels and its entry
' boxes. A right-click on a DG1 row, a DG2 row or one of the header labels shows only the matching
' edit and move entries of PopMnu. It also stores a record number in T_NumRec and a code in tCode
' before any menu entry is chosen. DG2 is edited through the floating Text2 and ACombo2 controls.
' Typing, F2 and F4 open them, and Enter, Up, Down or a later cell click write the value back with
' PSetCellValue at LastCol and LastRow. DatabaseType picks the SqlClient or the OLE DB command for
' each lookup.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports Analog
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

#Region "Defin"
#End Region
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        If DG1.RowCount = 0 Then Exit Sub
        ' HitTest gives -1 when the click falls outside the data rows, for example on a header or
        ' empty space, so the current row is used instead.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows with an empty item code in column 2 get no menu.
        If DG1(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' Only the item entries Edit_E and Move_E stay visible, so the popup acts on the stock
            ' item under the cursor.
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem3.Visible = False : ToolStripMenuItem4.Visible = False
            Edit_E.Visible = True : Move_E.Visible = True
            EditAC.Visible = False : MoveAC.Visible = False
            EditCustomer.Visible = False : MoveCustomer.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' When DatabaseType is True the lookup goes through the SqlClient command with a named
            ' parameter. Otherwise it goes through the OLE DB command, whose query uses a
            ' positional ? placeholder.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' T_NumRec is only replaced when a Stock_A row matches the code. If none matches,
                ' it keeps whatever value it held before.
                If GDR.HasRows Then T_NumRec = CInt(GDR.Item("Number"))
                GDR.Close()
                GSQLCmd.Parameters.Clear()


            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = CInt(AccessDR.Item("Number"))
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            End If
            ' Column 2 holds the item code and column 1 its group, both kept for the menu entries
            ' that follow.
            tCode = DG1(2, R).Value
            tGroup = DG1(1, R).Value
        End If
    End Sub
#Region "Note"
    ''' <summary>
    ''' Key handling for the Text2 box that floats over a DG2 cell while it is edited.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter first writes the edited text into grid 2 at LastCol and LastRow, then
                ' focus returns to the grid so the cursor can move on.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The move logic is the same as the Enter handling in DG2_KeyDown. It skips hidden
                ' columns, and from the last column it drops to column 0 of the next row, but only
                ' if such a row exists.
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns(i).Visible Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the cell keeps its old
            ' value, and clears the bDoNotEdit flag.
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' The value is saved and the grid is focused before SendKeys, so the arrow key
                ' reaches DG2 and moves its selection rather than the text box.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text2_KeyDown, but for the ACombo2 list editor. Up and
    ''' Down are not caught here, so they stay with the combo box's own list.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    Do While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns(i).Visible Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
#End Region
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        ' With On Error Resume Next, any failing step below, such as a cell move past the last
        ' row, is skipped rather than raised.
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        ' Key code 113 is F2. It opens the cell editor through pEditGrid with Chr(0), which no
        ' typed character in DG2_KeyPress gives.
        If e.KeyCode = 113 Then
            Call pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            Exit Sub
        End If
        ' F3 copies the value of the cell directly above into the current cell. The first row is
        ' excluded because it has no row above it.
        If e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            Exit Sub
        End If
        ' F4 on column 2 passes the cell value as the first argument of Activation_FrmAL1. On
        ' column 3 it goes as the second argument instead.
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2(3, DG2.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            ' Column 4 fills ACombo2 from the Note field of ACC_X through Read_Text, shows it with
            ' Activation_Item(2, 1), and preselects the cell's current text.
            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(4, DG2.CurrentRow.Index).Value
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            ' Column 6 fills ACombo2 through Read_SMoney instead, then opens it the same way as
            ' column 4.
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
            Exit Sub
        End If
        If e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row with no confirmation, then calls SumNumbers for grid 2
            ' after the removal.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            Call SumNumbers(2, False)
            Exit Sub
        End If
        If e.KeyCode = 13 Then
            ' Suppressing the key stops the grid's own Enter behaviour, which would move down a
            ' row, so the column-by-column move below applies instead.
            e.SuppressKeyPress = True
            ' Enter moves to the next visible column. If no later column is visible, the cursor
            ' goes to column 0 of the next row. For example, with 8 columns, the cursor on column
            ' 5 and column 6 hidden, i ends at 7 and the cursor lands on column 7.
            If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                i = DG2.CurrentCell.ColumnIndex
                Do While i < DG2.ColumnCount - 1
                    i = i + 1
                    If DG2.Columns(i).Visible Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                        Exit Do
                    End If
                Loop
                If i = DG2.ColumnCount - 1 And Not DG2.Columns(i).Visible Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
            Else
                If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell() = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
            End If
            ' DoEvents lets the grid repaint and process the cell change before the handler
            ' returns.
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same editors and lookups as F4 for columns 2, 3, 4 and 6. Other
    ''' columns do nothing.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then

            Call Activation_FrmAL1("", DG2(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then

            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' A click elsewhere while an edit is pending commits the floating editor's value to the
        ' cell it was opened on, not to the cell just clicked.
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character goes to pEditGrid for grid 2 at the current cell, which opens the
        ' editor seeded with that key.
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Setting the default colour to yellow and the alternating colour to white gives rows that
        ' alternate yellow and white. This runs on every formatting event, with the same values
        ' each time.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        If DG2.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' Same fallback as DG1: a click outside the rows uses the current row.
        If R < 0 Then R = DG2.CurrentRow.Index
        ' The account menu needs an account code in column 2 of the row clicked.
        If DG2(2, R).Value = "" Then Exit Sub

        If e.Button = MouseButtons.Right Then
            ' Only the account entries EditAC and MoveAC, with their separator, stay visible, so
            ' the popup acts on the account under the cursor.
            ToolStripMenuItem2.Visible = False : ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem3.Visible = False : ToolStripMenuItem4.Visible = False
            EditAC.Visible = True : MoveAC.Visible = True
            Edit_E.Visible = False : Move_E.Visible = False
            EditCustomer.Visible = False : MoveCustomer.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' The account code is looked up in ACC_A to get its Number. As in DG1_MouseDown,
            ' T_NumRec keeps its old value when no row matches.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = CInt(GDR.Item("Number"))
                GDR.Close()
                GSQLCmd.Parameters.Clear()


            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = CInt(AccessDR.Item("Number"))
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            End If
            tCode = DG2(2, R).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, Customer.KeyPress, RMoney.KeyPress, Text1.KeyPress, Note.KeyPress, Text2.KeyPress, ACombo1.KeyPress, SalesMan.KeyPress, NumOrder.KeyPress
        ' An apostrophe keystroke is marked handled, so it never reaches any of the listed text
        ' boxes or combo boxes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CCode.KeyPress, SCode.KeyPress, NumInv.KeyPress
        ' Only backspace (8), minus (45) and the digits 0 to 9 (48 to 57) pass through. For
        ' example, typing "12a" leaves "12".
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolOther.KeyPress, Discount.KeyPress, PayTime.KeyPress, SolD.KeyPress, SolM.KeyPress, SolH.KeyPress
        ' Same filter as NumB_KeyPress, with the period (46) also allowed, so decimal values such
        ' as 2.5 can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' NumCode of 0 means no account is loaded in the header, so no menu is shown.
        If NumCode = 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Visible = True : MoveAC.Visible = True
            Edit_E.Visible = False : Move_E.Visible = False
            EditCustomer.Visible = False : MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False : ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The header's own account number and the SCode text take the place of a grid lookup.
            T_NumRec = NumCode : tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label8.MouseDown
        ' NCustomer of 0 means no customer is loaded. Otherwise the customer entries and
        ' ToolStripMenuItem4 are shown, and the menu targets NCustomer and the CCode text.
        If NCustomer = 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Visible = False : MoveAC.Visible = False
            Edit_E.Visible = False : Move_E.Visible = False
            EditCustomer.Visible = True : MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False : ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NCustomer : tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Fnew As New FrmAN1, i As Integer
        ' tCodeR is emptied and slot 0 of Is_Save and New_Edit is set before FrmAN1 opens. The
        ' customer and item handlers below use slots 1 and 3.
        tCodeR = "" : Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        ' Users_Check(10) decides whether the form opens modeless with Show or modal with
        ' ShowDialog. The same choice is made in each menu handler here.
        If Users_Check(10) = True Then
            Fnew.Show(Me)
        Else
            Fnew.ShowDialog(Me)
        End If


    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FmoveG As New FrmAA2
        If Users_Check(10) = True Then
            FmoveG.Show(Me)
        Else
            FmoveG.ShowDialog(Me)
        End If


    End Sub
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        Dim Fnew As New FrmAN5
        tCodeR = "" : Is_Save(1) = False
        New_Edit(1) = Users_CheckL(2)
        If Users_Check(10) = True Then
            Fnew.Show(Me)
        Else
            Fnew.ShowDialog(Me)
        End If


    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim FmoveG As New FrmAA7
        If Users_Check(10) = True Then
            FmoveG.Show(Me)
        Else
            FmoveG.ShowDialog(Me)
        End If


    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim ND As New FrmBN1, i As Integer
        Is_Save(3) = False
        ' The item editor takes its New_Edit flag from Users_CheckL(12), where the account and
        ' customer editors use Users_CheckL(2).
        New_Edit(3) = Users_CheckL(12)

        If Users_Check(10) = True Then
            ND.Show(Me)
        Else
            ND.ShowDialog(Me)
        End If


    End Sub
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim FmoveGoids As New FrmBA44
        ' tMensure and tColor are emptied before FrmBA44 opens.
        tMensure = "" : tColor = ""
        If Users_Check(10) = True Then
            FmoveGoids.Show(Me)
        Else
            FmoveGoids.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label21.Click
        On Error Resume Next
        If DatabaseType = True Then
            ' Two tables are loaded into the shared DS for record NumRec: the Stock_F rows, then
            ' the ACC_D_E rows of type 0 whose E_Maden plus E_Daen is not zero, sorted by E_Date
            ' and Number.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM Stock_F Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_D_E Where [Type] = 0 And [NumDoc] = " & NumRec & " And (E_Maden + E_Daen) <> 0 Order By E_Date, [Number]", GSQLConnection)
            Adapt.Fill(DS, "ACC_D_E")


        Else

            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_F Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_D_E Where [Type] = 0 And [NumDoc] = " & NumRec & " And (E_Maden + E_Daen) <> 0 Order By E_Date, [Number]", AccessConnection)
            AAdapt.Fill(DS, "ACC_D_E")
        End If
        ' Under On Error Resume Next, a failed fill reaches this check. The error text is shown
        ' and DS is cleared, so no partial data is printed or left behind.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            DS.Clear()
            Exit Sub
        End If
        ' The filled tables go to ClassReport.Print_Crystal with 55 and True, and DS is then
        ' cleared for later use.
        ClassReport.Print_Crystal(DS, 55, True)
        DS.Clear()
    End Sub
End Class
