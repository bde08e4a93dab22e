' Saves a stock document and drives its item grid. S_Save checks sync state and required fields
' and asks Is_Older for approval through the shared Ok flag, then calls SS_Save. SS_Save either
' clears the stored item rows or creates an empty header row, then writes every DG1 row and the
' header fields. SumNumbers rebuilds totals from DG1 (index 1) or debit/credit sums from DG2 (any
' other index), and the dano flag skips nested calls while it writes the text boxes. The toolbar
' handlers change DG1 rows, rerun Collect_Numbers on each touched row, then refresh totals and
' mark the form changed; Majed sets button and field states, using NumRec (zero means no stored
' record) and user permissions.
Partial Public Class FrmVELLANO63
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' Any failing call below is skipped and the remaining steps still run, so no error reaches
        ' the caller.
        On Error Resume Next
        Dim RMoney As String = "", STSaleE As String = ""
        ' Code 104 is logged on every save; a new record also logs code 103 further down, after
        ' its number is read.
        Call History_Check(104, NumInv.Text, Sum_Rec.Shortcut2, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)
        Me.Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1

        ' RMoney is a ten-character flag string: the first character comes from Sum_Rec.Check(6),
        ' then eight zeros, and the last from RMoney10. For example, Check(6) true and RMoney10
        ' false give "1000000000"; it goes to every item and to the [RMoney] column.
        If Sum_Rec.Check(6) Then RMoney += "1" Else RMoney += "0"
        RMoney += "00000000"
        If RMoney10 Then RMoney += "1" Else RMoney += "0"
        ' STSaleE keeps its leading space, so the stored value is " 1" or " 0".
        If TSaleE2.Checked Then STSaleE += " 1" Else STSaleE += " 0"

        ' An existing record has its Stock_G rows for this UUID and its contract link removed
        ' first, so the loop below rewrites the items rather than adding duplicates.
        If NumRec <> 0 Then
            Call DataDelete("Stock_G", " Where [G_UUID] = '" + UUID + "'", LNumInv, NoInv, 0, False)
            Call RemoveContractLink(UUID, "0")
        End If
        ' This is a separate test, not an Else. A nonzero NumRec skips it, so only a new record
        ' reads a number and gets an empty Stock_F row.
        If NumRec = 0 Then
            ' An editable number field passes an empty string to Read_NumB_StockF, while a
            ' read-only one passes the shown number.
            If Not NumInv.ReadOnly Then
                Call Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, "")
            Else
                Call Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            End If
            Call History_Check(103, NumInv.Text, Sum_Rec.Shortcut2, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)
            ' The id returned by Add_Empty_Rec becomes NumRec, so a later save of the same form
            ' takes the delete-and-rewrite path above.
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD falls back to DataName before the contract link is saved.
        If CoD = "" Then CoD = DataName
        Call Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
        With DG1
            ' Columns 3 and 5 to 9 of each row pass through Val, so a blank or non-numeric cell is
            ' saved as 0. The header values are repeated for every row.
            For i = 0 To .RowCount - 1
                Call Save_Items_To_Invoices("", "", "", .Item(0, i).Value, "", .Item(1, i).Value, .Item(2, i).Value, "", Val(.Item(3, i).Value), .Item(4, i).Value, 0, Val(.Item(5, i).Value), Val(.Item(6, i).Value), Val(.Item(7, i).Value), Val(.Item(8, i).Value), Val(.Item(9, i).Value), .Item(10, i).Value, "", "", 0, "", 0, UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney, False, 0, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
            Next
        End With
        ' The header update is built as SQL text. Typed text fields have single quotes doubled,
        ' numeric boxes go through Val, [SSendE] is always written empty, and [LastDate] holds
        ' today's date without a time.
        Call DataUpDate("Stock_F", "[NumInv] = '" & Trim(NumInv.Text).Replace("'", "''") _
        & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB _
        & ", [SSendE] = '" & "" & "', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv _
        & "', [NoInvE] = '" & Sum_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) _
        & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) _
        & ", [SolOther] = " & Val(SolOther.Text) & ", [MVAT] = " & Val(MVAT.Text) _
        & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") _
        & "', [RMoney] = '" & RMoney & "', [TSaleE] = '" & STSaleE & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & Trim(SCode.Text).Replace("'", "''") & "', [Name] = '" & Trim(SName.Text).Replace("'", "''") _
        & "', [CCode] = '" & Trim(CCode.Text).Replace("'", "''") & "', [Customer] = '" & Trim(Customer.Text).Replace("'", "''") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A") & "', [TPayE] = '" & Trim(TPayE.Text).Replace("'", "''") _
        & "', [PayTime] = " & Val(PayTime.Text) _
        & ", [Note] = '" & Trim(Note.Text).Replace("'", "''") & "', [SalesMan] = '" & Trim(SalesMan.Text).Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' LNumInv is the number passed to DataDelete when this record is next saved.
        LNumInv = NumInv.Text
        Me.Cursor = Cursors.Default
        ' The window title shows the shortcut, the user and the document number NumB.
        Me.Text = Sum_Rec.Shortcut2 + " / " + Users_UserName + " - " + CStr(NumB)
    End Sub

    ''' <summary>
    ''' S_Save reports its result through the shared Ok flag. A pending sync exits before Open_Net,
    ''' so no Close_Net is needed on that path. SumNumbers runs first so the saved totals match the
    ''' grid. The checks run in order: number, NumCode, then customer only when Sum_Rec.Check(21) is
    ''' on.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If
        Call Open_Net()
        Call SumNumbers(1, False)
        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
        ElseIf NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        ElseIf NCustomer = "" And Sum_Rec.Check(21) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
        Else
            ' Is_Older decides through Ok whether saving may go ahead.
            Call Is_Older()
            If Ok Then
                Call SS_Save()
                ' MSolM stores the rate at save time, and CmdCMoney later rescales prices from it.
                MSolM = Val(SolM.Text)
                Is_Save(19) = True
                NumInv.Focus()
                ' IsChanged is cleared before Majed runs, so the Save button ends up disabled.
                If IsRef Then Call Ref()
                IsChanged = False
                Call Majed()
            Else
                Call MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
                ' On refusal the document number is read again for the current NumInv text, and Ok
                ' stays False.
                Call Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If

        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Majed's order matters because later lines override earlier ones. Permissions and OpenHistory
    ''' are applied first, then NumRec = 0 disables export, image, print and change, then a "Freeze"
    ''' tag disables new and change.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        ' Save is enabled only when there are unsaved changes and NewEdit allows editing.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        TPayE.Enabled = Users_CheckL(130) And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(123) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(125) And Not OpenHistory
        CmdChange.Enabled = Users_CheckL(120) And Not OpenHistory
        SP.Visible = Users_CheckL(126)
        MVAT.Visible = Not TSaleE2.Checked
        NumInv.ReadOnly = Sum_Rec.Check(18)

        ' Users without Users_CheckL(0) have these fields limited by settings; for other users the
        ' fields keep their current state.
        If Not Users_CheckL(0) Then
            Audit.Enabled = Sum_Rec.Check(7)
            TSaleE2.Enabled = Sum_Rec.Check(7)
            SDate.Enabled = Not Sum_Rec.Check(19)
            Discount.ReadOnly = Sum_Rec.Check(20)
            SolH.ReadOnly = Sum_Rec.Check(20)
        End If
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdChange.Enabled = False
        ' Val("Freeze") is 0, so the text tag passes this check, while a nonzero numeric tag skips
        ' it.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdChange.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sum_Qty recalculates the edited cell's row, then rebuilds the totals; VAT applies only while
    ''' TSaleE2 is unchecked.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        Call Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, False, 5)
        Call SumNumbers(1, False)
    End Sub


    ''' <summary>
    ''' SumNumbers clears dano on entry and sets it again at the end. Writing to the text boxes can
    ''' call SumNumbers again, and those nested calls return at once.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        If dano Then : dano = False
            If Index = 1 Then
                ' The totals are cleared first, so an empty DG1 leaves them all at 0.
                SumLines.Text = 0 : SolNet.Text = 0 : MVAT.Text = 0
                Total.Text = 0 : SumNum.Text = 0
                If DG1.RowCount > 0 Then
                    For i = 0 To DG1.RowCount - 1
                        ' Column 3 adds to the quantity, column 7 to VAT and column 8 to Total;
                        ' SumLines counts only rows whose column 0 is not empty.
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(3, i).Value)
                        MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(7, i).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(8, i).Value)
                        If DG1.Item(0, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
                    Next i
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    ' A positive Discount percentage sets SolH and a negative one sets SolOther.
                    ' For example, Total 200 with 5 gives SolH 10, and with -5 gives SolOther 10.
                    ' Zero leaves both unchanged.
                    If Val(Discount.Text) > 0 Then
                        SolH.Text = Math.Round((Val(Total.Text) * Val(Discount.Text)) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) < 0 Then
                        SolOther.Text = Math.Round((Val(Total.Text) * Math.Abs(Val(Discount.Text))) / 100, Users_Digits)
                    End If

                    ' Unless Sum_Rec.Check(16) is on, the row VAT is scaled by the net share of
                    ' Total. For example, Total 200, SolH 10 and VAT 30 with Check(11) off give
                    ' 190*30/200 = 28.5. A zero Total skips the division.
                    If Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And Sum_Rec.Check(11) Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And Not Sum_Rec.Check(11) Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    Else : MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    ' TSaleE2 clears VAT after the scaling, whatever the rows hold.
                    If TSaleE2.Checked Then MVAT.Text = 0
                    If Sum_Rec.Check(11) Then
                        ' For example, 200 + 28.5 - 10 gives SolNet 218.5; SolOther is added only
                        ' when Check(11) is on.
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                    End If
                    ' Ins_To_Flex2 runs only when Sum_Rec.Check(9) is on and CodeInv is at most
                    ' 26.
                    If Sum_Rec.Check(9) And CodeInv <= 26 Then Call Ins_To_Flex2()
                End If
            Else
                ' A zero SolM is set to 1 so the divisions below cannot divide by zero.
                Dim sum1 As Double = 0
                Maden = 0 : Daen = 0 : Betwen = 0
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                If DG2.RowCount > 0 Then
                    For i = 0 To DG2.RowCount - 1
                        ' With Sam set, only DG2 rows whose column 2 is not empty are counted.
                        If (Sam = True And DG2.Item(2, i).Value <> "") Or Not Sam Then
                            ' A row uses the form rate SolM when column 7 or column 2 is empty or
                            ' column 7 equals SMoney; otherwise it uses its own rate from column
                            ' 8.
                            If DG2.Item(7, i).Value = "" Or DG2.Item(2, i).Value = "" Or DG2.Item(7, i).Value = SMoney.Text Then
                                sum1 = Val(SolM.Text)
                            Else : sum1 = Val(DG2.Item(8, i).Value)
                            End If
                            ' Users_Check(33) chooses multiply or divide, and after the loop the
                            ' opposite operation with SolM is applied. For example, in divide mode
                            ' 100 at row rate 4 gives 25, and with SolM 2 that becomes 50.
                            If Users_Check(33) Then
                                Maden += Val(DG2.Item(0, i).Value) * sum1
                                Daen += Val(DG2.Item(1, i).Value) * sum1
                            Else
                                Maden += Val(DG2.Item(0, i).Value) / sum1
                                Daen += Val(DG2.Item(1, i).Value) / sum1
                            End If
                        End If
                    Next i
                    If Users_Check(33) Then
                        Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
                    Else
                        Maden = Math.Round(Maden * Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen * Val(SolM.Text), Users_Digits)
                    End If
                    Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
                End If
            End If
            dano = True
        End If
    End Sub

    ''' <summary>
    ''' After Insert at Index + 1 the current row has not moved, so Index + 1 points at the new row
    ''' and the column is kept.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        Call SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_S6(DG1)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals and the changed state are updated only when the grid helper reports success.
        If Cmd_Cut_S6(DG1) Then
            Call SumNumbers(1, False)
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_S6(DG1, True) Then
            Call SumNumbers(1, False)
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            Call SumNumbers(1, False)
            DG1.Focus()
            Call SomethingChanged()
        End If
    End Sub

    ''' <summary>
    ''' The search starts one cell to the right of the current cell and checks visible columns for a
    ''' substring in the shown text. Each new row starts at column 0, and the search does not wrap
    ''' past the last row.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim ColIndex As Integer = DG1.CurrentCell.ColumnIndex + 1
        For i = DG1.CurrentRow.Index To DG1.RowCount - 1
            For ColIndex = ColIndex To DG1.ColumnCount - 1
                If DG1.Columns(ColIndex).Visible = True Then
                    Ok = InStr(DG1.Rows(i).Cells(ColIndex).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(ColIndex)
                        DG1.Rows(i).Cells(ColIndex).Selected = True
                        DG1.Focus() : Exit Sub
                    End If
                End If
            Next
            ColIndex = 0 : Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Prices in column 5 are moved from MSolM to the current rate. In multiply mode price 10 with
    ''' MSolM 4 and SolM 2 gives 20; otherwise it gives 5. MSolM is then updated, so a second click
    ''' changes nothing.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With DG1
                For i = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5)
                Next i
                MSolM = Val(SolM.Text)
                Call SumNumbers(1, False)
                Call SomethingChanged()
            End With
        End If
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' Val gives 0 for a cancelled box or non-numeric input, which leaves the quantities
            ' unchanged.
            j = Val(InputBox(LMessage(23), STitle, 1))
            If j <> 0 Then
                With DG1
                    For i = 0 To .RowCount - 1
                        .Item(3, i).Value = Val(.Item(3, i).Value) * j
                        Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5)
                    Next i
                    Call SumNumbers(1, False)
                    Call SomethingChanged()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Discount percentage is folded into each price: 50 with 10 becomes 45, and with -10 it
    ''' becomes 55.
    ''' </summary>
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With DG1
                For i = 0 To .RowCount - 1
                    .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) - (Val(.Item(5, i).Value) * Val(Discount.Text) / 100), Users_Digits)
                    Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5)
                Next i
                ' Discount, SolH and a surcharge in SolOther are cleared with dano off, so the
                ' change cannot recalculate mid-way and the discount is not taken twice.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0 : SolH.Text = 0 : dano = True
                Call SumNumbers(1, False)
                Call SomethingChanged()
            End With
        End If
    End Sub
End Class
