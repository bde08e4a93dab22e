' Provides the keyboard, click and right-click handling for the DG2 grid and several labels, a
' prompt that turns a target net amount into the SolH adjustment, stepping through a list of
' record UUIDs, and renaming of label captions. The right-click handlers set MenuType, T_UUID and
' tCode and show PopMnu, and EditAC_Click and MoveAC_Click then read MenuType to decide which form
' to open, so they rely on a mouse-down having run first. FillDataSetAndView fills Id_Number, and
' the Move buttons step through its items and reload the card. Users_Check(10) decides throughout
' whether a child form opens modeless or modal.
Imports System.ComponentModel

Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        ' Any failing statement is skipped. For example, Enter on the last row asks for Rows(Index
        ' + 1), which does not exist, so the current cell stays where it is.
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' F2 passes Chr(0) as the key character, where KeyPress passes the typed character.
            pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' F4 in columns 2 and 3 opens the FrmAL01 lookup, and in columns 4 and 5 the FrmAL04
            ' lookup. The cell value goes in the first argument for the even column and in the
            ' second for the odd one.
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            ' The combo is filled from the ACC_X Note values before it is activated, and only then
            ' set to the cell's text.
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value ' Money Type
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            ' An empty date cell seeds the picker with the document date SDate.
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' Deleting a row changes the totals, so SumNumbers recalculates grid 2 right after the
            ' removal.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2, False)
            SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press also stops KeyPress, so Enter never reaches pEditGrid and
            ' the grid's own move-down does not run.
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            ' A result of -1 from CCell wraps the cursor to the next row, at the column CCell
            ' returns for -1.
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Header clicks have a row index below zero and are ignored. The column branches repeat
        ' the F4 cases of DG2_KeyDown, but without On Error Resume Next.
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
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then      'Money Type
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
        ' While bDoNotEdit is set, each click sends the last edited position (LastCol, LastRow) to
        ' PSetCellValue.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount <= 0 Then Exit Sub
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' The colours apply to the whole grid, so this assigns the same yellow and white row styles
    ''' again for each cell formatted.
    ''' </summary>
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory = True Then
            Exit Sub
        End If
        Dim hitRow As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 outside the data rows, so the current row is used then.
        If hitRow < 0 Then hitRow = DG2.CurrentRow.Index
        ' A row with an empty code column has no account, so no menu is shown.
        If DG2.Item(2, hitRow).Value = "" Then
            Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices08(41)
            MoveAC.Text = TInvoices08(42)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes are doubled so the code cannot break the SQL literal, and & "" turns a
            ' Nothing cell into an empty string.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, hitRow).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' If no account matches, T_UUID is left empty.
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            End If
            ' DS is a shared dataset, so it is cleared to leave no ACC_A rows behind for the next
            ' query.
            DS.Clear()
            tCode = DG2.Item(2, hitRow).Value
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' TableType 0, 1 or 2 chooses the captions, the permission and MenuType. For example,
            ' 1 gives MenuType 1, EditAC enabled by Users_EmpChk(52), and captions 43 and 44. Any
            ' other value leaves the earlier MenuType and captions in place.
            If Sum_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices08(41)
                MoveAC.Text = TInvoices08(42)
            ElseIf Sum_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TInvoices08(43)
                MoveAC.Text = TInvoices08(44)
            ElseIf Sum_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TInvoices08(45)
                MoveAC.Text = TInvoices08(46)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Here NumCode is used as T_UUID directly, while the grid menu looks the UUID up from
            ' ACC_A.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory = True Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices08(47)
            MoveAC.Text = TInvoices08(48)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 marks the customer menu, which MoveAC_Click sends to FrmAAA12.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each MenuType uses its own slots, reset before the form opens: 0 uses FrmANA01 with
        ' New_Edit(0), GSearch(0), Is_Save(0); 1 uses FrmANA02 with slots 4, 1, 4; 2 uses FrmANA03
        ' with 5, 2, 5; 3 uses FrmANA04 with 1, 3, 1.
        If MenuType = 0 Then
            Dim frm As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim frm As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim frm As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim frm As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Menu types 0 to 2 share FrmAAA11, and type 3 uses FrmAAA12. Any other value opens
        ' nothing.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim frm As New FrmAAA11
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim frm As New FrmAAA12
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' F_Date, tNoInv, T_UUID and tTPay are set before the modal FrmMoneyA opens, and its Tag
        ' names the ACC_D table.
        If NumQ <> 0 And OpenHistory = False Then
            Dim frm As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Sum_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            frm.Tag = "ACC_D"
            frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        If SolH.ReadOnly = False And Val(SolNet.Text) <> 0 Then
            ' These three fields are cleared first, so SolH ends up as the only adjustment; a
            ' cancel, zero or non-numeric entry gives 0 from Val and puts all three back.
            Dim OldDiscount As String = Discount.Text
            Dim OldSolH As String = SolH.Text
            Dim OldSolOther As String = SolOther.Text
            Discount.Text = 0
            SolH.Text = 0
            SolOther.Text = 0
            Dim Nam As Double
            Nam = Val(InputBox(LMessage(204), STitle, SolNet.Text))
            If Nam = 0 Then
                Discount.Text = OldDiscount
                SolH.Text = OldSolH
                SolOther.Text = OldSolOther
            Else
                Dim VAT As Double, NVAT As Double
                VAT = Val(MVAT.Text) * 100 / Val(SolNet.Text)
                NVAT = (Val(SolNet.Text) - Nam) * (VAT / 100)
                SolH.Text = Val(SolNet.Text) - Nam - NVAT
            End If
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next

        ' With no UUID or no stored query, the navigation panel is hidden and two controls shift
        ' 300 pixels to fill the space.
        If UUID <> "" And GSearch(18) <> "" Then
            ' Sorting is turned off so the items keep the order of the query rows. FindString does
            ' a prefix match and gives -1, meaning no selection, when nothing matches.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(18), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300 : TSaleE1.Left += 300
        End If
    End Sub

    Private Sub ShowPosition()
        ' The position is 1-based. For example, index 4 of 10 items shows "5  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        ' Ok is set only when a move happens. MoveLast sets it even on an empty list, where the
        ' index becomes -1.
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex -= 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex += 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        If Ok = True Then
            ' Check_For_Edit runs with the outgoing NumRec and NewEdit before UUID takes the newly
            ' selected item and Fill_Card reloads it.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(13)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown, Label15.MouseDown
        ' Each label's Tag holds the index of its caption in TInvoices08, which EditLabel_Click
        ' later edits.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim Nam As String
        Nam = TInvoices08(T_NumRec)
        Nam = InputBox(LMessage(36), STitle, Nam) 'Εισάγετε την Ονομασία
        ' A cancelled or blank entry returns an empty string and changes nothing.
        If Nam.Trim <> "" Then
            ' The caption is stored in the language column Note & xLang of the Invoices row with
            ' Number 8 and NumP T_NumRec.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & Replace(Nam.Trim, "'", "''") & "'", " Where [Number] = 8 And [NumP] = " & T_NumRec)
            ' List rows are matched on the old caption, so these updates must run before
            ' TInvoices08 is overwritten below. CodeInv 24 or 26 updates table 29, and 23 or 25
            ' updates table 30.
            If CodeInv = 24 Or CodeInv = 26 Then 'lines doc
                Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(Nam.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(Nam.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(Nam.Trim, "'", "''") & "'", " Where [Table_Number] = 29 And [Field_Caption1] = '" & Replace(TInvoices08(T_NumRec), "'", "''") & "'") '  For Lines Doc
            ElseIf CodeInv = 23 Or CodeInv = 25 Then 'lines doc
                Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(Nam.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(Nam.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(Nam.Trim, "'", "''") & "'", " Where [Table_Number] = 30 And [Field_Caption1] = '" & Replace(TInvoices08(T_NumRec), "'", "''") & "'") '  For Lines Doc
            End If
            TInvoices08(T_NumRec) = Nam.Trim
            C_Labels()
        End If
    End Sub
End Class
