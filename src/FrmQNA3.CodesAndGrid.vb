' Handles the account code fields, lookup dialogs, context menus, entry grid and record navigation
' of a voucher form. Code boxes resolve accounts. Typing a customer code queries ACC_B into the
' shared DS and fills the name, a balance label and NCustomer. F4 opens a pick dialog whose chosen
' code is written back into the box. Right-clicking a label stores MenuType, T_UUID and tCode,
' which EditAC_Click and MoveAC_Click read later. The grid DG is edited through the overlays Text1
' and ACombo1, which commit with PSetCellValue and move with CCell. The navigation buttons walk
' the UUID list loaded by FillDataSetAndView and reload the record with Fill_Card.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every change to CCode, including codes written back by the F4 dialog, so the
    ''' customer details always follow the box's content.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next

        ' An empty code clears the customer name, balance label and NCustomer, and skips the
        ' query.
        If CCode.Text = "" Then
            Customer.Text = ""
            Label14.Text = ""
            NCustomer = ""
            Return
        End If

        ' The two queries differ only in how the NoName flag is written: a bare boolean when
        ' DatabaseType is 1, a quoted string otherwise. Doubling single quotes turns a code such
        ' as A'B into the literal 'A''B'.
        If DatabaseType = 1 Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
        Else
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
        End If

        ' Only the first matching row is used. NCustomer keeps its UUID, which Label11's menu
        ' later passes on as T_UUID.
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            ' Logically this is permission 80 Or an Addr6 that is empty or equal to
            ' Users_PartName. In those cases Rased and SRased are shown side by side; otherwise
            ' the balance label is blanked.
            If Users_EmpChk(80) Or (Not Users_EmpChk(80) And (DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString = "" Or DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString = Users_PartName)) Then
                Label14.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Else
                Label14.Text = ""
            End If

            ' RMoney fills SCode only while NumCode is empty, so a second account that is already
            ' resolved is not replaced.
            If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then
                SCode.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            End If
        Else
            Customer.Text = ""
            Label14.Text = ""
            NCustomer = ""
        End If
        ' The ACC_B rows are cleared after use, so the shared DS keeps nothing from this lookup.
        DS.Tables("ACC_B").Clear()
    End Sub

    Private Sub CodeD_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next

        ' Enter tabs onward once the account name is resolved. With an empty name, Enter acts like
        ' F4 and opens the pick list, if Users_CheckL(1) holds and OpenHistory is off.
        If e.KeyCode = Keys.Enter And SNameD.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And SNameD.Text = "")) And Users_CheckL(1) And OpenHistory = False Then
            Dim Frm As New FrmALA01
            ' tCode and tName hand the current code and name to the dialog. A result of 1 or 6
            ' (DialogResult OK or Yes) takes column 1 of the dialog's current row as the new code.
            tCode = CodeD.Text : tName = SNameD.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CodeD.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Return And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Cash_Rec.TableType = 0 And OpenHistory = False Then
            Dim Frm As New FrmALA01
            tCode = SCode.Text : tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value

        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Cash_Rec.TableType = 1 And OpenHistory = False Then
            Dim Frm As New FrmALA02
            tCode = SCode.Text : tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value

        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Cash_Rec.TableType = 2 And OpenHistory = False Then
            Dim Frm As New FrmALA03
            tCode = SCode.Text : tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CodeH_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeH.KeyDown
        On Error Resume Next

        ' Only F4 is handled here, so Enter neither tabs nor opens the list.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            Dim Frm As New FrmALA01
            tCode = CodeH.Text : tName = NameH.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CodeH.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        ' Enter always tabs. F4 opens the customer list FrmALA04 under permission 71, and writing
        ' CCode.Text raises CCode_TextChanged, which reloads the customer.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And OpenHistory = False Then
            Dim Frm As New FrmALA04
            tCode = CCode.Text : tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub D_SolM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles D_SolM.SelectedIndexChanged
        ' Each payment method index sets a default CodeD from Cash_Rec and relabels Label20 and
        ' Label21. Indexes 0, 2 and 4 prefer the user's own box or bank code when one is set.
        ' Indexes 2 and 4 both use Code3 but show different captions. If the matching Cash_Rec
        ' code is empty, nothing changes.
        If D_SolM.SelectedIndex = 0 And Cash_Rec.Code1 <> "" Then
            If Users_CPOSBox = "" Then CodeD.Text = Cash_Rec.Code1 Else CodeD.Text = Users_CPOSBox
            Label20.Text = TVoucher03(11) & " : " : Label21.Text = TVoucher03(35) & " : "
        ElseIf D_SolM.SelectedIndex = 1 And Cash_Rec.Code2 <> "" Then
            CodeD.Text = Cash_Rec.Code2
            Label20.Text = TVoucher03(11) & " : " : Label21.Text = TVoucher03(35) & " : "
        ElseIf D_SolM.SelectedIndex = 2 And Cash_Rec.Code3 <> "" Then
            If Users_CPOSBank = "" Then CodeD.Text = Cash_Rec.Code3 Else CodeD.Text = Users_CPOSBank
            Label20.Text = TAdditional09(28) & " : " : Label21.Text = TAdditional09(30) & " : "
        ElseIf D_SolM.SelectedIndex = 3 And Cash_Rec.Code4 <> "" Then
            CodeD.Text = Cash_Rec.Code4
            Label20.Text = TAdditional09(34) & " : " : Label21.Text = TAdditional09(36) & " : "
        ElseIf D_SolM.SelectedIndex = 4 And Cash_Rec.Code3 <> "" Then
            If Users_CPOSBank = "" Then CodeD.Text = Cash_Rec.Code3 Else CodeD.Text = Users_CPOSBank
            Label20.Text = TAdditional09(40) & " : " : Label21.Text = TAdditional09(42) & " : "
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the overlay's value into cell (LastCol, LastRow), returns focus to
                ' the grid and moves to the next column that CCell reports.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' A result of -1 means no further column on this row. The cursor then goes to the
                ' column CCell returns for -1 on the next row, and an empty column 4 there is
                ' copied from the row above.
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the overlay without calling PSetCellValue, so the typed value is
                ' dropped.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then replay the arrow key on the grid so the selected
                ' row moves.
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Mirrors Text1's Enter and Escape handling. Arrow keys are left to the combo itself.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' With no rows there is no current cell, so every key is ignored.
        If DG.RowCount = 0 Then Exit Sub

        If e.KeyCode = Keys.F2 Then
            ' F2 opens an edit of the current cell, passing Chr(0) in place of a typed character.
            pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the cell above. Row 0 is excluded because it has no row
            ' above.
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value

        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            ' In column 0, F4 fills the overlay combo through Read_SNoInv and preselects the
            ' cell's current value.
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1) : ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            ' Val turns an empty or non-numeric column 8 into 0. Values 0 and 2 open
            ' Activation_FrmSL1, 1 opens Activation_FrmQL5, and any other value does nothing.
            Select Case Val(DG.Item(8, DG.CurrentRow.Index).Value)
                Case 0, 2 : Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
                Case 1 : Activation_FrmQL5(DG.Item(1, DG.CurrentRow.Index).Value, 0)
            End Select

        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            ' In column 4, the combo list comes from the Note field of ACC_X.
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1) : ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 copies rows. F6 and F7 recompute totals and mark the form changed only when the
            ' cut or paste reports True.
            Cmd_Copy_Q3(DG, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_Q3(DG, SDate) = True Then SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_Q3(DG, False) = True Then SumNumbers() : SomethingChanged()

        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row unconditionally and then recomputes totals.
            DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : SomethingChanged()

        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press stops the grid's own Enter move, so only the CCell
            ' navigation below applies.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-clicking gives the same column actions as F4, guarded against an empty grid or a
        ' missing current cell.
        If DG.RowCount = 0 OrElse DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1) : ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value

        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Select Case Val(DG.Item(8, DG.CurrentRow.Index).Value)
                Case 0, 2 : Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
                Case 1 : Activation_FrmQL5(DG.Item(1, DG.CurrentRow.Index).Value, 0)
            End Select

        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1) : ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking while an overlay edit is pending (bDoNotEdit True) commits that value before
        ' the grid moves on.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Each typed character is passed to pEditGrid for the current cell.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the row colours, light green alternating with white. This runs on every cell format
        ' event.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        ' The menu appears only for a resolved account and never while viewing history.
        If ND = "" Or OpenHistory = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher03(36)
            MoveAC.Text = TVoucher03(37)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' MenuType 0 marks the first account. Label10 picks 0, 1 or 2 from Cash_Rec.TableType,
            ' and Label11 uses 3.
            MenuType = 0
            T_UUID = ND : tCode = CodeD.Text
        End If
    End Sub

    Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
        If NumCode = "" Or OpenHistory = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            ' Each table type has its own edit permission and captions. Moving is gated by
            ' permission 153 for every type.
            If Cash_Rec.TableType = 0 Then
                MenuType = 0 : EditAC.Enabled = Users_CheckL(2) : EditAC.Text = TVoucher03(36) : MoveAC.Text = TVoucher03(37)
            ElseIf Cash_Rec.TableType = 1 Then
                MenuType = 1 : EditAC.Enabled = Users_EmpChk(52) : EditAC.Text = TVoucher03(38) : MoveAC.Text = TVoucher03(39)
            ElseIf Cash_Rec.TableType = 2 Then
                MenuType = 2 : EditAC.Enabled = Users_EmpChk(62) : EditAC.Text = TVoucher03(40) : MoveAC.Text = TVoucher03(41)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode : tCode = SCode.Text
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NCustomer = "" Or OpenHistory = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            EditAC.Text = TVoucher03(42)
            MoveAC.Text = TVoucher03(43)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer : tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each MenuType opens its own edit form, after resetting its New_Edit, GSearch and Is_Save
        ' slots. For example, type 1 uses New_Edit(4), GSearch(1) and Is_Save(4). Users_Check(10)
        ' chooses a modeless Show over a modal ShowDialog.
        If MenuType = 0 Then
            Dim Frm As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        ElseIf MenuType = 1 Then
            Dim Frm As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = "" : Is_Save(4) = False
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        ElseIf MenuType = 2 Then
            Dim Frm As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = "" : Is_Save(5) = False
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        ElseIf MenuType = 3 Then
            Dim Frm As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = "" : Is_Save(1) = False
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Account types 0 to 2 share FrmAAA11, while customer type 3 uses FrmAAA12.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim Frm As New FrmAAA11
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)

        ElseIf MenuType = 3 Then
            Dim Frm As New FrmAAA12
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        ' Opens only for a record with a non-zero NumRec outside history. The date, Shortcut1,
        ' UUID and SNumRec text reach FrmMoneyA through shared variables, and Tag names the table
        ' ACC_D.
        If NumRec <> 0 And OpenHistory = False Then
            Dim Frm As New FrmMoneyA
            F_Date = SDate.Value : tNoInv = Cash_Rec.Shortcut1 : T_UUID = UUID : tTPay = SNumRec.Text
            Frm.Tag = "ACC_D" : Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Needs both a current UUID and a stored query in GSearch(10). Without either, the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(10) <> "" Then
            ' Sorting is turned off so the list keeps the query's row order, which the Move
            ' buttons then follow.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(10), "ACC_D_E", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_D_E").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString returns -1 when the UUID is not listed, which leaves no item selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' DS.Clear empties every table in DS, not just ACC_D_E.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' SelectedIndex is zero-based, so the first item reads "1  Of  n" and no selection reads
        ' "0  Of  n".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MovePrevious.Click, MoveLast.Click
        Ok = False
        ' One handler serves all four buttons and tells them apart by control Name. Previous and
        ' Next set Ok only when the index can move, First only when the list has entries. Last
        ' always does.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        If Ok = True Then
            ' Check_For_Edit runs while UUID still names the record being left. After that the
            ' position text, edit mode and UUID are updated, and Fill_Card loads the newly
            ' selected record.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
            ShowPosition() : NewEdit = New_Edit(12) : UUID = Id_Number.Text : Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label7.MouseDown, Label15.MouseDown, Label17.MouseDown, Label18.MouseDown, Label20.MouseDown, Label21.MouseDown, Label22.MouseDown, Label24.MouseDown, Label25.MouseDown, Label28.MouseDown
        ' Right-clicking any of these labels with permission 0 opens CMnu, passing the label's Tag
        ' as T_NumRec.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then T_NumRec = sender.Tag : CMnu.Show(MousePosition.X, MousePosition.Y)
    End Sub

End Class
