' Handles the voucher form's account and customer code boxes, keyboard editing of the line grid,
' right-click menus for the chosen accounts, and stepping between records. Typing a customer code
' queries ACC_B and fills the name and balance label. F4 on a code box opens a picker dialog, and
' the value in column 1 of the picker's current row is written back to the box. Shared variables
' such as tCode, tName, T_UUID and MenuType are set before a dialog or menu opens and are read by
' it or by its click handlers. For navigation, FillDataSetAndView loads a list of UUIDs, and the
' move buttons change the selection and reload the card.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmQNE3
    Inherits Form

    ''' <summary>
    ''' Runs on every change to CCode. A code with no match, or an empty box, clears Customer,
    ''' Label14 and NCustomer, so no earlier customer stays linked.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If Not CCode.Text = "" Then
            ' DatabaseType 1 compares NoName with the Boolean literal False, and other database
            ' types compare it with the string 'False'. Single quotes are doubled, so a code typed
            ' as A'1 is sent as the literal 'A''1'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Only the first matching row is used.
                NCustomer = DS.Tables("ACC_B").Rows(0)!UUID.ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)!Name.ToString
                ' And binds tighter than Or, so this reads A Or (Not A And (...)). For example,
                ' with Users_EmpChk(80) false, Addr6 = "X" and Users_PartName = "Y", the balance
                ' label is blanked.
                If Users_EmpChk(80) Or Not Users_EmpChk(80) And (DS.Tables("ACC_B").Rows(0)!Addr6.ToString = "" Or DS.Tables("ACC_B").Rows(0)!Addr6.ToString = Users_PartName) Then
                    Label14.Text = DS.Tables("ACC_B").Rows(0)!Rased.ToString & " " & DS.Tables("ACC_B").Rows(0)!SRasedE.ToString
                Else
                    Label14.Text = ""
                End If

                ' RMoney is copied into SCode only while NumCode is empty, so an account that is
                ' already chosen is not replaced.
                If DS.Tables("ACC_B").Rows(0)!RMoney.ToString <> "" And NumCode = "" Then
                    SCode.Text = DS.Tables("ACC_B").Rows(0)!RMoney.ToString
                End If
            Else
                Customer.Text = ""
                Label14.Text = ""
                NCustomer = ""
            End If
            ' Emptied after reading, so the shared table holds no rows from this lookup when the
            ' next one runs.
            DS.Tables("ACC_B").Clear()

        Else
            Customer.Text = ""
            Label14.Text = ""
            NCustomer = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on only when a name is already shown. F4, or Enter on an unresolved code, opens
    ''' the FrmALE01 picker.
    ''' </summary>
    Private Sub CodeD_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And SNameD.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And SNameD.Text = "") And Users_CheckL(1) And Not OpenHistory Then
            Dim TmpFrm As New FrmALE01
            ' The picker receives the current code and name through the shared tCode and tName
            ' variables, which are set before ShowDialog.
            tCode = CodeD.Text
            tName = SNameD.Text
            i = TmpFrm.ShowDialog(Me)
            ' 1 and 6 are DialogResult.OK and DialogResult.Yes. Any other result leaves the box
            ' unchanged.
            If i = 1 Or i = 6 Then CodeD.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' The picker depends on Cash_Rec.TableType: 0 opens FrmALE01, 1 opens FrmALE02 and 2 opens
    ''' FrmALE03, each behind its own permission check. With any other type, or without the
    ''' permission, the key does nothing.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_CheckL(1) And Cash_Rec.TableType = 0 And Not OpenHistory Then
            Dim TmpFrm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = TmpFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(51) And Cash_Rec.TableType = 1 And Not OpenHistory Then
            Dim TmpFrm As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = TmpFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(61) And Cash_Rec.TableType = 2 And Not OpenHistory Then
            Dim TmpFrm As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = TmpFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Responds to F4 only. Enter is not handled here.
    ''' </summary>
    Private Sub CodeH_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeH.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim TmpFrm As New FrmALE01
            tCode = CodeH.Text
            tName = NameH.Text
            i = TmpFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CodeH.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Enter always moves on. Setting CCode.Text from the picker raises CCode_TextChanged, which
    ''' then looks up the chosen customer.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim TmpFrm As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = TmpFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = TmpFrm.DG(1, TmpFrm.DG.CurrentRow.Index).Value
        End If
    End Sub


    ''' <summary>
    ''' Selects the default account code and the caption texts for payment method indexes 0 to 4.
    ''' Indexes 0 and 2 prefer the user's Users_CPOSBox or Users_CPOSBank override when it is set.
    ''' Indexes 2 and 4 both draw on Code3. If the matching Cash_Rec code is empty, nothing changes,
    ''' labels included.
    ''' </summary>
    Private Sub D_SolM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles D_SolM.SelectedIndexChanged
        If D_SolM.SelectedIndex = 0 And Cash_Rec.Code1 <> "" Then
            If Users_CPOSBox = "" Then
                CodeD.Text = Cash_Rec.Code1
            Else
                CodeD.Text = Users_CPOSBox
            End If
            Label20.Text = TVoucher03(11) & " : "
            Label21.Text = TVoucher03(35) & " : "
        ElseIf D_SolM.SelectedIndex = 1 And Cash_Rec.Code2 <> "" Then
            CodeD.Text = Cash_Rec.Code2
            Label20.Text = TVoucher03(11) & " : "
            Label21.Text = TVoucher03(35) & " : "
        ElseIf D_SolM.SelectedIndex = 2 And Cash_Rec.Code3 <> "" Then
            If Users_CPOSBank = "" Then
                CodeD.Text = Cash_Rec.Code3
            Else
                CodeD.Text = Users_CPOSBank
            End If
            Label20.Text = TAdditional09(28) & " : "
            Label21.Text = TAdditional09(30) & " : "
        ElseIf D_SolM.SelectedIndex = 3 And Cash_Rec.Code4 <> "" Then
            CodeD.Text = Cash_Rec.Code4
            Label20.Text = TAdditional09(34) & " : "
            Label21.Text = TAdditional09(36) & " : "
        ElseIf D_SolM.SelectedIndex = 4 And Cash_Rec.Code3 <> "" Then
            If Users_CPOSBank = "" Then
                CodeD.Text = Cash_Rec.Code3
            Else
                CodeD.Text = Users_CPOSBank
            End If
            Label20.Text = TAdditional09(40) & " : "
            Label21.Text = TAdditional09(42) & " : "
        End If
    End Sub

#Region "DG"

    ''' <summary>
    ''' Enter commits the editor's value to the cell at LastCol, LastRow and then moves on. When
    ''' CCell gives -1, the cursor goes to the next row at column CCell(DG, -1). For example,
    ''' finishing the last editable cell of row 2 lands on row 3, and a blank column 4 there takes
    ''' row 2's value.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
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
            ' Escape hides the editor without committing, so the cell keeps its old value.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit first, then return focus to the grid and replay the arrow key
            ' there so the grid moves the row.
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Works the same way as Text1_KeyDown for Enter and Escape. Up and Down are not intercepted,
    ''' so the combo keeps them.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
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
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Every key action needs at least one row, because the grid's CurrentCell and CurrentRow are
    ''' used throughout.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(0) starts editing the current cell with no typed character.
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                ' On column 0, the combo is filled through Read_SNoInv and shown as the editor,
                ' preset to the cell's value.
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                Activation_Item(1)
                ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                ' Column 8 of the row selects the card that opens: 0 or 2 opens Activation_FrmSL1
                ' and 1 opens Activation_FrmQL5. Any other value does nothing.
                Select Case Val(DG(8, DG.CurrentRow.Index).Value)
                    Case 0, 2
                        Activation_FrmSL1(DG(1, DG.CurrentRow.Index).Value, 0)
                    Case 1
                        Activation_FrmQL5(DG(1, DG.CurrentRow.Index).Value, 0)
                End Select
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                ' On column 4, the combo offers the Note values from ACC_X.
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = DG(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_Q3(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste recompute totals and flag a change only when the command reports
                ' success. Copy changes no data, so it does neither.
                If Cmd_Cut_Q3(DG, SDate) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_Q3(DG, False) Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row with no prompt, then recomputes totals.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling and stops
                ' DG_KeyPress from starting an edit with the Enter character. The move below then
                ' follows the same rule as in the editors.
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
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' This handler has no error trap, so it exits early on an empty grid or when no cell is
        ' current.
        If DG.RowCount = 0 OrElse DG.CurrentCell Is Nothing Then Exit Sub
        ' Mirrors the F4 actions of DG_KeyDown for columns 0, 1 and 4.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1)
            ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Select Case Val(DG(8, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG(1, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG(1, DG.CurrentRow.Index).Value, 0)
            End Select
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG(4, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' When an editor is still open, clicking another cell first commits the pending value to
        ' the cell where editing began.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Any typed character starts editing the current cell, with that character passed on to
        ' pEditGrid.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the grid-wide row colours, light green with white on alternate rows. It runs again
        ' on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

#End Region
  
    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        ' The menu is offered only for a resolved ND and not while OpenHistory is set.
        If ND = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher03(36)
            MoveAC.Text = TVoucher03(37)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The menu's click handlers run after Show returns, so assigning MenuType, T_UUID and
            ' tCode after Show still reaches them.
            MenuType = 0
            T_UUID = ND
            tCode = CodeD.Text
        End If
    End Sub

    Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub

        If e.Button = MouseButtons.Right Then
            ' MenuType follows Cash_Rec.TableType (0, 1 or 2). It decides which editor form
            ' EditAC_Click opens and which movement form MoveAC_Click opens.
            If Cash_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TVoucher03(36)
                MoveAC.Text = TVoucher03(37)
            ElseIf Cash_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TVoucher03(38)
                MoveAC.Text = TVoucher03(39)
            ElseIf Cash_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TVoucher03(40)
                MoveAC.Text = TVoucher03(41)
            End If

            MoveAC.Enabled = Users_CheckL(153)

            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' Customer menu. MenuType 3 routes EditAC to FrmANE04 and MoveAC to FrmAAE12.
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TVoucher03(42)
            MoveAC.Text = TVoucher03(43)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' Each MenuType writes its own slots in New_Edit, GSearch and Is_Save before opening its
        ' editor: type 0 uses 0, 0, 0; type 1 uses 4, 1, 4; type 2 uses 5, 2, 5; type 3 uses 1, 3,
        ' 1. Users_Check(10) chooses between modeless Show and modal ShowDialog.
        On Error Resume Next
        If MenuType = 0 Then
            Dim TmpFrm As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim TmpFrm As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim TmpFrm As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TmpFrm As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share one movement form, and type 3 has its own.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim TmpFrm As New FrmAAE11
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TmpFrm As New FrmAAE12
            If Users_Check(10) Then
                TmpFrm.Show(Me)
            Else
                TmpFrm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        ' Opens only for a record that has a number and when OpenHistory is not set. The record's
        ' date, Shortcut2, UUID and SNumRec text reach FrmMoneyE through shared variables, and the
        ' Tag names the table.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim TmpForm As New FrmMoneyE
        F_Date = SDate.Value
        tNoInv = Cash_Rec.Shortcut2
        T_UUID = UUID
        tTPay = SNumRec.Text
        TmpForm.Tag = "ACC_D"
        TmpForm.ShowDialog(Me)
    End Sub

#Region "MoveEvent"
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Without a current UUID or a stored GSearch(10) query, the navigation panel is hidden.
        If UUID <> "" And GSearch(10) <> "" Then
            ' Sorting is turned off so the list keeps the order the query returns.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(10), "ACC_D_E", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_D_E").AsEnumerable().[Select](Function(act) act.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns the first item that matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' Clears every table in DS, not only ACC_D_E.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position. For example, SelectedIndex 4 out of 10 items shows "5  Of
        ' 10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by sender.Name. Ok is set only when
    ''' the selection moves, except for MoveLast, which always sets it.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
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
            ' Called with the values of the record being left, before UUID is replaced by the
            ' newly selected item.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
            ShowPosition()
            ' NewEdit is reset from New_Edit(12) before Fill_Card loads the record now selected in
            ' Id_Number.
            NewEdit = New_Edit(12)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' One shared right-click handler for these labels. Each label's Tag is passed through T_NumRec
    ''' to the menu, which appears only when Users_CheckL(0) allows it.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label24.MouseDown, Label7.MouseDown, Label15.MouseDown, Label21.MouseDown, Label20.MouseDown, Label18.MouseDown, Label17.MouseDown, Label22.MouseDown, Label25.MouseDown, Label28.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

#End Region

End Class
