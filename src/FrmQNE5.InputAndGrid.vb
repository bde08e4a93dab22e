' Keeps the account and customer fields, the entry grid and the account context menu of this form
' in step with one another. A code typed into Code1, Code2, Code3 or CCode is looked up by exact
' code in ACC_A or ACC_B. On a match, the name fills the paired label box and the row's UUID goes
' into NumCode1, NumCode2, NumCode3 or NCustomer; on no match those are blanked. F4, or Enter on
' an empty name, opens a picker whose chosen code is written back into the text box, so the lookup
' runs again. Grid keys and clicks drive the overlay editors Text1 and ACombo1 through pEditGrid
' and PSetCellValue. Right-clicking a field label stores MenuType, T_UUID and tCode, and
' EditAC_Click and MoveAC_Click later read them to choose which form to open.
Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Code1.TextChanged, Code2.TextChanged, Code3.TextChanged
        ' With On Error Resume Next, a failing line is skipped and the handler carries on, so a
        ' missing control or table does not stop the rest.
        On Error Resume Next
        Dim Name As Object
        ' The paired name box comes from the sender's name: for "Code2", Mid from position 5 gives
        ' "2", so the box found is "Name2".
        Name = Me.Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault
        If sender.Text <> "" Then
            ' The NoName filter is written as a bare boolean when DatabaseType is 1 and as the
            ' quoted text 'False' otherwise; both branches look up the same code.
            If DatabaseType = 1 Then
                ' Each single quote in the typed code is doubled so the value stays inside the SQL
                ' string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(sender.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' Only the first matching row is used, so with duplicate codes the first returned row
            ' supplies the name and UUID.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If sender.Name = "Code1" Then
                    NumCode1 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ElseIf sender.Name = "Code2" Then
                    NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ElseIf sender.Name = "Code3" Then
                    NumCode3 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                End If
                ' Only Code1 pushes the account's KindE into CCode, which fires CCode_TextChanged.
                ' Name1 has already been filled above, so that handler's RMoney branch does not
                ' write back into Code1.
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" And sender.Name = "Code1" Then
                    CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                End If
                ' This test reads Code1.Text whatever box changed, so Ref runs once for each new
                ' Code1 value and a repeated value does not run it again.
                If LCode <> Code1.Text Then Ref() : LCode = Code1.Text
            Else
                Name.Text = ""
                If sender.Name = "Code1" Then
                    NumCode1 = ""
                ElseIf sender.Name = "Code2" Then
                    NumCode2 = ""
                ElseIf sender.Name = "Code3" Then
                    NumCode3 = ""
                End If
            End If
            ' The rows are cleared after each lookup so they are not left in DS when the next
            ' lookup reads Rows.Count and Rows(0).
            DS.Tables("ACC_A").Clear()
        Else
            ' An empty box clears both the paired name and the stored UUID without querying.
            Name.Text = ""
            If sender.Name = "Code1" Then
                NumCode1 = ""
            ElseIf sender.Name = "Code2" Then
                NumCode2 = ""
            ElseIf sender.Name = "Code3" Then
                NumCode3 = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resolves the customer code against ACC_B into Customer and NCustomer, the same way the
    ''' account codes are resolved against ACC_A.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The customer's RMoney code is copied into Code1 only while Name1 is empty, so a
                ' resolved account is never replaced. The copy fires Code1's lookup in turn.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And Name1.Text = "" Then
                    Code1.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
                End If
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
    End Sub
    ''' <summary>
    ''' tCode and tName pass the current code and name to the picker. A result of 1 (OK) or 6 (Yes)
    ''' takes column 1 of the picker's current row as the new code.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        ' Enter on an already resolved account just tabs onward. Enter on an unresolved one acts
        ' like F4.
        If e.KeyCode = Keys.Enter And Name1.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And Name1.Text = "")) And Users_CheckL(1) And Doc_Rec.TableType = 0 And Not OpenHistory Then
            Dim F1 As New FrmALE01
            tCode = Code1.Text : tName = Name1.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And Name1.Text = "")) And Users_EmpChk(51) And Doc_Rec.TableType = 1 And Not OpenHistory Then
            Dim F1 As New FrmALE02
            tCode = Code1.Text : tName = Name1.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And Name1.Text = "")) And Users_EmpChk(61) And Doc_Rec.TableType = 2 And Not OpenHistory Then
            Dim F1 As New FrmALE03
            tCode = Code1.Text : tName = Name1.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Code1, but only the FrmALE01 picker is offered, whatever the table type.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And Name2.Text <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And Name2.Text = "")) And Users_CheckL(1) And Not OpenHistory Then
            Dim F1 As New FrmALE01
            tCode = Code2.Text : tName = Name2.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        End If
    End Sub

    Private Sub Code3_KeyDown(sender As Object, e As KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        ' For Code3, Enter always tabs on, and only F4 opens the picker.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim F1 As New FrmALE01
            tCode = Code3.Text : tName = Name3.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code3.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim F1 As New FrmALE04
            tCode = CCode.Text : tName = Customer.Text
            i = F1.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F1.DG.Item(1, F1.DG.CurrentRow.Index).Value
            F1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Text1 is the grid's text overlay editor, and LastCol and LastRow mark the cell it edits.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edit is written back with PSetCellValue before the grid takes focus and the
                ' current cell moves.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' CCell returns -1 when no editable cell follows in this row. The cursor then goes
                ' to the next row at CCell(DG, -1).
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    ' When a new row is entered, an empty column 4 inherits the value from the row
                    ' above, so a note carries down until changed.
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = DG.Item(4, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed value is dropped
            ' and bDoNotEdit is reset.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible() = False
                DG.Focus()
            ' Up and Down commit the edit and then send the arrow key to the grid, which moves the
            ' selection.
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
    ''' Same Enter and Escape handling as Text1, for the combo overlay.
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
                ACombo1.Visible() = False
                DG.Focus()
        End Select
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' With no rows there is no current cell, so every key action is skipped.
        If DG.RowCount = 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' Chr(0) asks pEditGrid to open the editor with no initial typed character.
            pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_Q3(DG, FDate)
        ElseIf e.KeyCode = Keys.F6 Then
            ' Totals are recomputed and the form is marked changed only when the cut or paste
            ' helper returns True.
            If Cmd_Cut_Q3(DG, FDate) = True Then SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_Q3(DG, False) = True Then SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row without asking, then recomputes totals.
            DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling and the KeyPress event, so only
            ' the CCell move below takes place.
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

    ''' <summary>
    ''' A double-click opens the same per-column editors as F4 in DG_KeyDown.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' A click elsewhere in the grid while an overlay edit is pending commits it to LastCol and
    ''' LastRow first.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Any typed character starts editing of the current cell, seeded with that character.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount = 0 Then Exit Sub
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Sets the grid-wide colours on every formatting call: light green rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen()
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Nothing happens until Code1 has resolved to a UUID, or while a history view is open.
    ''' </summary>
    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        If NumCode1 = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' The table type sets MenuType, the permission checked for editing, and the captions
            ' taken from TVoucher04.
            If Doc_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TVoucher04(44)
                MoveAC.Text = TVoucher04(45)
            ElseIf Doc_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TVoucher04(46)
                MoveAC.Text = TVoucher04(47)
            ElseIf Doc_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TVoucher04(48)
                MoveAC.Text = TVoucher04(49)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_UUID and tCode identify the clicked account to the forms that EditAC_Click and
            ' MoveAC_Click open.
            T_UUID = NumCode1 : tCode = Code1.Text
        End If
    End Sub

    ''' <summary>
    ''' Code2 and Code3 always use MenuType 0 and the type-0 captions, whatever Doc_Rec.TableType
    ''' is.
    ''' </summary>
    Private Sub Label10_MouseDown(sender As Object, e As MouseEventArgs) Handles Label10.MouseDown
        If NumCode2 = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher04(44)
            MoveAC.Text = TVoucher04(45)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            MenuType = 0 : T_UUID = NumCode2 : tCode = Code2.Text
        End If
    End Sub

    Private Sub Label20_MouseDown(sender As Object, e As MouseEventArgs) Handles Label20.MouseDown
        If NumCode3 = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            EditAC.Text = TVoucher04(44)
            MoveAC.Text = TVoucher04(45)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            MenuType = 0 : T_UUID = NumCode3 : tCode = Code3.Text
        End If
    End Sub
    ''' <summary>
    ''' The customer label uses MenuType 3, edit permission 72 and its own captions.
    ''' </summary>
    Private Sub Label22_MouseDown(sender As Object, e As MouseEventArgs) Handles Label22.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TVoucher04(50)
            MoveAC.Text = TVoucher04(51)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer : tCode = CCode.Text
        End If
    End Sub

    ''' <summary>
    ''' MenuType chooses the edit form and its slots in the shared arrays: 0 uses New_Edit and
    ''' Is_Save slot 0, 1 uses slot 4, 2 uses slot 5 and 3 uses slot 1. The GSearch index follows
    ''' MenuType.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim F1 As New FrmANE01
            ' New_Edit is set to the edit permission, GSearch is cleared and Is_Save is reset
            ' before the form opens.
            New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
            ' Users_Check(10) opens the form modeless. Otherwise it is shown as a modal dialog.
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim F1 As New FrmANE02
            New_Edit(4) = Users_EmpChk(52) : GSearch(1) = "" : Is_Save(4) = False
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim F1 As New FrmANE03
            New_Edit(5) = Users_EmpChk(62) : GSearch(2) = "" : Is_Save(5) = False
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim F1 As New FrmANE04
            New_Edit(1) = Users_EmpChk(72) : GSearch(3) = "" : Is_Save(1) = False
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three account menu types share FrmAAE11, and the customer type uses FrmAAE12. Both
    ''' follow the same modeless or modal rule.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim F1 As New FrmAAE11
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim F1 As New FrmAAE12
            If Users_Check(10) = True Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens only when NumQ is non-zero and no history view is open.
    ''' </summary>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        If NumQ <> 0 And Not OpenHistory Then
            Dim F1 As New FrmMoneyE
            ' The date, the document shortcut, this document's UUID and its number are passed
            ' through shared variables, and the Tag names ACC_D.
            F_Date = FDate.Value : tNoInv = Doc_Rec.Shortcut2 : T_UUID = UUID : tTPay = NumDoc.Text
            F1.Tag = "ACC_D"
            F1.ShowDialog(Me)
        End If
    End Sub
End Class
