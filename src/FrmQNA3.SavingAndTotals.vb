' Saves one voucher record, keeps its grid totals current and sets which controls the user may
' touch. S_Save checks the form fields, sync state and the Ok flag, then calls SS_Save. SS_Save
' clears the record's earlier postings and its Stock_D row. It then writes the ACC_D row keyed by
' UUID, reposts every entry through Save_Accounts_To_Vouchers and inserts one fresh Stock_D row.
' SumNumbers recomputes SPaid and Advance from grid column 3, and each grid-edit handler that
' changes rows calls it together with SomethingChanged.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports System.Math
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "" for Nothing and doubles each single quote so the value can sit inside a quoted
    ''' SQL literal, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
    Private Sub SS_Save()
        ' A failing call is skipped and the save runs on, so the later steps still happen after an
        ' earlier one fails.
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        ' Set before the history call so History_Check sees the record being saved.
        Last_UUID_History = UUID

        Call History_Check(45, SNumRec.Text, Cash_Rec.Shortcut1, SName.Text & " - " & Amount.Text & " " & SMoney.Text)
        NumP = 1
        ' Earlier postings for this UUID are removed first, because every entry is written again
        ' below and would otherwise be counted twice.
        RemoveVouchersAccountsBalance(UUID, 0, "")
        ' Only an existing record has an 'AA' Stock_D row, and the insert at the end adds it
        ' again, so it is deleted here to keep one row per UUID.
        If NumRec <> 0 Then DataDelete("Stock_D", " Where [CodeA] = 'AA' And NumInv = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)

        ' A new record gets its number first. Add_Empty_Rec then creates a blank ACC_D row and
        ' stores its id in NumRec, and the update below fills that row by UUID.
        If NumRec = 0 Then
            ' An editable number is looked up with blank arguments. A read-only number passes
            ' Cash_Rec.NumInv, SInvQty and the current text, and NumB shows the i left by the call
            ' in both cases.
            If SNumRec.ReadOnly = False Then
                Call Read_NumB_ACC_D(CodeInv, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = i
            Else
                Call Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
            End If

            Call History_Check(44, SNumRec.Text, Cash_Rec.Shortcut1, SName.Text & " - " & Amount.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(12, "ACC_D", CodeInv, SNumRec.Text, NoInv, UUID)
        End If

        '============================================================================================================


        Dim Maden As Double
        Dim Daen As Double
        Dim TPrice As Double


        ' For Amount 250, CodeInv 4 gives Maden 250, Daen 0, Betwen 250, and CodeInv 5 gives Daen
        ' 250, Maden 0, Betwen -250; any other code leaves all three at 0.
        If CodeInv = 4 Then
            Maden = Val(Amount.Text) : Daen = 0.0# : TPrice = Maden
        ElseIf CodeInv = 5 Then
            Daen = Val(Amount.Text) : Maden = 0.0# : TPrice = -Daen
        End If

        ' Rewrites every column of the row matched by UUID. Text goes through SqlText, numbers
        ' through Val, dates use S_Date, and LastDate takes today's date, not SDate.
        Call DataUpDate("ACC_D", "[Code] = " & CodeInv & ", " &
                        "[NumB] = " & Val(NumB.Text) & ", " &
                        "[NumCodeD] = " & NumCodeD & ", " &
                        "[NumRec] = '" & SqlText(SNumRec.Text.Trim) & "', " &
                        "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                        "[NoInv] = '" & SqlText(NoInv) & "', " &
                        "[SSendE] = '', " &
                        "[NoInvE] = '" & SqlText(Cash_Rec.Shortcut2) & "', " &
                        "[Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & TPrice & ", " &
                        "[Money] = '" & SqlText(SMoney.Text.Trim) & "', " &
                        "[SolM] = " & Val(SolM.Text) & ", " &
                        "[CodeD] = '" & SqlText(CodeD.Text.Trim) & "', " &
                        "[NameD] = '" & SqlText(NameD.Text.Trim) & "', " &
                        "[Note] = '" & SqlText(Notes.Text.Trim) & "', " &
                        "[SP] = " & Change_To_String(SP.Checked) & ", " &
                        "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                        "[Send] = " & Change_To_String(Send.Checked) & ", " &
                        "[UserName] = '" & SqlText(Users_UserName) & "', " &
                        "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                        " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)


        '============================================================================================================

        Dim IsTaxInvoice As Integer

        ' Check(2) and Check(3) map to -1 when neither is set, 0 for only 3, 1 for only 2 and 2
        ' for both. The discount postings use this value to decide which side carries the
        ' customer.
        If Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = False Then
            IsTaxInvoice = -1
        ElseIf Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = True Then
            IsTaxInvoice = 0
        ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = False Then
            IsTaxInvoice = 1
        ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = True Then
            IsTaxInvoice = 2
        End If

        With DG

            ' With nothing paid in the grid, one entry carries the whole Amount and the Note text.
            ' Otherwise each grid row with a nonzero column 3 becomes its own entry.
            If Val(SPaid.Text) = 0.0# Then
                Save_Accounts_To_Vouchers(Daen, Maden, SCode.Text, SName.Text, CCode.Text, Customer.Text, Note.Text.Trim, SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, CodeD.Text, IsTaxInvoice, "", CodeInv)
            Else
                For t = 0 To .RowCount - 1
                    If Val(.Item(3, t).Value) <> 0.0# Then

                        If CodeInv = 4 Then
                            Maden = Val(.Item(3, t).Value) : Daen = 0.0#
                        ElseIf CodeInv = 5 Then
                            Daen = Val(.Item(3, t).Value) : Maden = 0.0#
                        End If

                        ' A blank column 4 is filled with Note or, failing that, with columns 0
                        ' and 1 joined. The value is written back into the grid, so it stays after
                        ' the save.
                        If .Item(4, t).Value = "" And Note.Text.Trim <> "" Then
                            .Item(4, t).Value = Note.Text
                        ElseIf .Item(4, t).Value = "" Then
                            .Item(4, t).Value = .Item(0, t).Value & " - " & .Item(1, t).Value
                        End If
                        Save_Accounts_To_Vouchers(Daen, Maden, SCode.Text, SName.Text, CCode.Text, Customer.Text, .Item(4, t).Value, SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, .Item(7, t).Value, Val(.Item(5, t).Value), .Item(1, t).Value, .Item(6, t).Value, Val(.Item(8, t).Value), SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, CodeD.Text, IsTaxInvoice, .Item(9, t).Value, CodeInv)
                    End If
                Next

                ' Any part of Amount not covered by the rows (Advance, from SumNumbers) is posted
                ' as one extra entry with the TVoucher03(54) text.
                If Val(Advance.Text) <> 0.0# Then
                    If CodeInv = 4 Then
                        Maden = Val(Advance.Text) : Daen = 0.0#
                    ElseIf CodeInv = 5 Then
                        Daen = Val(Advance.Text) : Maden = 0.0#
                    End If
                    Call Save_Accounts_To_Vouchers(Daen, Maden, SCode.Text, SName.Text, CCode.Text, Customer.Text, TVoucher03(54), SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, CodeD.Text, IsTaxInvoice, "", CodeInv)
                End If
            End If

            ' The discount is posted twice, once on each side, between the CodeH account and the
            ' SCode account. CodeInv 5 swaps which account takes the first slot. The CodeH entry
            ' carries the customer when IsTaxInvoice is 1 or 2, and the SCode entry when it is 0
            ' or 2, so -1 attaches the customer to neither.
            If Val(Discount.Text) <> 0.0# Then
                Dim AccountUUID As String = ""
                Dim AccountName As String = ""
                If CodeInv = 4 Then
                    If IsTaxInvoice = 1 Or IsTaxInvoice = 2 Then AccountUUID = CCode.Text : AccountName = Customer.Text Else AccountUUID = "" : AccountName = ""
                    Save_Accounts_To_Vouchers(Val(Discount.Text), 0.0#, CodeH.Text, NameH.Text, AccountUUID, AccountName, TVoucher03(55), SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", IsTaxInvoice, "", CodeInv)

                    If IsTaxInvoice = 0 Or IsTaxInvoice = 2 Then AccountUUID = CCode.Text : AccountName = Customer.Text Else AccountUUID = "" : AccountName = ""
                    Save_Accounts_To_Vouchers(0.0#, Val(Discount.Text), SCode.Text, SName.Text, AccountUUID, AccountName, TVoucher03(55), SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", IsTaxInvoice, "", CodeInv)

                ElseIf CodeInv = 5 Then
                    If IsTaxInvoice = 0 Or IsTaxInvoice = 2 Then AccountUUID = CCode.Text : AccountName = Customer.Text Else AccountUUID = "" : AccountName = ""
                    Save_Accounts_To_Vouchers(Val(Discount.Text), 0.0#, SCode.Text, SName.Text, AccountUUID, AccountName, TVoucher03(55), SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", IsTaxInvoice, "", CodeInv)

                    If IsTaxInvoice = 1 Or IsTaxInvoice = 2 Then AccountUUID = CCode.Text : AccountName = Customer.Text Else AccountUUID = "" : AccountName = ""
                    Save_Accounts_To_Vouchers(0.0#, Val(Discount.Text), CodeH.Text, NameH.Text, AccountUUID, AccountName, TVoucher03(55), SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "", 0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", IsTaxInvoice, "", CodeInv)
                End If
            End If
        End With


        '============================================================================================================

        DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & UUID & "', " &
                   "'AA', '" & SqlText(D_CodeB.Text.Trim) & "', '" & Format(D_Date.Value, S_Date) & "', 0, '" & SqlText(D_Money.Text) & "', " & D_SolM.SelectedIndex & ", ''", SNumRec.Text, NoInv, 0, False)

        '============================================================================================================

        Cursor = Cursors.Default
        ' Restores the caption once the save is done.
        Text = Cash_Rec.Shortcut1 & " / " & Users_UserName
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' Ends before Open_Net when Check_Sync reports a problem, so Close_Net is not reached on
        ' this path.
        If Check_Sync(True) Then Ok = False : Exit Sub

        Open_Net()
        ' Checks run in order, and only the first failing one shows its message, moves focus and
        ' clears Ok.
        If SNumRec.Text = "" Then
            MsgBox(LMessage(132), MsgBoxStyle.Exclamation, STitle) : SNumRec.Focus() : Ok = False
        ElseIf SNameD.Text = "" Then
            MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle) : CodeD.Focus() : Ok = False
        ElseIf NumCode = "" Then
            MsgBox(LMessage(133), MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False
        ElseIf NCustomer = "" And Cash_Rec.Check(8) = True Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle) : Ok = False : CCode.Focus()
        ElseIf Val(SPaid.Text) <> 0.0# And Val(SPaid.Text) > Val(Amount.Text) + Val(Discount.Text) Then
            MsgBox(LMessage(135), MsgBoxStyle.Exclamation, STitle) : Ok = False : Amount.Focus()
        ElseIf Val(Discount.Text) <> 0.0# And NameH.Text = "" Then
            MsgBox(LMessage(237), MsgBoxStyle.Exclamation, STitle) : Ok = False : CodeH.Focus()
        Else
            '=================================================================================
            Is_Older()
            ' Ok, as it stands after Is_Older, decides whether the record is written. After a save
            ' the form refreshes, marks slot 12 as saved, clears IsChanged and resets the
            ' controls.
            If Ok = True Then
                SS_Save()
                Call Ref()
                Is_Save(12) = True
                SNumRec.Focus()
                IsChanged = False
                Call Majed()
            Else
                MsgBox(LMessage(136), MsgBoxStyle.Exclamation, STitle)
                ' On refusal the number is read again so NumB matches the stored sequence.
                Call Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
    Private Sub Majed()
        On Error Resume Next

        NameD.Enabled = Users_CheckL(40)
        ' Image and the other command buttons are disabled whenever OpenHistory is set, whatever
        ' the user's rights.
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(33) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(35) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        Label12.Visible = Not Users_Check(21)
        Label26.Visible = Not Users_Check(21)

        Label14.Visible = Not Users_Check(21)
        Label13.Visible = Not Users_Check(21)

        SP.Enabled = Users_CheckL(36)
        ' Save is offered only while there are unsaved changes and NewEdit allows it.
        If IsChanged = True Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        ' Check(6) locks the number for every user, and the date as well for users without
        ' Users_CheckL(0).
        SNumRec.ReadOnly = Cash_Rec.Check(6)
        If Users_CheckL(0) = False Then
            Send.Enabled = Cash_Rec.Check(4)
            Audit.Enabled = Users_CheckL(36)
            SDate.Enabled = Not Cash_Rec.Check(6)
            CodeD.ReadOnly = Cash_Rec.Check(7)
        End If

        MoveAC.Enabled = Users_CheckL(153)

        ' With no stored record yet, Master and Image stay disabled.
        If NumRec = 0 Then CmdMaster.Enabled = False : CmdImage.Enabled = False

        If Cash_Rec.TableType = 0 Then
            Label10.Text = TVoucher03(50) & " : "
        ElseIf Cash_Rec.TableType = 1 Then
            Label10.Text = TVoucher03(51) & " : "
        ElseIf Cash_Rec.TableType = 2 Then
            Label10.Text = TVoucher03(52) & " : "
        End If

        ' Nested single-line If: CmdNew is disabled only when Tag is "Freeze", which also gives
        ' Val 0.
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
    Private Sub SumNumbers()
        On Error Resume Next
        ' With no rows SPaid ends at 0 and Advance keeps its old value.
        SPaid.Text = 0
        If DG.RowCount > 0 Then
            For t = 0 To DG.RowCount - 1
                ' Gives each row a row header numbered from 1.
                DG.Rows(t).HeaderCell.Value = (t + 1).ToString
                ' Rounded to Users_Digits at each step, so the total matches the posted amounts.
                SPaid.Text = Round(Val(SPaid.Text) + Val(DG.Item(3, t).Value), Users_Digits)
            Next
            ' For Amount 100 and rows of 30 and 45, SPaid is 75 and Advance 25. A zero or larger
            ' paid total sets Advance to 0.
            If Val(SPaid.Text) <> 0.0# And Val(Amount.Text) - Val(SPaid.Text) > 0 Then
                Advance.Text = Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
            Else
                Advance.Text = 0
            End If
        End If
    End Sub
    Private Sub CmdInsert_Click(sender As System.Object, e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets its first row at index 0. Otherwise the new row goes below the
        ' current one and the cursor moves to it in the same column.
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles CmdCopy.Click
        ' Copying leaves the rows unchanged, so totals and the changed flag are not touched.
        Cmd_Copy_Q3(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As System.Object, e As System.EventArgs) Handles CmdCut.Click
        ' Totals and the changed flag are updated only when the helper reports that rows were
        ' removed.
        If Cmd_Cut_Q3(DG, SDate) Then SumNumbers() : SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(sender As System.Object, e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q3(DG, True) Then SumNumbers() : SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(sender As System.Object, e As System.EventArgs) Handles CmdDel.Click
        ' Asks for confirmation, then deletes the current row and recomputes the totals.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers()
            DG.Focus()
        End If
    End Sub
End Class
