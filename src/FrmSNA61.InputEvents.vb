' Event handlers for the invoice form: the payment selector, currency, discount and charge fields,
' the contract type, the lookup keys on the party, customer and contract boxes, and the in-place
' editors that sit over grids DG1 and DG2. The flag dano gates almost every recalculation, so code
' can fill fields without firing the totals, and SumNumbers is always run with 1 before 2. The
' overlay editors (Text1, ACombo1, Text2, ACombo2, TDate2) share LastCol, LastRow and bDoNotEdit
' with the grid handlers: PSetCellValue writes the pending value back to that cell, and CCell
' picks the next cell to visit. Lookup dialogs receive the current values through tCode and tName
' and hand back the chosen row through their DG grid.
Imports System.Math
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' With On Error Resume Next, a failing line here, such as a query error, is skipped and
        ' the rest of the handler still runs.
        On Error Resume Next
        If dano = True Then
            ' Val reads only the leading number of the text, so "1201 Cash" gives 1201 and counts
            ' as an account choice; in that case, or at index 0, SolD copies SolNet.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            ElseIf TPay.SelectedIndex = 7 Then
                PayTime.Text = 28
            ElseIf TPay.SelectedIndex = 8 Then
                PayTime.Text = 45
            ElseIf TPay.SelectedIndex = 9 Then
                PayTime.Text = 60
            ElseIf TPay.SelectedIndex = 10 Then
                PayTime.Text = 90
            End If
        End If
        ' Majed runs on every selection change, whether or not dano is set.
        Majed()
        ' CodeD and NameD are reset first, so a non-numeric choice leaves them empty for the
        ' comparison further down.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DS2 As New DataSet
            If DatabaseType = 1 Then
                ' The code is compared as the text of the Val result, so "0120" is searched as
                ' '120'. The NoName test is written as a Boolean literal for DatabaseType 1 and as
                ' the string 'False' otherwise.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS2)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS2)
            End If
            ' A nonzero row count acts as True, and only the first matching row is used.
            If DS2.Tables("ACC_A").Rows.Count Then
                CodeD = DS2.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = DS2.Tables("ACC_A").Rows(0).Item("Name").ToString
            End If
            DS2.Clear()
        End If
        ' When the party code equals the looked-up account or Sum_Rec.Code4, SolD is set to zero,
        ' which recalculates totals through SolH_TextChanged while dano is set.
        If SCode.Text = CodeD Or SCode.Text = Sum_Rec.Code4 Then SolD.Text = 0
        If dano = True And Sum_Rec.Check(9) = True Then Ins_To_Flex2()
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old SolM value is kept in MSolM before it is replaced. LSolM is read at the same
        ' index as SMoney, so picking the third currency loads the third LSolM entry into SolM.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Only currency changes made while dano is set recalculate the second group of totals.
        If dano = True Then SumNumbers(2, False)
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive percentage is applied to Total as a deduction in SolH, rounded to
        ' Users_Digits: Total 250 and Discount 10 give 25. A zero discount changes nothing.
        If Val(Discount.Text) > 0 And dano = True Then
            SolH.Text = Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano = True Then
            ' dano is cleared while SolH is zeroed, so SolH_TextChanged does not recalculate at
            ' that point. Setting SolOther after dano is restored then runs a single
            ' recalculation.
            dano = False
            SolH.Text = 0
            dano = True
            ' A negative percentage becomes a positive charge: Total 250 and Discount -4 put 10 in
            ' SolOther.
            SolOther.Text = Round(Val(Total.Text) * Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano = True Then
            ' SolH, SolOther and SolD share this handler, and the first group of totals is summed
            ' before the second.
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContType.SelectedIndexChanged
        ' The three lists are kept on the same index, so they must hold matching items in the same
        ' order.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        ' When the user changes the type, any contract already chosen is dropped and has to be
        ' picked again.
        If dano = True Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter acts like Tab and moves to the next control.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' F4 asks for an invoice number, prefilled with the last search; an empty answer
            ' cancels. Single quotes are doubled before the text goes into the SQL string.
            SFind = InputBox(LMessage(151), STitle, SFind)
            If SFind = "" Then Return
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count Then
                ' Check_For_Edit runs before the found UUID is stored and before the record is
                ' loaded by Fill_Card.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                DS.Clear()
                NewEdit = New_Edit(13)
                Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            ' F4 opens one of three lookup dialogs, chosen by Sum_Rec.TableType (0, 1 or 2), and
            ' each needs its own permission check. Only DialogResult OK (1) or Yes (6) copies
            ' column 1 of the selected row into SCode.
            Dim MyFormOpen As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf e.KeyCode = Keys.F5 And OpenHistory = False Then
            ' F5 looks up the account whose code is in SCode and, if it exists, opens FrmAMA01
            ' with T_UUID, the Identity tag and the registration name filled in.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count Then
                Dim MyformOpen As New FrmAMA01
                History_Check(185, SCode.Text, "", SName.Text)
                tNoInv = ""
                tTPay = SCode.Text
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                MyformOpen.RegistrationName.Text = SName.Text
                MyformOpen.Tag = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                MyformOpen.ShowDialog(Me)
            End If
            ' The table is cleared whether or not a row was found, so the next lookup starts
            ' empty.
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when NumCode is set. With NumCode empty, Enter opens the same lookup
        ' as F4.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' CCode and Customer both feed this handler, but it always reads and writes CCode for the
    ''' lookup and the F5 query.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And OpenHistory = False Then
            Dim MyFormOpen As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = MyFormOpen.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = MyFormOpen.DG.Item(1, MyFormOpen.DG.CurrentRow.Index).Value
            End If
            MyFormOpen.Dispose()
        ElseIf e.KeyCode = Keys.F5 And OpenHistory = False Then
            ' This follows the same F5 steps as SCode_KeyDown, using the ACC_B table and history
            ' code 187.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count Then
                Dim MyformOpen As New FrmAMA01
                History_Check(187, CCode.Text, "", Customer.Text)
                tNoInv = ""
                tTPay = CCode.Text
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                MyformOpen.RegistrationName.Text = Customer.Text
                MyformOpen.Tag = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                MyformOpen.ShowDialog(Me)
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    Private Sub ContractNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) = True And OpenHistory = False Then
            Dim MyFormOpen As New FrmSLA80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ContType.Text
            tCodeInv = Val(CodeInvContract.Text) - 51
            MyFormOpen.Tag = CoD
            If MyFormOpen.ShowDialog(Me) = 1 Then
                ' On OK, column 0 of the chosen row becomes CoUUID and column 2 becomes the
                ' contract number.
                CoUUID = MyFormOpen.DG.Item(0, MyFormOpen.DG.CurrentRow.Index).Value
                ContractNo.Text = MyFormOpen.DG.Item(2, MyFormOpen.DG.CurrentRow.Index).Value
                ' An empty LastDataBase clears CoD. Otherwise GeneralConnection is called with
                ' DataName before CoD records the dialog's database name.
                If MyFormOpen.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = MyFormOpen.LastDataBase.Text
                End If
            End If
            MyFormOpen.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the overlay value to grid 1 at LastCol and LastRow, then moves to
                ' the column CCell returns; -1 means go to the next row at the column CCell gives
                ' for -1.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the overlay without calling PSetCellValue, so the typed value is
                ' dropped.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key on to the grid so the
                ' selection moves.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' This is the same commit and navigation as Text1_KeyDown, but arrow keys are left to the
    ''' combo's own list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 starts editing through pEditGrid with Chr(0) instead of a typed character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "Stock_G", "Type")
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_S6(DG1)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_S6(DG1) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S6(DG1, False) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row without asking, then marks the form changed and
                ' recalculates both total groups.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move-down on Enter, so CCell alone decides
                ' the next cell.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Header clicks (row -1) and a grid with no current cell are ignored.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "Stock_G", "Type")
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' Clicking while an overlay edit is open commits it to the cell it was opened on, not to
        ' the newly clicked cell.
        If bDoNotEdit = True Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount > 0 Then
            ' A typed character starts editing the current cell, and pEditGrid receives that
            ' character.
            pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' The colour strings are read as three-character fields at offsets 0, 5 and 10, so "255,
        ' 240, 200" gives RGB 255, 240, 200. Each substring is converted to an integer, and the
        ' grid-wide style is reset on every formatted cell.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Sum_Rec.Color1.Substring(0, 3), Sum_Rec.Color1.Substring(5, 3), Sum_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Sum_Rec.Color2.Substring(0, 3), Sum_Rec.Color2.Substring(5, 3), Sum_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' This mirrors Text1_KeyDown for DG2, committing with PSetCellValue group 2.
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
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' This mirrors ACombo1_KeyDown for DG2 and leaves arrow keys to the combo.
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

    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The date overlay commits to DG2 on Enter and is hidden on Escape without saving,
                ' like the other DG2 editors.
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

End Class
