' Form code behind an invoice-style screen with two grids: DG1 holds the item lines and DG2 holds
' a second set of amount rows. Edits, grid buttons and currency rescaling all end by calling
' SumNumbers, first with index 1 to total DG1 into the header fields and then with index 2 to
' total DG2 into Maden, Daen and Betwen. S_Save runs both totals before it validates, and refuses
' to save while Betwen is non-zero. Majed sets which buttons and fields are enabled from user
' permissions, Inv_Rec flags, OpenHistory and the record counts, and is called again after a
' successful save.
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Check_Sync exits before Open_Net, so this early exit needs no Close_Net; every later
        ' failure jumps to CancelS so the opened connection is always closed.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()
        SumNumbers(1, False)
        ' The DG2 pass runs with Sam True, so DG2 rows with an empty column 2 are left out of the
        ' Betwen figure checked below.
        SumNumbers(2, True)
        If NumInv.Text = "" Then MsgBox(LMessage(152), vbExclamation, STitle) : NumInv.Focus() : Ok = False : GoTo CancelS
        If NumCode = "" Then MsgBox(LMessage(150), vbExclamation, STitle) : Ok = False : SCode.Focus() : GoTo CancelS
        If NCustomer = "" And Inv_Rec.Check(36) Then
            MsgBox(LMessage(134), vbExclamation + vbOKOnly, STitle) : Ok = False : CCode.Focus() : GoTo CancelS
        End If
        ' A save is refused while the DG2 totals Maden and Daen differ, that is, while Betwen is
        ' not zero.
        If Val(Betwen.Text) <> 0 Then MsgBox(LMessage(128), vbExclamation, STitle) : Ok = False : DG2.Focus() : GoTo CancelS
        Is_Older()
        If Ok Then
            If Inv_Rec.Check(2) Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
            If Ok Then
                SS_Save()
                ' MSolM keeps the SolM value as saved; CmdCMoney later rescales prices by the
                ' ratio between this and a newly typed SolM.
                MSolM = Val(SolM.Text)
                Is_Save(7) = True
                NumInv.Focus()
                If IsRef Then
                    Ref(1)
                    Ref(2)
                End If
                IsChanged = False : Majed()
            End If
        Else
            MsgBox(LMessage(153), vbExclamation, STitle)
            ' When Ok is false after Is_Older, the number is read again through Read_NumB_StockF
            ' so the user can retry.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus() : Ok = False
        End If
