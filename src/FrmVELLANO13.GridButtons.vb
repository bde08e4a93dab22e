' Validates and saves an invoice-style form, refreshes its toolbar state and keeps its totals
' current as the two grids change. DG1 holds item rows that are summed into quantity, cost, tax
' and net fields, and DG2 holds rows whose two amount columns are summed into Maden and Daen, with
' their gap shown in Betwen. S_Save recomputes both sums, validates, then calls SS_Save and Majed.
' The editing buttons change DG1 and then rerun SumNumbers for both indexes before calling
' SomethingChanged. The form-level Ok flag carries the outcome out of S_Save, and the shared dano
' flag keeps SumNumbers from running inside itself.
Imports ADODB
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(IsRef As Boolean)
        ' On Error Resume Next
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()
        ' Totals are recomputed before validation so Betwen matches the current DG2. With Sam
        ' True, only DG2 rows with a value in column 2 are counted.
        Call SumNumbers(1, False)
        Call SumNumbers(2, True)
        If NumInv.Text = "" Then
            MsgBox(LMessage(152), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If
        If NCustomer = "" And Inv_Rec.Check(36) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
            Close_Net()
            Exit Sub
        End If
        ' Any nonzero gap blocks the save. For example, Maden 100 and Daen 90 give Betwen 10, and
        ' the save stops.
        If Val(Betwen.Text) Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Close_Net()
            Exit Sub
        End If
        ' Ok is tested right after Is_Older. The Else branch shows message 153 and rereads the
        ' invoice number through Read_NumB_StockF.
        Is_Older()
        If Ok Then
            ' When setting 2 is on, Is_Paid's result replaces Ok and can still cancel the save.
            If Inv_Rec.Check(2) Then
                Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
            End If
            If Ok Then
                SS_Save()
                ' MSolM keeps the rate in force at save time. CmdCMoney_Click uses it as the old
                ' rate when it rescales prices.
                MSolM = Val(SolM.Text)
                Is_Save(7) = True
                NumInv.Focus()
                If IsRef Then
                    Ref(1)
                    Ref(2)
                End If
                ' IsChanged is cleared before Majed runs, so Majed leaves CmdSave disabled.
                IsChanged = False
                Majed()
            End If
        Else
            MsgBox(LMessage(153), vbExclamation, STitle)
            Call Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets control states from user permissions (Users_CheckL), invoice settings (Inv_Rec.Check)
    ''' and history mode. The NumRec and NumQ checks at the end run last, so they override any
    ''' enabling done earlier.
    ''' </summary>
    Private Sub Majed()
        ' On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        If CodeInv = 4 Then
            CmdChange.Enabled = Users_CheckL(53) And Not OpenHistory
        Else
            CmdChange.Enabled = Users_CheckL(63) And Not OpenHistory
        End If
        TPayE.Enabled = Users_CheckL(80)
        CmdNew.Enabled = Users_CheckL(73) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(75) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        CmdBillPrint.Enabled = Users_CheckL(75) And Not OpenHistory
        SP.Visible = Users_CheckL(76)
        MVAT.Visible = Not (TSaleE2.Checked)
        TotalCost.Visible = Users_CheckL(0)

        NumInv.ReadOnly = Inv_Rec.Check(32)
        ' The Inv_Rec-based limits apply only when Users_CheckL(0) is False. Otherwise these
        ' controls keep their current state.
        If Users_CheckL(0) = False Then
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
        ' A form whose Tag is "Freeze" gives Val 0, so it passes the first test and then cannot
        ' start a new record.
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False : Exit Sub
    End Sub
    ''' <summary>
    ''' Recomputes one edited row, then may add free items and refresh the totals. Free items are
    ''' added only for CodeInv 5 with setting 3 on, on a row not marked "G" with a positive
    ''' quantity. The edited column must be 8 when Users_Check(11) is set, or else 7, 8 or 24.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        ' On Error Resume Next
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        If Inv_Rec.Check(3) And DG1(23, Row).Value <> "G" And CodeInv = 5 And (Users_Check(11) And Col = 8 Or Not Users_Check(11) And (Col = 7 Or Col = 8 Or Col = 24)) And Val(DG1(8, Row).Value) > 0 Then
            Call Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
            ' Only the unbroken run of "G" rows directly below the edited row is recomputed. The
            ' loop stops at the first other row.
            For i = Row + 1 To DG1.RowCount - 1
                If DG1(23, i).Value = "G" Then
                    Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                    Call Colors_DG(i)
                Else
                    Exit For
                End If
            Next
        End If
        Call Colors_DG(Row)
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        ' On Error Resume Next
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            Dim A100 As Double = 0
            Dim AS100 As Double = 0

            Total.Text = 0
            SumNum.Text = 0
            SumKg.Text = 0
            MVAT_Gift = 0
            TotalCost.Text = 0
            TotalGift = 0
            SolNet.Text = 0
            MVAT.Text = 0
            SumLines.Text = 0
            If DG1.RowCount <= 0 Then GoTo 1
            For i As Integer = 0 To DG1.RowCount - 1
                ' A100 sums column 7 and is shown after the quantity as "qty / A100".
                If Users_Check(11) = False Then A100 = A100 + Val(DG1(7, i).Value)
                SumNum.Text = Val(SumNum.Text) + Val(DG1(8, i).Value)
                SumKg.Text = Val(SumKg.Text) + Val(DG1(8, i).Value) * Val(DG1(21, i).Value)
                TotalCost.Text = Val(TotalCost.Text) + Val(DG1(8, i).Value) * Val(DG1(22, i).Value)
                ' Cost counts as gift only when the row's column 11 is zero and it is marked "G".
                If Val(DG1(11, i).Value) = 0 And DG1(23, i).Value = "G" Then
                    TotalGift = TotalGift + Val(DG1(8, i).Value) * Val(DG1(22, i).Value)
                End If
                ' Column 13 of rows with zero in column 11 goes to MVAT_Gift instead of MVAT.
                If Val(DG1(11, i).Value) = 0 Then
                    MVAT_Gift = MVAT_Gift + Val(DG1(13, i).Value)
                Else
                    MVAT.Text = Val(MVAT.Text) + Val(DG1(13, i).Value)
                End If
                Total.Text = Val(Total.Text) + Val(DG1(14, i).Value)
                ' AS100 leaves out rows whose column 10 is -1. It is the discount base when
                ' CodeInv is not 4.
                If Val(DG1(10, i).Value) <> -1 Then AS100 = AS100 + Val(DG1(14, i).Value)
                If DG1(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next i
            TotalGift = Math.Round(TotalGift, Users_Digits)
            SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
            TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
            If A100 <> 0 Then
                SumNum.Text = SumNum.Text & " / " & CStr(A100)
            End If
            ' A positive Discount is a percent taken into SolH, and a negative one becomes the
            ' SolOther surcharge. With CodeInv 4, Total 200 and Discount 5, SolH is 10. With
            ' Discount -5, SolOther is 10. A zero Discount leaves both fields unchanged.
            If Val(Discount.Text) > 0 And CodeInv = 4 Then
                SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
            ElseIf Val(Discount.Text) > 0 And CodeInv <> 4 Then
                SolH.Text = Math.Round((AS100) * Val(Discount.Text) / 100, Users_Digits)
            ElseIf Val(Discount.Text) < 0 Then
                SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
            End If
            ' The summed tax is scaled to the discounted base. With Total 200, SolH 10 and tax 30,
            ' MVAT becomes 190*30/200 = 28.5.
            If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked = True Then
                MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
            ElseIf Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked = False Then
                MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
            Else
                MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
            End If
            MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
            If TSaleE2.Checked Then MVAT.Text = 0
            If TSaleE2.Checked Then MVAT_Gift = 0
            If TSaleE1.Checked Then
                ' Continuing the example, SolNet = 200 + 28.5 - 10 = 218.5. SolOther is added only
                ' when TSaleE1 is checked.
                SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
            Else
                SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
            End If
            If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
            If Inv_Rec.Check(13) Then Call Ins_To_Flex2()
        Else
            Dim B100 As Double = 0
            ' A zero rate is forced to 1 so the divisions below cannot divide by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount <= 0 Then GoTo 1
            For j As Integer = 0 To DG2.RowCount - 1
                If (Sam = True And DG2(2, j).Value <> "") Or Not Sam Then
                    ' Rows with no currency in column 7, or in the form's own currency, or with
                    ' column 2 empty, use SolM as their rate. Other rows use their column 8 rate.
                    If DG2(7, j).Value = "" Or DG2(2, j).Value = "" Or DG2(7, j).Value = SMoney.Text Then
                        B100 = Val(SolM.Text)
                    Else
                        B100 = Val(DG2(8, j).Value)
                    End If
                    ' The two modes convert in opposite directions. For amount 100, row rate 2 and
                    ' SolM 4, the multiply mode gives 100*2/4 = 50, and the divide mode gives
                    ' 100/2*4 = 200.
                    If Users_Check(33) Then
                        Maden.Text = Val(Maden.Text) + Val(DG2(0, j).Value) * B100
                        Daen.Text = Val(Daen.Text) + Val(DG2(1, j).Value) * B100
                    Else
                        ' A zero row rate falls back to SolM so the division below stays defined.
                        If B100 = 0 Then B100 = Val(SolM.Text)
                        Maden.Text = Val(Maden.Text) + Val(DG2(0, j).Value) / B100         '444 حسب القيمة
                        Daen.Text = Val(Daen.Text) + Val(DG2(1, j).Value) / B100
                    End If
                End If
            Next j
            If Users_Check(33) Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' This gap is what S_Save requires to be zero.
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
1:      dano = True
        ' Balance sits after the label, so it is refreshed even when a grid is empty.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
    End Sub
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        ' On Error Resume Next
        If DG1.RowCount = 0 Then
            ' In an empty grid the row goes first. Otherwise it goes below the current row, and
            ' the cursor keeps its column.
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' The helper's result shows whether the grid changed. Totals are recomputed only then.
        Dim T As Boolean = Cmd_Cut_S1(DG1, SDate)
        If T Then Call SumNumbers(1, False) : Call SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        Dim T As Boolean = Cmd_Past_S1(DG1, True)
        If T Then Call SumNumbers(1, False) : Call SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' The current row is deleted only after the user confirms, and the totals are then
        ' rebuilt.
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            ' The search starts at the column after the current cell and runs through visible
            ' columns only. Later rows start again at column 0, and the search does not wrap back
            ' to the top.
            Dim I As Integer = DG1.CurrentCell.ColumnIndex + 1
            For j As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For I = I To DG1.ColumnCount - 1
                    If DG1.Columns(I).Visible Then
                        ' InStr's position is stored as a Boolean in the shared Ok flag, so any
                        ' match above zero counts as True.
                        Ok = InStr(DG1.Rows(j).Cells(I).FormattedValue, SFind)
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(j).Cells(I)
                            DG1.Rows(j).Cells(I).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next I
                I = 0
                ' DoEvents keeps the window responsive while long grids are scanned.
                Application.DoEvents()
            Next j
        End If
    End Sub
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        ' On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For i As Integer = 0 To .RowCount - 1
                    ' Prices in columns 11 and 22 are rescaled from the old rate MSolM to the new
                    ' one. With MSolM 4 and new SolM 2, a price of 10 becomes 20 in the multiply
                    ' mode, or 5 otherwise.
                    If Users_Check(33) Then
                        .Item(11, i).Value = Math.Round(Val(.Item(11, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        .Item(22, i).Value = Math.Round(Val(.Item(22, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(11, i).Value = Math.Round(Val(.Item(11, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        .Item(22, i).Value = Math.Round(Val(.Item(22, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next i
                ' Storing the new rate means a second click does not rescale the prices again.
                MSolM = Val(SolM.Text)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub
End Class
