' Drives the two editing grids of the form and the right-click menus tied to them, all through
' form-level shared state. Double-clicks, F-keys and typed keys on a grid cell open an inline
' editor (a combo box, a date picker or Text2) through Activation_Item or pEditGrid, or open a
' lookup form for that column. The editor's key handlers write the value back with PSetCellValue
' and move on to the next cell that CCell reports. Right-clicks on a grid row or a label set
' MenuType, T_UUID and tCode and show PopMnu; EditAC_Click and MoveAC_Click then read MenuType to
' pick the form to open.
Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A header double-click (RowIndex -1) or a grid with no current cell does nothing;
        ' otherwise the current column picks the editor or lookup below.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2, 3 and 4 all open the same lookup, filtered by column 2, column 3 or
            ' neither, and always passing column 1 of the row.
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            ' Mid keeps at most the first 30 characters. Cancelling the InputBox returns an empty
            ' string, which leaves the cell unchanged.
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = S
                ' After a direct write the cursor moves to the column CCell returns, the same way
                ' Enter does in the inline editors.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim AFM As New FrmPriceE
            ' These shared fields are filled before ShowDialog so the dialog opens with this row's
            ' code, column 9 value and the header fields.
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If AFM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Val(CutS(...)) turns the chosen list entry into a number. Row totals and the
                ' changed flag are updated only when the dialog returns OK.
                DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(AFM.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            AFM.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 17 Then
            Activation_Item(1, 3)
            ' An empty date cell starts the picker at the document date SDate rather than failing
            ' to parse.
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 18 Then
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an inline editor is open (bDoNotEdit), clicking elsewhere first commits its value
        ' to the cell it was opened on (LastCol, LastRow).
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' Typed keys start inline editing for grid 1. The RowCount guard keeps CurrentCell from
        ' being read on an empty grid.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Each colour string is read as three 3-digit fields at offsets 0, 5 and 10; for example
        ' "255, 128, 064" gives RGB 255, 128, 64. This runs on every cell format event and resets
        ' the grid-wide styles each time.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color1.Substring(0, 3)), CInt(Inv_Rec.Color1.Substring(5, 3)), CInt(Inv_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
    End Sub
    Private Sub DG1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        ' With On Error Resume Next, a failing statement is skipped and the handler carries on
        ' with the next one.
        On Error Resume Next
        If DG1.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 outside any row, such as over the header or blank space, so the current
        ' row is used instead.
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows with no code in column 2 get no menu.
        If DG1.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices02(48)
            MoveAC.Text = TInvoices02(49)
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            ' MenuType 4 makes EditAC open FrmBNE1 and MoveAC open FrmBAE44.
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(DG1.Item(2, R).Value), "'", "''") & "'", "StockAB", DS)
            ' If no StockAB row has this code, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString()
            ' The dataset is cleared straight away, so the only thing kept from the query is
            ' T_UUID.
            DS.Clear()
            tCode = DG1.Item(2, R).Value
            ' tGroup is set here from column 1 but is overwritten with SCode.Text if MoveAC is
            ' later chosen for MenuType 4.
            tGroup = DG1.Item(1, R).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the pending value, returns focus to grid 2 and moves to the next
                ' column from CCell. A result of -1 wraps to the first CCell(DG2, -1) column of
                ' the next row. On the last row that index is out of range; On Error Resume Next
                ' skips the assignment and the cell stays where it is.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the editor without calling PSetCellValue, so the typed value is
                ' dropped.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Up and Down commit the value, then send the arrow key to the grid so the
                ' selection moves one row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        ' The same Enter and Escape handling as Text2, but arrow keys are not caught, so they
        ' reach the combo box itself.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    Private Sub TDate2_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        ' The same Enter and Escape handling as the combo, so the date picker keeps its own arrow
        ' keys for changing the date.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' For F2, pEditGrid receives Chr(0).
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the cell directly above into the current cell; it needs RowIndex > 0
                ' because row 0 has nothing above it.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F8 Then     'F8
                ' F8 deletes the current row with no prompt, then totals grid 2 again.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move down and keeps Enter out of
                ' DG2_KeyPress and pEditGrid. The move is then done by hand with CCell.
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the grid handle the cell change before the handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Column mapping here matches the F4 branches of DG2_KeyDown.
        If e.RowIndex < 0 Or DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Grid 2 uses fixed colours instead of the configured Inv_Rec colours used by grid 1.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        ' The same row resolution as DG1_MouseDown, but for grid 2 rows, looked up in ACC_A, with
        ' MenuType 0.
        If DG2.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices02(46)
            MoveAC.Text = TInvoices02(47)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG2.Item(2, R).Value), "'", "''") & "'", "ACC_A", DS)
            ' T_UUID stays empty when no ACC_A row has this code. Unlike grid 1, tGroup is not set
            ' here.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString()
            DS.Clear()
            tCode = DG2.Item(2, R).Value
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' The menu needs a loaded number code (NumCode) and is blocked while OpenHistory is set.
        If NumCode = "" Or OpenHistory = True Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' Inv_Rec.TableType picks menu 0, 1 or 2. Any other value leaves MenuType and the
            ' EditAC text and enabled state as they were from the last menu shown.
            If Inv_Rec.TableType = 0 Then   'Menu
                MenuType = 0
                EditAC.Text = TInvoices02(46)
                MoveAC.Text = TInvoices02(47)
                EditAC.Enabled = Users_CheckL(2)
            ElseIf Inv_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Text = TInvoices02(50)
                MoveAC.Text = TInvoices02(51)
                EditAC.Enabled = Users_EmpChk(52)
            ElseIf Inv_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Text = TInvoices02(52)
                MoveAC.Text = TInvoices02(53)
                EditAC.Enabled = Users_EmpChk(62)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        ' Customer menu, MenuType 3: it needs NCustomer, and T_UUID becomes the customer key
        ' rather than a database lookup.
        If NCustomer = "" Or OpenHistory = True Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices02(54)
            MoveAC.Text = TInvoices02(55)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' Each MenuType sets its own slots in New_Edit, GSearch and Is_Save before opening the
        ' edit form. The indexes do not line up across the arrays; for example MenuType 3 uses
        ' New_Edit(1), GSearch(3) and Is_Save(1). Users_Check(10) chooses a modeless Show over a
        ' modal ShowDialog.
        On Error Resume Next
        If MenuType = 0 Then
            Dim FrmANE As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) = True Then
                FrmANE.Show(Me)
            Else
                FrmANE.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim FrmANE As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then
                FrmANE.Show(Me)
            Else
                FrmANE.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim FrmANE As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then
                FrmANE.Show(Me)
            Else
                FrmANE.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FrmANE As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then
                FrmANE.Show(Me)
            Else
                FrmANE.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FrmANE As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) = True Then
                FrmANE.Show(Me)
            Else
                FrmANE.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Menus 0, 1 and 2 share one form; 3 and 4 each have their own.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim FrmAAE1 As New FrmAAE11
            If Users_Check(10) = True Then
                FrmAAE1.Show(Me)
            Else
                FrmAAE1.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FrmAAE1 As New FrmAAE12
            If Users_Check(10) = True Then
                FrmAAE1.Show(Me)
            Else
                FrmAAE1.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FrmBAE4 As New FrmBAE44
            ' tColor and tGroup take the header codes CCode and SCode, replacing the tGroup set
            ' from the grid row in DG1_MouseDown.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) = True Then
                FrmBAE4.Show(Me)
            Else
                FrmBAE4.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        ' Prints the payment view of the current document UUID.
        Print_Invoice_Payment(UUID, 0)
    End Sub
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory = True Then Exit Sub
        Dim FrmSL0 As New FrmSLE00
        ' The selector form gets Inv_Rec.Shortcut2 through its Tag.
        FrmSL0.Tag = Inv_Rec.Shortcut2
        If FrmSL0.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' UUID is swapped to the chosen row's key only while Ref(1) runs, then put back from
            ' T_UUID, so the current document key is kept. T_UUID's earlier value is lost.
            T_UUID = UUID
            UUID = FrmSL0.DG.Item(0, FrmSL0.DG.CurrentRow.Index).Value
            Ref(1)
            UUID = T_UUID
            ' Every DG1 row is recomputed with Collect_Numbers before both grids are totalled
            ' again, so the totals use the refreshed row figures.
            For K As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, K, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            ' When the selector reports a last database, the main connection to DataName is made
            ' again.
            If FrmSL0.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
        FrmSL0.Dispose()
    End Sub
End Class