CancelS:
        Close_Net()
    End Sub
    Private Sub Majed()
        On Error Resume Next
        ' Commands start out enabled from permissions and OpenHistory; the NumRec, NumQ and
        ' CodeInv checks at the end must stay last because they override these values.
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        ' CodeInv 4 uses permission 53 for CmdChange, and every other CodeInv uses permission 63.
        If CodeInv = 4 Then CmdChange.Enabled = Users_CheckL(53) And Not OpenHistory Else CmdChange.Enabled = Users_CheckL(63) And Not OpenHistory
        TPayE.Enabled = Users_CheckL(80)
        CmdNew.Enabled = Users_CheckL(73) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(75) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        CmdBillPrint.Enabled = Users_CheckL(75) And Not OpenHistory
        SP.Visible = Users_CheckL(76)
        MVAT.Visible = Not TSaleE2.Checked
        TotalCost.Visible = Users_CheckL(0)
        NumInv.ReadOnly = Inv_Rec.Check(32)
        ' Only users without Users_CheckL(0) get these controls limited by the Inv_Rec.Check
        ' flags; for other users the controls keep their current state.
        If Not Users_CheckL(0) Then
            Send.Enabled = Inv_Rec.Check(11)

            Audit.Enabled = Inv_Rec.Check(9)
            RMoney10.Enabled = Inv_Rec.Check(1)
            TSaleE1.Enabled = Inv_Rec.Check(1)
            TSaleE2.Enabled = Inv_Rec.Check(9)
            TSale.Enabled = Not Inv_Rec.Check(33)
            SDate.Enabled = Not Inv_Rec.Check(34)
            Discount.ReadOnly = Inv_Rec.Check(35)
            SolH.ReadOnly = Inv_Rec.Check(35)

        End If
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdChange.Enabled = False
        If CodeInv = 4 Then TotalCost.Visible = False
        If CodeInv = 4 Then CmdBillPrint.Visible = False
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Recomputes the edited row first, so the free-item test below sees its updated quantity
        ' in column 8.
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        ' The free-item rule applies only to non-"G" rows when CodeInv is 5 and Inv_Rec.Check(3)
        ' is set, and only after an edit to column 8, or to column 7, 8 or 24 when Users_Check(11)
        ' is off.
        If Inv_Rec.Check(3) And DG1(23, Row).Value <> "G" And CodeInv = 5 And ((Users_Check(11) And Col = 8) Or (Not Users_Check(11) And (Col = 7 Or Col = 8 Or Col = 24))) Then
            If Val(DG1(8, Row).Value) > 0 Then

                Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                ' Only the block of consecutive "G" rows directly below the edited row is
                ' recomputed; the first non-"G" row ends the loop.
                For i = Row + 1 To DG1.RowCount - 1
                    If DG1(23, i).Value = "G" Then
                        Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        Colors_DG(i)
                    Else
                        Exit For
                    End If
                Next
            End If
        End If
        Colors_DG(Row)
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim Temp, SC, Total_Daen As Double
        ' dano works as a guard: it is cleared while totals are being written and set again at the
        ' end, so any call that arrives while it is False does nothing.
        If dano Then
            dano = False
            If Index = 1 Then
                SC = 0 : Total_Daen = 0
                Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0 : MVAT_Gift = 0 : TotalCost.Text = 0
                TotalGift = 0
                SolNet.Text = 0 : MVAT.Text = 0 : SumLines.Text = 0
                If DG1.RowCount > 0 Then
                    For i As Integer = 0 To DG1.RowCount - 1
                        ' Column 7 is summed into SC only when Users_Check(11) is off; a non-zero
                        ' SC is appended to SumNum as "qty / SC".
                        If Not Users_Check(11) Then SC = SC + Val(DG1(7, i).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1(8, i).Value)
                        SumKg.Text = Val(SumKg.Text) + (Val(DG1(8, i).Value) * Val(DG1(21, i).Value))
                        TotalCost.Text = Val(TotalCost.Text) + (Val(DG1(8, i).Value) * Val(DG1(22, i).Value))
                        ' Rows with a zero column 11 put their column 13 into MVAT_Gift instead of
                        ' MVAT, and "G" rows among them add quantity × column 22 to TotalGift.
                        If Val(DG1(11, i).Value) = 0 And DG1(23, i).Value = "G" Then TotalGift += Val(DG1(8, i).Value) * Val(DG1(22, i).Value)
                        If Val(DG1(11, i).Value) = 0 Then
                            MVAT_Gift = MVAT_Gift + Val(DG1(13, i).Value)
                        Else : MVAT.Text = Val(MVAT.Text) + Val(DG1(13, i).Value)
                        End If
                        Total.Text = Val(Total.Text) + Val(DG1(14, i).Value)
                        ' Rows marked -1 in column 10 count toward Total but not toward
                        ' Total_Daen, which is the base for the non-CodeInv-4 discount.
                        If Val(DG1(10, i).Value) <> -1 Then Total_Daen = Total_Daen + Val(DG1(14, i).Value)
                        If DG1(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
                    Next
                    TotalGift = Math.Round(TotalGift, Users_Digits)
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    If SC <> 0 Then SumNum.Text = SumNum.Text & " / " & CStr(SC)
                    ' A positive Discount is a percentage written to SolH, and a negative one is
                    ' written to SolOther. For example, Total 200 with Discount 10 and CodeInv 4
                    ' gives SolH 20, and Discount -5 gives SolOther 10.
                    If Val(Discount.Text) > 0 And CodeInv = 4 Then
                        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) > 0 And Not CodeInv = 4 Then
                        SolH.Text = Math.Round(Total_Daen * Val(Discount.Text) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) < 0 Then
                        SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                    End If
                    ' The summed MVAT is scaled by the share of Total left after SolH (plus
                    ' SolOther when TSaleE1 is checked). With Total 200, SolH 20 and MVAT 30, this
                    ' gives 180 × 30 / 200 = 27. The Total ≠ 0 test keeps this division from
                    ' running on zero.
                    If Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And TSaleE1.Checked Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And Not TSaleE1.Checked Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                    If TSaleE2.Checked Then MVAT.Text = 0
                    If TSaleE2.Checked Then MVAT_Gift = 0
                    If TSaleE1.Checked Then
                        ' Continuing the example with TSaleE1 unchecked: SolNet = 200 + 27 − 20 =
                        ' 207.
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                    End If
                    If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                    If Inv_Rec.Check(13) Then Ins_To_Flex2()
                End If
            Else
                Temp = 0
                ' A SolM of 0 is replaced by 1 because the DG2 totals below divide by it.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
                If DG2.RowCount > 0 Then
                    For i As Integer = 0 To DG2.RowCount - 1
                        If (Sam And DG2(2, i).Value <> "") Or Not Sam Then
                            ' A row takes SolM as its rate when it has no column 7 or 2 value, or
                            ' its column 7 equals SMoney. A zero column 8 also falls back to SolM,
                            ' but only when Users_Check(33) is off. Otherwise the row's own column
                            ' 8 rate is used.
                            If DG2(7, i).Value = "" Or DG2(2, i).Value = "" Or DG2(7, i).Value = SMoney.Text Or (Val(DG2(8, i).Value) = 0 And Not Users_Check(33)) Then
                                Temp = Val(SolM.Text)
                            Else
                                Temp = Val(DG2(8, i).Value)
                            End If
                            ' With Users_Check(33), amounts are multiplied by the row rate and the
                            ' total is divided by SolM; otherwise the reverse is done. For
                            ' example, SolM 2, column 0 = 10 and rate 4 give 10 × 4 / 2 = 20 in
                            ' Maden.
                            If Users_Check(33) Then
                                Maden.Text = Val(Maden.Text) + (Val(DG2(0, i).Value) * Temp)
                                Daen.Text = Val(Daen.Text) + (Val(DG2(1, i).Value) * Temp)
                            Else
                                Maden.Text = Val(Maden.Text) + (Val(DG2(0, i).Value) / Temp)
                                Daen.Text = Val(Daen.Text) + (Val(DG2(1, i).Value) / Temp)
                            End If
                        End If
                    Next
                    If Users_Check(33) Then
                        Maden.Text = Math.Round((Val(Maden.Text) / Val(SolM.Text)), Users_Digits)
                        Daen.Text = Math.Round((Val(Daen.Text) / Val(SolM.Text)), Users_Digits)
                    Else
                        Maden.Text = Math.Round((Val(Maden.Text) * Val(SolM.Text)), Users_Digits)
                        Daen.Text = Math.Round((Val(Daen.Text) * Val(SolM.Text)), Users_Digits)
                    End If
                    Betwen.Text = Math.Round(Math.Abs((Val(Maden.Text) - Val(Daen.Text))), Users_Digits)
                End If
            End If
            dano = True
            ' Balance is refreshed after either index, from whatever SolNet and SolPay hold at
            ' that moment.
            Balance.Text = Math.Round((Val(SolNet.Text) - Val(SolPay.Text)), Users_Digits)
        End If
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' On an empty grid the row goes at position 0. Otherwise it goes directly below the
        ' current row, and the cursor moves onto it in the same column.
        If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : DG1.CurrentCell = DG1.Rows(0).Cells(0) Else DG1.Rows.Insert(DG1.CurrentRow.Index + 1) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed and the change is flagged only when the helper reports that it cut
        ' something.
        If Cmd_Cut_S1(DG1, SDate) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub
        ' Only the current row is removed, after the user confirms.
        DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
        SomethingChanged() : SumNumbers(1, False) : SumNumbers(2, False) : DG1.Focus()
    End Sub
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim Ca, Rw As Integer
        ' The search starts one column to the right of the current cell, so pressing Find again
        ' moves past the last match instead of finding it again.
        Ca = DG1.CurrentCell.ColumnIndex + 1 : Rw = DG1.CurrentRow.Index
        For i As Integer = Rw To DG1.RowCount - 1
            For Ca = Ca To DG1.ColumnCount - 1
                If DG1.Columns(Ca).Visible Then
                    ' The match is a substring test on the displayed FormattedValue of visible
                    ' cells. The search stops at the last row and does not wrap around to the top.
                    Ok = InStr(DG1.Rows(i).Cells(Ca).FormattedValue, SFind) <> 0
                    If Ok Then DG1.CurrentCell = DG1.Rows(i).Cells(Ca) : DG1.Rows(i).Cells(Ca).Selected = True : DG1.Focus() : Exit Sub
                End If
            Next
            ' Each later row is searched from column 0, and DoEvents keeps the form responsive
            ' while long grids are scanned.
            Ca = 0 : System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) <> vbYes Then Exit Sub
        For i As Integer = 0 To DG1.RowCount - 1
            If Users_Check(33) Then
                ' Columns 11 and 22 are rescaled from the last saved MSolM to the new SolM. For
                ' example, with MSolM 1 and SolM 4, a value of 100 becomes 25 when Users_Check(33)
                ' is on and 400 when it is off.
                DG1(11, i).Value = Math.Round(Val(DG1(11, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                DG1(22, i).Value = Math.Round(Val(DG1(22, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
            Else
                DG1(11, i).Value = Math.Round(Val(DG1(11, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                DG1(22, i).Value = Math.Round(Val(DG1(22, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
            End If
            Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Next
        ' MSolM is updated to the new SolM, so a second conversion scales from this SolM instead
        ' of applying the ratio twice.
        MSolM = Val(SolM.Text)
        SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
End Class
