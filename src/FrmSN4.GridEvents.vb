' Handles mouse and keyboard events on the DG grid and two menu commands. A double-click picks its
' action from the clicked column: most columns fill ACombo1 with a list, call Activation_Item(1)
' and put the cell's text into the box, while columns 2 to 4 call Activation_FrmBL1 with values
' from the row. A right-click on a row with a code in column 2 shows PopMnu. It then looks that
' code up in Stock_A on the SQL or the Access connection, as DatabaseType selects, and stores the
' row's number, code and group in shared fields. Edit_E and Move_E open other forms either
' modeless or modal.
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double-click on a header gives a negative row index and is ignored.
        If e.RowIndex < 0 Or DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ' The list is loaded before the text is set, so the box shows the cell's current value
            ' among the newly read choices.
            ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            ' Column 1's value is always the third argument; column 2 passes its own value first,
            ' column 3 passes its value second, and column 4 passes neither.
            Activation_FrmBL1(DG(2, DG.CurrentRow.Index).Value, "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG(3, DG.CurrentRow.Index).Value, DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            ' The serial list, and the type list for column 9, depend on the row's column 2 code,
            ' so the choices differ from row to row.
            Read_Serial(ACombo1, DG(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG(5, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            ' The Mensure and Color lists are both read from Stock_B, by field name.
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
        ElseIf DG.CurrentCell.ColumnIndex = 10 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(10, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then
            ' While bDoNotEdit is set, every click calls PSetCellValue with the stored LastCol and
            ' LastRow instead of the clicked cell.
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Every key typed in the grid goes to pEditGrid with the current cell's column and row.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for each cell being formatted and sets the grid-wide colours each time, which gives
        ' alternating chartreuse and white rows.
        DG.DefaultCellStyle.BackColor = Color.Chartreuse
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        If DG.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click on a header or below the last row falls back to the current row.
        If R < 0 Then R = DG.CurrentRow.Index
        ' Rows with an empty code in column 2 get no menu and no lookup.
        If DG(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing
            ' The SQL command uses a named parameter, and the Access command uses a positional ?
            ' placeholder whose parameter name is ignored.
            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG(2, R).Value))
                GDR = GSQLCmd.ExecuteReader
                ' Read is called once, so only the first matching row's Number is used.
                GDR.Read()
                ' If no Stock_A row has this code, T_NumRec stays cleared.
                If GDR.HasRows = True Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            Else
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG(2, R).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            End If
            ' These values come from the row under the pointer.
            tCode = DG(2, R).Value
            tGroup = DG(1, R).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ACombo1.KeyPress, Note.KeyPress, Text1.KeyPress
        ' An apostrophe typed in ACombo1, Note or Text1 is discarded.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress
        ' Accepts backspace (8), minus (45) and digits (48–57). And binds tighter than Or, so the
        ' two range tests stay together.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim FrmBN1 As New FrmBN1
        Is_Save(3) = False
        New_Edit(3) = Users_CheckL(12)
        ' Users_Check(10) chooses a modeless window over a modal dialog.
        If Users_Check(10) Then
            FrmBN1.Show(Me)
        Else
            FrmBN1.ShowDialog(Me)
        End If
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim FrmBA44 As New FrmBA44
        ' The shared tMensure and tColor fields are emptied before FrmBA44 is created and shown.
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then
            FrmBA44.Show(Me)
        Else
            FrmBA44.ShowDialog(Me)
        End If
    End Sub
End Class
