' Handles mouse and keyboard events for the form's five grids. DG1 and DG2 react to the clicked
' column by opening a lookup form or by showing an in-place editor (ACombo1/ACombo2, Text2,
' TDate1/TDate2), chosen per column by Activation_Item. DG3 and DG4 open the selected row's record
' in another form. All five grids set their row colours. An edit starts through pEditGrid or
' Activation_Item and ends with PSetCellValue(grid, LastCol, LastRow) when a key or click leaves
' it; Escape instead clears bDoNotEdit and hides the editor. Right-clicks on DG1 and DG2 fill
' MenuType, T_UUID and tCode before PopMnu is used.
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

#Region "Check DG1"

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A negative RowIndex means the header row was double-clicked, so no cell action applies.
        If e.RowIndex < 0 Then Exit Sub
        ' The action depends on the column and on DG1_Type, which selects one of two column
        ' layouts (1 or 2). Several branches also need Users_Check(35). Branches are tested in
        ' order, so only the first match runs. Activation_Item(1, 1) goes with a filled combo list
        ' and Activation_Item(1, 3) with the date picker.
        If DG1.CurrentCell.ColumnIndex = 0 And DG1_Type = 1 Then
            Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 1 Then
            Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And DG1_Type = 1 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And DG1_Type = 1 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And DG1_Type = 1 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And DG1_Type = 1 And Not Users_Check(35) Then
            ' Mid keeps at most the first 30 characters of the reply, so a 40-character entry is
            ' stored as its first 30.
            Dim St As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            ' InputBox returns an empty string on Cancel. An empty reply therefore leaves the cell
            ' unchanged and does not move the cursor.
            If St <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = St
                ' After storing the value, the cursor moves within the same row to the column that
                ' CCell returns for the current one.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            Else
                Exit Sub
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 And DG1_Type = 1 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 11 And DG1_Type = 1 Then
            ' The price dialog opens only when the row has a value in column 2.
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then
                ' The dialog gets its context from shared fields, so they must be set before
                ' ShowDialog: gStr from column 2, gStr1 from column 9, and tCode, tSolM and tMoney
                ' from the header controls.
                Dim NewPrice As New FrmPriceA : gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value : tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
                If NewPrice.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' The chosen list text goes through CutS and then Val, so text with no leading
                    ' number is stored as 0.
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(NewPrice.List1.Text))
                    ' Sum_Qty is given the edited column and row, and SomethingChanged follows.
                    ' Both run only when the dialog returns OK.
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : SomethingChanged()
                End If
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv = 0 And DG1_Type = 1 Then
            Activation_Item(1, 3)
            ' An empty cell seeds the picker with SDate. A filled cell seeds it with its own
            ' value.
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv = 0 And DG1_Type = 1 Then
            Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 2 Then
            Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 2 Then
            Read_Text(ACombo1, "Stock_G", "Type") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an editor is open (bDoNotEdit), a click on another cell first hands the pending
        ' position LastCol/LastRow to PSetCellValue.
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' CurrentCell does not exist on an empty grid, so the typed key is forwarded to pEditGrid
        ' only when there are rows.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 is read at fixed offsets 0, 5 and 10, three characters each. For example, "255,
        ' 128, 064" gives red 255, green 128 and blue 64. These grid-wide styles are assigned
        ' again on every formatting call.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Con_Rec.Color1.Substring(0, 3)), CInt(Con_Rec.Color1.Substring(5, 3)), CInt(Con_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Con_Rec.Color2.Substring(0, 3)), CInt(Con_Rec.Color2.Substring(5, 3)), CInt(Con_Rec.Color2.Substring(10, 3)))
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG1.MouseDown
        ' With On Error Resume Next, any failing statement below is skipped rather than raised,
        ' for example when no current row exists.
        On Error Resume Next
        If DG1_Type <> 1 Then Exit Sub
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        ' HitTest gives -1 when the pointer is not over a row. In that case the current row is
        ' used instead.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows with no value in column 2 get no menu.
        If DG1.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices11(35)
            MoveAC.Text = TInvoices11(36)
            ' The menu labels come from TInvoices11 entries 35 and 36. Each item is enabled by its
            ' own permission (12 and 161).
            EditAC.Enabled = Users_CheckL(12) : MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4 : PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled before going into the SQL literal, so O'Neil
            ' is sent as O''Neil.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' When no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' DS.Clear empties the loaded table so the next lookup starts fresh. The row's code
            ' and group are left in tCode and tGroup.
            DS.Clear() : tCode = DG1.Item(2, R).Value : tGroup = DG1.Item(1, R).Value
        End If
    End Sub
#End Region

