' Handles the invoice form's second grid, its right-click account menus, record navigation, a
' net-total adjustment and label renaming. Grid keys, double-clicks and right-clicks open lookup
' forms or in-place editors for the cell's column. Right-clicks fill shared fields (MenuType,
' T_UUID, tCode) that the EditAC and MoveAC click handlers read later, so a menu click acts on
' whatever the last right-click stored. Navigation walks the Id_Number list built by
' FillDataSetAndView, which must run before the Move buttons have anything to select.
Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        ' Errors in any branch below are passed over silently, so a failed lookup or move leaves
        ' the grid as it was.
        On Error Resume Next
        With DG2
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    ' Chr(0) starts editing with no typed character; DG2_KeyPress sends the same
                    ' routine the real key.
                    pEditGrid(2, Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    ' F3 copies the value from the cell directly above, so it is ignored on the
                    ' first row.
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Activation_FrmAL01(.Item(2, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 Then
                    Activation_FrmAL01("", .Item(3, .CurrentRow.Index).Value, 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Activation_FrmAL04(.Item(4, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Activation_FrmAL04("", .Item(5, .CurrentRow.Index).Value, 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    ' Columns 6 and 7 fill the shared ACombo2 list before showing it, then
                    ' preselect the cell's current text.
                    Read_Text(ACombo2, "ACC_X", "Note")
                    Activation_Item(2, 1)
                    ACombo2.Text = .Item(6, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 7 Then
                    Read_SMoney(ACombo2)
                    Activation_Item(2, 1)
                    ACombo2.Text = .Item(7, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 9 Then
                    Activation_Item(2, 3)
                    ' An empty date cell opens the picker at the form's own date instead of
                    ' failing to convert "".
                    If .Item(9, .CurrentRow.Index).Value = "" Then
                        TDate2.Value = SDate.Value
                    Else
                        TDate2.Value = .Item(9, .CurrentRow.Index).Value
                    End If
                ElseIf e.KeyCode = Keys.F8 Then
                    ' F8 deletes the row and then totals the grid again, so the sums never include
                    ' a removed row.
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SumNumbers(2, False)
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    e.SuppressKeyPress = True
                    ' CCell returns the next column to move to, or -1 when the row is done. In
                    ' that case the cursor goes to the next row at the column CCell(DG2, -1)
                    ' gives.
                    i = CCell(DG2, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Header clicks have RowIndex -1 and are ignored. The column branches match the F4 keys in
        ' DG2_KeyDown.
        If e.RowIndex < 0 Or DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2(9, DG2.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' While bDoNotEdit is set, a click first commits the value held for LastCol/LastRow.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Every formatting event sets the same colours: yellow rows, alternating with white.
        DG2.DefaultCellStyle.BackColor = System.Drawing.Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hitRow As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' A click below the last row uses the current row, so the menu still refers to a real row.
        If hitRow < 0 Then hitRow = DG2.CurrentRow.Index
        ' Rows with no account code in column 2 get no menu.
        If DG2.Item(2, hitRow).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices08(41)
            MoveAC.Text = TInvoices08(42)

            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Quotes in the code are doubled so the literal stays intact. The lookup turns the
            ' code into the account's UUID.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DG2.Item(2, hitRow).Value), "'", "''") & "'", "ACC_A", DS)
            ' If no account row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            ' Clearing DS empties the ACC_A table so the next read starts fresh.
            DS.Clear()
            tCode = DG2.Item(2, hitRow).Value
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' The menu captions and permission come from the table type. For any type other than
            ' 0, 1 or 2, MenuType keeps its previous value.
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
            ' Here the header's own NumCode is stored; it is not a looked-up UUID.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown

        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices08(47)
            MoveAC.Text = TInvoices08(48)

            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 marks a customer, which EditAC_Click and MoveAC_Click send to their own
            ' forms.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each menu type uses its own slot in New_Edit and Is_Save: 0→0, 1→4, 2→5, 3→1. GSearch
        ' uses slots 0 to 3.
        If MenuType = 0 Then
            Dim ChildForm As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' Users_Check(10) decides whether the editor opens modeless or modal.
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim ChildForm As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim ChildForm As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim ChildForm As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share one movement form; only customers (type 3) use FrmAAE12.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim ChildForm As New FrmAAE11
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim ChildForm As New FrmAAE12
            If Users_Check(10) Then ChildForm.Show(Me) Else ChildForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label21.Click
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' The shared fields below are set before the modal dialog opens so it can read them.
        If NumQ <> 0 And OpenHistory = False Then
            Dim ChildForm As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Sum_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            ChildForm.Tag = "ACC_D"
            ChildForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub SolNet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolNet.Click
        ' The Val(SolNet.Text) = 0 check also prevents a division by zero in HT below.
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        Dim HSol As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        ' Cancel returns an empty string, which Val turns into 0, so the routine puts the
        ' three fields back to their earlier values and exits.
        If HSol = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If
        ' يجب أن تكون نسبة الضريبة ثابتة, مهما تغيرت قيمة الفاتورة, ونحن نهملها
        ' والقيمة التي تريد إعداد فاتورة لها, تكون ناتجة عن ضريبة مضمنة 
        ' لذلك خصمنا الضريبة من الطرفين أولاً
        ' ثم استخرجناها
        Dim HT As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        ' HT is the VAT share of the net total as a percentage, and TV is that share of the
        ' reduction. Example: net 115, VAT 15 gives HT ≈ 13.04. Asking for 100 gives TV = 15 ×
        ' 0.1304 ≈ 1.96, so SolH ≈ 13.04 is the reduction without tax.
        Dim TV As Double = (Val(SolNet.Text) - HSol) * (HT / 100)
        SolH.Text = Val(SolNet.Text) - HSol - TV
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' GSearch(18) holds the query for the record list. Without it, or without a current UUID,
        ' the navigation panel is hidden.
        If UUID <> "" And GSearch(18) <> "" Then
            ' Sorting is turned off so the items keep the query's order, which MoveFirst_Click
            ' walks through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(18), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and picks the first item that starts with UUID.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            ' The two totals boxes shift right by 300 to take the space of the hidden panel.
            TSaleE2.Left += 300
            TSaleE1.Left += 300
        End If
    End Sub

    Private Sub ShowPosition()
        ' SelectedIndex is zero-based, so the third of ten items shows "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        ' One handler serves all four buttons and tells them apart by control name. Ok stays False
        ' when First, Previous or Next cannot move.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID still holds the record being left. Only after that
            ' are UUID and the card switched to the new selection.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(13)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown, Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown, Label15.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            ' Each label's Tag holds its index into TInvoices08; EditLabel_Click reads it back
            ' through T_NumRec.
            T_NumRec = CInt(sender.Tag)
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim ChVal As String
        ChVal = TInvoices08(T_NumRec)
        ChVal = InputBox(LMessage(36), STitle, ChVal)
        ' A cancelled or blank InputBox changes nothing.
        If ChVal.Trim <> "" Then
            Dim SafeVal As String = Replace(ChVal.Trim, "'", "''")
            ' The old caption is escaped before TInvoices08 is overwritten, because the List
            ' update matches rows by that old text.
            Dim SafeOld As String = Replace(TInvoices08(T_NumRec), "'", "''")
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SafeVal & "'", " Where [Number] = 8 And [NumP] = " & T_NumRec)
            ' Invoice codes 24 and 26 keep their captions in List table 129, and codes 23 and 25
            ' in table 130. Other codes update only the Invoices row.
            If CodeInv = 24 Or CodeInv = 26 Then
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeVal & "', [Field_Caption2] = '" & SafeVal & "', [Def_Field_Caption2] = '" & SafeVal & "'", " Where [Table_Number] = 129 And [Field_Caption1] = '" & SafeOld & "'")
            ElseIf CodeInv = 23 Or CodeInv = 25 Then
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeVal & "', [Field_Caption2] = '" & SafeVal & "', [Def_Field_Caption2] = '" & SafeVal & "'", " Where [Table_Number] = 130 And [Field_Caption1] = '" & SafeOld & "'")
            End If
            TInvoices08(T_NumRec) = ChVal.Trim
            ' C_Labels redraws the labels from the updated TInvoices08.
            C_Labels()
        End If
    End Sub
End Class
