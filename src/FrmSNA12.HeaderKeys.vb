' Handles the keyboard for the header fields and the line-item grid DG1 of the form. In the header
' fields, Enter moves on with a simulated Tab and F4 opens a modal picker whose chosen row is
' copied back into the field. The choices pass through shared globals such as tCode, tName, gStr
' and CoD. In the grid, F4 puts a floating editor (Text1, ACombo1 or TDate1) over the cell, and
' that editor's own KeyDown handler writes the value back with PSetCellValue, using LastCol and
' LastRow. Every handler uses On Error Resume Next, so a failing statement is skipped and the rest
' of the handler still runs.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08

Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F4 picks the picker by Inv_Rec.TableType: 0 opens FrmALA01, 1 opens FrmALA02 and 2 opens
    ''' FrmALA03, each behind its own permission check, and none open while OpenHistory is set. If
    ''' the permission check fails, the later branches also fail because they test other TableType
    ''' values, so the key does nothing.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_CheckL(1) And Inv_Rec.TableType = 0 And Not OpenHistory Then
                Dim ff As FrmALA01 = New FrmALA01
                tCode = SCode.Text : tName = SName.Text
                ' ShowDialog returns a DialogResult, so 1 is OK and 6 is Yes. Either one copies
                ' column 1 of the picker's current row into SCode only; SName is not set here.
                i = ff.ShowDialog(CType(Me, IWin32Window))
                If i = 1 Or i = 6 Then SCode.Text = ff.DG.Item(1, ff.DG.CurrentRow.Index).Value
                ff.Dispose()
            Else
                If e.KeyCode = Keys.F4 And Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not OpenHistory Then
                    Dim FF As FrmALA02 = New FrmALA02
                    tCode = SCode.Text : tName = SName.Text
                    i = FF.ShowDialog(CType(Me, IWin32Window))
                    If i = 1 Or i = 6 Then SCode.Text = FF.DG.Item(1, FF.DG.CurrentRow.Index).Value
                    FF.Dispose()
                Else
                    If e.KeyCode = Keys.F4 And Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not OpenHistory Then
                        Dim FF As FrmALA03 = New FrmALA03
                        tCode = SCode.Text : tName = SName.Text
                        i = FF.ShowDialog(CType(Me, IWin32Window))
                        If i = 1 Or i = 6 Then SCode.Text = FF.DG.Item(1, FF.DG.CurrentRow.Index).Value
                        FF.Dispose()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter tabs on only when NumCode is non-empty. When NumCode is empty, Enter acts like F4 and
    ''' opens the picker.
    ''' </summary>
    Private Sub SName_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        Else
            If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Inv_Rec.TableType = 0 And Not OpenHistory Then
                Dim ff As FrmALA01 = New FrmALA01
                tCode = SCode.Text : tName = SName.Text
                i = ff.ShowDialog(CType(Me, IWin32Window))
                If i = 1 Or i = 6 Then SCode.Text = ff.DG.Item(1, ff.DG.CurrentRow.Index).Value
                ff.Dispose()
            Else
                If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not OpenHistory Then
                    Dim FF As FrmALA02 = New FrmALA02
                    ' Unlike the TableType 0 branch, types 1 and 2 clear SCode and SName before
                    ' the picker opens, so tCode and tName reach it as empty strings.
                    SCode.Text = "" : tCode = SCode.Text : SName.Text = "" : tName = SName.Text
                    i = FF.ShowDialog(CType(Me, IWin32Window))
                    If i = 1 Or i = 6 Then SCode.Text = FF.DG.Item(1, FF.DG.CurrentRow.Index).Value
                    FF.Dispose()
                Else
                    If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not OpenHistory Then
                        Dim FF As FrmALA03 = New FrmALA03
                        SCode.Text = "" : tCode = SCode.Text : SName.Text = "" : tName = SName.Text
                        i = FF.ShowDialog(CType(Me, IWin32Window))
                        If i = 1 Or i = 6 Then SCode.Text = FF.DG.Item(1, FF.DG.CurrentRow.Index).Value
                        FF.Dispose()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared by CCode and Customer, so F4 in either field opens FrmALA04, and the result is always
    ''' written into CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
                Dim FF As FrmALA04 = New FrmALA04
                tCode = CCode.Text : tName = Customer.Text
                i = FF.ShowDialog(CType(Me, IWin32Window))
                If i = 1 Or i = 6 Then CCode.Text = FF.DG.Item(1, FF.DG.CurrentRow.Index).Value
                FF.Dispose()
            End If
        End If
    End Sub
    Private Sub ContractNo_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            ' Requires a contract type other than index 0. For example, with nothing selected (-1)
            ' or the first entry (0), F4 does nothing.
            If e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
                Dim FF As FrmSLA80 = New FrmSLA80
                gStr = ContractNo.Text
                tCode = "" : tName = "" : tGroup = "" : tCodeR = "" : tNoInv = ContType.Text
                ' Example: if CodeInvContract reads "53", tCodeInv becomes 2. If the text is
                ' empty, Val gives 0 and tCodeInv becomes -51.
                tCodeInv = Val(CodeInvContract.Text) - 51

                ' The current CoD is handed to the picker through its Tag before the dialog opens.
                FF.Tag = CoD : Dim ex = FF.ShowDialog(CType(Me, IWin32Window))
                If ex = DialogResult.OK Then
                    CoUUID = FF.DG.Item(0, FF.DG.CurrentRow.Index).Value
                    ContractNo.Text = FF.DG.Item(2, FF.DG.CurrentRow.Index).Value
                    ' This is a single-line If, so both GeneralConnection and the new CoD run only
                    ' when LastDataBase holds text. An empty LastDataBase clears CoD instead.
                    If FF.LastDataBase.Text = "" Then CoD = "" Else GeneralConnection(DataName, False) : CoD = FF.LastDataBase.Text()
                End If
                FF.Dispose()
            End If
        End If
    End Sub
    Private Sub PayTime_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' The Tab is only queued by SendKeys, so the seeding below runs before focus actually
            ' moves.
            SendKeys.Send("{TAB}")
            ' Seeds the first grid row with the invoice's default stock and group, but only where
            ' those cells are still empty.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Inv_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub
    Private Sub Text1_TextChanged(sender As System.Object, e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Arms Timer1 only on the first character, when the length is exactly 1. Typing "a" starts
        ' the timer, and typing "ab" does not restart it, so Check_Wafa runs once per edit, after
        ' the timer interval.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes it a one-shot. The current Text1 text and row are passed
        ' on at tick time, so characters typed during the delay are included. This handler has no
        ' error trap.
        Me.Timer1.Enabled = False : Call Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits the editor value into cell (LastCol, LastRow) before moving. CCell
                ' returns the next column to visit, or -1 when the row is finished.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' On -1, jumps to the first column CCell gives for the next row. On the last
                    ' row, Rows(index + 1) fails and the error trap leaves the current cell
                    ' unchanged.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' Carries stock (column 0) down from the row above when the new row's cell is
                    ' empty. Group (column 1) is copied only if the invoice has a default group.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed value is thrown
            ' away.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down commit first, then pass the arrow to the grid through SendKeys so the
            ' grid's own navigation moves the cell.
            Case Keys.Up : Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select

    End Sub
    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance steps as Text1's Enter, applied to the combo editor.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the combo without writing it back.
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
    Private Sub TDate1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance steps, applied to the date editor used by columns 17 and
                ' 18.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : TDate1.Visible = False : DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Ignores every key on an empty grid, since each branch reads the current row.
        If DG1.RowCount > 0 Then
            ' F1 and F4 on columns 2–4 make the same Activation_FrmBL1 calls and differ only in
            ' the last argument (1 for F1, 0 for F4). Column 2 passes its own value, column 3
            ' passes its value as the second argument, column 4 passes neither, and all three pass
            ' the row's group from column 1.
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 Then
                ' Chr(0) is passed as the key, not a typed character.
                Call pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)

                '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 duplicates the cell directly above. The RowIndex > 0 test keeps row 0 from
                ' reading a row -1.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value : Call SomethingChanged()

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' Each combo column fills ACombo1 with its list first, then shows it over the
                ' cell, then preselects the cell's current value.
                Call Read_Stock(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Call Read_SGroup(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
                ' Columns 5 and 6 only offer a list when Users_Check(35) is true. Otherwise F4
                ' falls through and does nothing there.
                Call Read_Text(ACombo1, "Stock_G", "Mensure") : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
                Call Read_Text(ACombo1, "Stock_G", "Color") : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
                ' Column 7 with both checks gives a combo whose list comes from Read_Special,
                ' keyed by the row's column 2 value.
                Call Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Call Activation_Item(1, 1) : _
                                                                                                                    ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
                ' Without check 35, column 7 uses an InputBox instead. Mid keeps at most 30
                ' characters, so a 35-character entry is stored as its first 30. An empty result,
                ' including Cancel, leaves the cell as it was. Everything after the colon,
                ' including the move to the next column, runs only when s is non-empty.
                Dim s As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30) : If s <> "" Then DG1.Item(7, DG1.CurrentRow.Index).Value = s : i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
                Dim F As FrmPriceA : F = New FrmPriceA : gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value 'Stock Code & Type
                ' Header values go to the picker through globals alongside gStr and gStr1.
                tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
                ' On OK, the chosen List1 text is passed through CutS and Val into column 11, and
                ' then Sum_Qty and SomethingChanged run. All three happen only on OK, because this
                ' is one single-line If.
                If F.ShowDialog(CType(Me, IWin32Window)) = Windows.Forms.DialogResult.OK Then DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(F.List1.Text)) : Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : Call SomethingChanged()
                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 Then
                ' An empty date cell opens the date editor at the header's SDate, not today.
                Call Activation_Item(1, 3) : If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 Then
                Call Activation_Item(1, 3) : If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Call Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' The totals are recalculated only when Cmd_Cut_S1 returns True. Both SumNumbers
                ' passes run with False.
                If Cmd_Cut_S1(DG1, SDate) Then Call SumNumbers(1, False) : Call SumNumbers(2, False) : Call SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S1(DG1, False) Then Call SumNumbers(1, False) : Call SumNumbers(2, False) : Call SomethingChanged()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row at once, with no confirmation, and then refreshes
                ' both totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : Call SomethingChanged() : Call SumNumbers(1, False) : Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's built-in Enter from moving down a row, so
                ' CCell decides the next cell instead.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If

                ' Lets the pending focus and paint messages from the cell change be processed
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If

    End Sub

End Class
