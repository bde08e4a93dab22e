' Handles the user's actions on this form's account grid DG2 and on several labels and buttons:
' cell editing, lookups, row deletion, right-click menus, repricing, record navigation and caption
' editing. The F4 key and a double-click share one column dispatch: columns 2 to 5 open lookup
' forms, columns 6 and 7 fill ACombo2 before Activation_Item shows it, and column 9 loads TDate2.
' The right-click handlers set the shared MenuType, T_UUID and tCode before showing PopMnu, and
' EditAC_Click and MoveAC_Click read MenuType to choose the form to open, so a right-click must
' come before a menu choice. Handlers that change grid lines call SumNumbers for the affected grid
' and usually SomethingChanged. Record navigation moves the selection in Id_Number, which
' FillDataSetAndView fills, and then reloads the card.
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        ' With On Error Resume Next, a failing statement is skipped and the next one runs, so
        ' errors such as a missing current row end nothing early.
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' Chr(0) gives pEditGrid no typed character, unlike DG2_KeyPress, which passes the
            ' real key; the leading 2 tells the shared routine which grid to use.
            Call pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value of the same column from the row above into the current cell; the
            ' guard keeps row 0 from reading row -1.
            DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' The column 2 value goes in the first argument with an empty second one, and column 3
            ' uses the second position; columns 4 and 5 follow the same pattern for FrmAL04.
            Activation_FrmAL01(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            ' The combo is filled before it is shown and is then given the cell's current text, so
            ' it opens on the existing value.
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
            ' Column 7 uses the same combo editor as column 6, but its list comes from
            ' Read_SMoney.
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2(7, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
            ' The combo columns use a second argument of 1 and the date column uses 3.
            Activation_Item(2, 3)
            ' An empty date cell starts the picker at the form's SDate value.
            If DG2(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2(9, DG2.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            ' Totals for grid 2 are recalculated after the row is gone, and the change is then
            ' flagged.
            SumNumbers(2, False)
            SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ' SuppressKeyPress stops the grid's own Enter move, so CCell decides the target: if it
            ' returns -1, the cursor goes to the next row at the column CCell gives for -1;
            ' otherwise it stays on the row and moves to column i.
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents lets pending messages run, so the grid processes the move to the new
            ' current cell before the handler returns.
            Application.DoEvents()
        End If
    End Sub
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' This has no On Error handler; clicks on the header row (RowIndex -1) are ignored.
        If e.RowIndex < 0 Then Exit Sub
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
            If DG2(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2(9, DG2.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' When bDoNotEdit is set, any click first calls PSetCellValue for grid 2 at the stored
        ' LastCol and LastRow.
        If bDoNotEdit Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount <= 0 Then Exit Sub
        ' Every typed character goes to pEditGrid with the current column and row, so typing
        ' starts an edit.
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Both styles apply to the whole grid and are set again on each formatting event:
        ' non-alternating rows are yellow and alternating rows white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 outside any row, and the current row is then used instead.
        If R < 0 Then R = DG2.CurrentRow.Index
        ' A row with an empty column 2 gets no menu.
        If DG2(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices03(46)
            MoveAC.Text = TInvoices03(47)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 0 makes EditAC and MoveAC act on the account branch.
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The code is quoted with single quotes doubled; T_UUID is left empty if no account
            ' matches.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG2(2, R).Value), "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            End If
            ' Clearing DS leaves the shared dataset empty for the next Read_To_DataSet call.
            DS.Clear()
            ' tCode keeps the row's code so the form opened from the menu can read it.
            tCode = DG2(2, R).Value
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' The TableType choice sets the captions, the edit permission and MenuType; with any
            ' other TableType, MenuType keeps its previous value.
            If Inv_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Text = TInvoices03(46)
                MoveAC.Text = TInvoices03(47)
                EditAC.Enabled = Users_CheckL(2)
            ElseIf Inv_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Text = TInvoices03(50)
                MoveAC.Text = TInvoices03(51)
                EditAC.Enabled = Users_EmpChk(52)
            ElseIf Inv_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Text = TInvoices03(52)
                MoveAC.Text = TInvoices03(53)
                EditAC.Enabled = Users_EmpChk(62)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Here T_UUID is NumCode itself, with no database lookup.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices03(54)
            MoveAC.Text = TInvoices03(55)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 sends EditAC to FrmANA04 and MoveAC to FrmAAA12.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each type sets its own New_Edit, GSearch and Is_Save slots before opening; for example,
        ' type 1 uses New_Edit(4), GSearch(1) and Is_Save(4). Users_Check(10) chooses a modeless
        ' Show over a modal ShowDialog.
        If MenuType = 0 Then
            Dim FF As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim FF As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim FF As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FF As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FF As New FrmBNA1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share FrmAAA11; no arguments are passed, so the form can only read shared
        ' fields such as T_UUID and tCode.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim FF As New FrmAAA11
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FF As New FrmAAA12
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FF As New FrmBAA44
            ' Type 4 also passes CCode and SCode through the shared tColor and tGroup.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        Call Print_Invoice_Payment(UUID, 0)
    End Sub
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim FJob As New FrmSLA00
        ' On OK, UUID is briefly set to the id in column 0 of the chosen row so Ref(1) runs
        ' against it, then restored from T_UUID, which is overwritten as a side effect; every DG1
        ' line is then recalculated and both grids are summed.
        FJob.Tag = Inv_Rec.Shortcut1
        If FJob.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            T_UUID = UUID
            UUID = FJob.DG(0, FJob.DG.CurrentRow.Index).Value
            Call Ref(1)
            UUID = T_UUID
            For i As Integer = 0 To DG1.RowCount - 1
                Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
            ' GeneralConnection is called with DataName only when the chosen form's LastDataBase
            ' text is not empty.
            If FJob.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        If MsgBox(LMessage(223), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                Me.Cursor = Cursors.WaitCursor
                For i As Integer = 0 To .RowCount - 1
                    If .Item(2, i).Value <> "" Then
                        ' Only rows with a code in column 2 are repriced; column 11 receives the
                        ' Get_UPrice result, and Collect_Numbers then recalculates that row.
                        .Item(11, i).Value = Get_UPrice(.Item(2, i).Value, SCode.Text, .Item(9, i).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        Application.DoEvents()
                    End If
                Next
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
                Call SomethingChanged()
                Me.Cursor = Cursors.Default
            End With
        End If
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' This runs only for a stored record (NumRec not 0) outside history mode, and the values
        ' are passed through the shared fields set below.
        If NumRec <> 0 And OpenHistory = False Then
            Dim FF As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Inv_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            FF.Tag = "Stock_F"
            FF.ShowDialog(Me)
        End If
    End Sub
    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        ' The guard on SolNet also keeps the vatNum division below from dividing by zero.
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
        Dim OldDiscount As String = Discount.Text, OldSolH As String = SolH.Text, OldSolOther As String = SolOther.Text
        Discount.Text = 0 : SolH.Text = 0 : SolOther.Text = 0
        Dim HNet As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        ' A blank, cancelled or non-numeric entry gives 0 and puts the three fields above back.
        If HNet = 0 Then Discount.Text = OldDiscount : SolH.Text = OldSolH : SolOther.Text = OldSolOther : Exit Sub
        ' vatNum is MVAT as a percent of SolNet, and the amount cut from SolNet is split so its
        ' tax share comes off too; for example, SolNet 1150, MVAT 150 and HNet 920 give vatNum ≈
        ' 13.04, TVAT = 230 × 0.1304 = 30 and SolH = 1150 − 920 − 30 = 200.
        Dim vatNum As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        Dim TVAT As Double = (Val(SolNet.Text) - HNet) * (vatNum / 100)
        SolH.Text = Val(SolNet.Text) - HNet - TVAT
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(7) <> "" Then
            ' Turning sorting off keeps the ids in the order the GSearch(7) query returns them.
            Id_Number.Sorted = False
            Call Read_To_DataSet(GSearch(7), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and returns -1 when nothing matches, which leaves no
            ' item selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            ' With no id list, the navigation panel is hidden and both controls shift 300 pixels
            ' to the right.
            TSaleE2.Left += 300
            TSaleE1.Left += 300
        End If
    End Sub
    Private Sub ShowPosition()
        ' The position shown is 1-based: SelectedIndex 2 of 10 items gives "3  Of  10", and -1
        ' gives "0  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        ' One handler serves all four buttons, told apart by the late-bound sender.Name; Ok is
        ' true only when a move happened, although MoveLast sets it even when the list is empty.
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' UUID still holds the previous record when Check_For_Edit runs; only after that is
            ' UUID set to the new selection and the card filled.
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
            Call ShowPosition()
            NewEdit = New_Edit(7)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label4.MouseDown, Label2.MouseDown, Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown, Label15.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            ' The label's Tag is the index into TInvoices03 that EditLabel_Click edits.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim S As String
        S = TInvoices03(T_NumRec)
        S = InputBox(LMessage(36), STitle, S)
        ' A blank entry, including a cancelled dialog, changes nothing.
        If S.Trim <> "" Then
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & Replace(S.Trim, "'", "''") & "'", " Where [Number] = 3 And [NumP] = " & T_NumRec)
            ' The List update matches on the old caption, so it must run before TInvoices03 is
            ' overwritten; every value has its single quotes doubled.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(S.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(S.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(S.Trim, "'", "''") & "'", " Where [Table_Number] = 10 And [Field_Caption1] = '" & Replace(TInvoices03(T_NumRec), "'", "''") & "'")
            TInvoices03(T_NumRec) = S.Trim
            ' C_Labels runs after the array is updated, so the labels show the new caption.
            Call C_Labels()
        End If
    End Sub
End Class