#Region "Check DG2"
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            ' Enter writes the pending value back and returns focus to DG2. A CCell result of -1
            ' moves to the next row, at the column given by CCell(DG2, -1). On the last row that
            ' row lookup fails, and On Error Resume Next leaves the current cell where it is.
            Case Keys.Enter : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)

            ' Escape hides the editor without calling PSetCellValue, so the typed text is dropped.
            Case Keys.Escape : bDoNotEdit = False : Text2.Visible = False : DG2.Focus()

            ' The value is saved before the arrow key is replayed to the focused grid, which then
            ' moves the selection one row.
            Case Keys.Up : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")

            Case Keys.Down : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")

        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Same Enter navigation as Text2: write back, refocus DG2, then move to the next
            ' column or wrap to the next row.
            Case Keys.Enter : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)

            Case Keys.Escape : bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' The date editor follows the same write-back and navigation cycle as the other DG2
            ' editors.
            Case Keys.Enter : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)

            Case Keys.Escape : bDoNotEdit = False : TDate2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' F2 starts an edit on the current cell with Chr(0), meaning no typed character. Typed
            ' keys come through DG2_KeyPress instead.
            pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the same column in the row above, so it needs a row index
            ' above 0. Sums are then recomputed and the form is marked changed.
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value : SumNumbers(2, False) : SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            ' An empty date cell seeds the picker with SDate, as in DG1.
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row, then recomputes the sums and marks the form changed.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index) : SumNumbers(2, False) : SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling, which would move down a row.
            ' Navigation then follows the CCell order used by the editors.
            e.SuppressKeyPress = True : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents lets the new current cell be processed before the handler returns.
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ' Columns 2 and 3 both open FrmAL01, with the cell value as the first or second argument.
        ' Columns 4 and 5 do the same with FrmAL04.
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' Same as DG1: a click while an editor is open hands LastCol/LastRow to PSetCellValue.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        ' Unlike DG1, there is no layout check here; only empty grids and OpenHistory block the
        ' menu.
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Labels come from TInvoices11 entries 33 and 34, and permissions 2 and 153 enable the
            ' two items. MenuType is set to 0.
            EditAC.Text = TInvoices11(33) : MoveAC.Text = TInvoices11(34) : EditAC.Enabled = Users_CheckL(2) : MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0 : PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The lookup targets ACC_A by the column 2 code, with quotes doubled as in DG1.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' When no ACC_A row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear() : tCode = DG2.Item(2, R).Value
        End If
    End Sub
#End Region

#Region "Check DG3"
    Private Sub DG3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG3.KeyDown
        On Error Resume Next
        ' Enter is suppressed so the grid does not move down; the current row's record opens
        ' instead.
        If e.KeyCode = Keys.Enter And DG3.RowCount > 0 Then e.SuppressKeyPress = True : Open_Invoices_From_DG3(DG3.CurrentRow.Index)
    End Sub
    Private Sub DG3_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG3.CellDoubleClick
        ' Header double-clicks (negative RowIndex) and empty grids open nothing.
        If e.RowIndex >= 0 And DG3.RowCount > 0 Then Open_Invoices_From_DG3(DG3.CurrentRow.Index)
    End Sub

    Private Sub DG3_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting
        DG3.DefaultCellStyle.BackColor = Color.LightGreen
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Open_Invoices_From_DG3(ByVal Row As Integer)
        On Error Resume Next
        If OpenHistory Then Exit Sub
        ' The row supplies tNoInv from column 2, T_UUID from column 0 and tCodeInv from column 9.
        ' Val turns non-numeric text into 0.
        tNoInv = DG3.Item(2, Row).Value : T_UUID = DG3.Item(0, Row).Value : tCodeInv = Val(DG3.Item(9, Row).Value)
        ' The form depends on the code: 26 opens FrmSNA50, 27 or more opens FrmSNA63, and 0 from
        ' non-numeric text also opens FrmSNA50.
        If tCodeInv < 27 Then
            Dim F As New FrmSNA50
            F.CoUUID = UUID
            ' When column 10 names a different data set than DataName, the form is tagged "Freeze"
            ' and the connection is switched before the dialog opens.
            If DG3.Item(10, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG3.Item(10, Row).Value, False)
            End If
            ' Is_Save(17) is cleared before the dialog so that, afterwards, it shows only whether
            ' this dialog saved. New_Edit(17) comes from permission 112.
            Is_Save(17) = False : New_Edit(17) = Users_CheckL(112) : GSearch(13) = "" : F.ShowDialog(Me)
            ' The connection is switched back to DataName only after the dialog closes.
            If DG3.Item(10, Row).Value <> DataName Then
                Call GeneralConnection(DataName, False)
            End If
            ' The grids are refreshed through Ref(3) only when the dialog saved.
            If Is_Save(17) Then Ref(3)
        Else
            Dim F As New FrmSNA63
            F.CoUUID = UUID
            If DG3.Item(10, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG3.Item(10, Row).Value, False)
            End If
            ' This path uses slot 19 and permission 122, with the same reset, show, restore and
            ' refresh order as the FrmSNA50 path.
            Is_Save(19) = False : New_Edit(19) = Users_CheckL(122) : GSearch(19) = ""
            F.ShowDialog(Me)
            If DG3.Item(10, Row).Value <> DataName Then
                Call GeneralConnection(DataName, False)
            End If
            If Is_Save(19) Then Ref(3)
        End If
    End Sub

#End Region

#Region "Cehck DG4"
    Private Sub DG4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG4.KeyDown
        On Error Resume Next
        ' Same pattern as DG3: Enter is suppressed and the current row index goes to
        ' Open_Invoices_From_DG4.
        If e.KeyCode = Keys.Enter And DG4.RowCount > 0 Then e.SuppressKeyPress = True : Open_Invoices_From_DG4(DG4.CurrentRow.Index)
    End Sub
    Private Sub DG4_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG4.CellDoubleClick
        If e.RowIndex >= 0 And DG4.RowCount > 0 Then Open_Invoices_From_DG4(DG4.CurrentRow.Index)
    End Sub

    Private Sub DG4_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG4.CellFormatting
        ' DG4 uses fixed colours: pale turquoise, alternating with white.
        DG4.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG4.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region "Check DG5"
    Private Sub DG5_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG5.CellFormatting
        ' DG5 reacts to formatting only, with yellow and white rows like DG2.
        DG5.DefaultCellStyle.BackColor = Color.Yellow
        DG5.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

End Class
