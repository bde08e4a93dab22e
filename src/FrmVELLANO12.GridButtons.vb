' Saves a sales-style document and runs the toolbar buttons that edit its two grids, DG1 holding
' item lines and DG2 holding entries. Any change to DG1 goes through Collect_Numbers for each
' affected row and then SumNumbers(1), which rebuilds the totals, VAT, net and balance.
' SumNumbers(2) folds DG2 into Maden, Daen and their difference Betwen, which S_Save checks before
' it saves. Majed refreshes which buttons are enabled, using permissions, history mode and record
' counts. The shared flag dano keeps SumNumbers from re-entering itself while it writes totals.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Partial Public Class FrmVELLANO12
    Inherits Form

    ''' <summary>
    ''' Ok is the result that callers read, and every early exit sets it False. The exits after
    ''' Open_Net also call Close_Net. The sync exit comes before Open_Net, so it has no connection
    ''' to close.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        ' Both grids are re-summed before validation so that Betwen is current. With Sam = True,
        ' only DG2 rows with a value in column 2 are counted.
        Call Open_Net() : Call SumNumbers(1, False) : SumNumbers(2, True)
        If NumInv.Text = "" Then MsgBox(LMessage(149), vbExclamation, STitle) : NumInv.Focus() : Ok = False : Call Close_Net() : Exit Sub
        If NumCode = "" Then MsgBox(LMessage(150), vbExclamation, STitle) : Ok = False : SCode.Focus() : Call Close_Net() : Exit Sub
        If NCustomer = "" And Inv_Rec.Check(36) = True Then MsgBox(LMessage(134), vbExclamation, STitle) : Ok = False : CCode.Focus() : Call Close_Net() : Exit Sub
        ' A non-zero Betwen means the Maden and Daen totals differ, so the save is refused.
        If Val(Betwen.Text) <> 0 Then MsgBox(LMessage(128), vbExclamation, STitle) : Ok = False : DG2.Focus() : Call Close_Net() : Exit Sub
        Call Is_Older()
        If Ok = True Then
            ' Is_Paid is consulted only when Inv_Rec.Check(2) is set, and its result replaces Ok.
            If Inv_Rec.Check(2) = True Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
            If Ok = True Then
                ' MSolM records the rate in use at save time. CmdCMoney later rescales prices by
                ' the ratio between MSolM and the new SolM.
                Call SS_Save() : MSolM = Val(SolM.Text) : Is_Save(8) = True : NumInv.Focus()
                If IsRef = True Then Call Ref(1) : Call Ref(2)
                ' IsChanged is cleared before Majed runs, so Majed disables CmdSave.
                IsChanged = False : Call Majed()
            End If
        Else
            MsgBox(LMessage(95), vbExclamation, STitle)
            ' On failure the number is re-read through Read_NumB_StockF before focus returns to
            ' NumInv.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text) : NumInv.Focus()
            Ok = False
        End If
        Call Close_Net()
    End Sub
    ''' <summary>
    ''' Recomputes enabled and visible states from scratch, so it can be called after any state
    ''' change.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        If IsChanged = True Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        TPayE.Enabled = Users_CheckL(60)
        CmdNew.Enabled = Users_CheckL(53) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(55) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Visible = Users_CheckL(56)
        MVAT.Visible = Not TSaleE2.Checked
        NumInv.ReadOnly = Inv_Rec.Check(32)
        ' The per-document restrictions from Inv_Rec.Check apply only when Users_CheckL(0) is
        ' False. Otherwise these controls keep their current state.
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
        ' These record-count checks run after the permission checks, so with no records the
        ' buttons are disabled whatever the permissions say.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
    ''' <summary>
    ''' Recalculates one DG1 row and then both totals.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        On Error Resume Next
        Call Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Call SumNumbers(1, False) : Call SumNumbers(2, False)
    End Sub
    ''' <summary>
    ''' dano works as a re-entrancy guard. It is False while totals are written, so any handler
    ''' fired by these Text changes that calls SumNumbers returns at once. On Error Resume Next lets
    ''' execution reach the reset to True even after an error.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            Dim B As Double = 0
            Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0 : SolNet.Text = 0 : MVAT.Text = 0 : SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For I As Integer = 0 To DG1.RowCount - 1
                    ' Column 7 is added to B only when Users_Check(11) is False. Column 8 times
                    ' column 21 accumulates into SumKg.
                    If Users_Check(11) = False Then B += Val(DG1.Item(7, I).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I).Value)
                    SumKg.Text = Val(SumKg.Text) + (Val(DG1.Item(8, I).Value) * Val(DG1.Item(21, I).Value))
                    MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, I).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(14, I).Value)
                    If DG1.Item(2, I).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next I
                SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' A non-zero B is appended, for example SumNum 12 and B 3 display as "12 / 3".
                If B <> 0 Then SumNum.Text = SumNum.Text & " / " & B
                ' A positive Discount sets SolH as a percentage of Total, and a negative Discount
                ' sets SolOther from its absolute value. For example, Total 200 and Discount 5
                ' give SolH 10, while Discount -5 gives SolOther 10. A Discount of zero changes
                ' neither.
                If Val(Discount.Text) > 0 Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits) Else If Val(Discount.Text) < 0 Then SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                ' Summed VAT is scaled to the adjusted base, for example Total 200, MVAT 30 and
                ' SolH 10 give 190*30/200 = 28.5. The Total <> 0 test prevents division by zero.
                ' When Check(29) is set, MVAT is only rounded.
                If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked = True Then
                    MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                Else
                    If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked = False Then MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits) Else MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                End If
                If TSaleE2.Checked = True Then MVAT.Text = 0
                ' Continuing the example, SolNet = 200 + 28.5 - 10 = 218.5. SolOther is added only
                ' when TSaleE1 is checked.
                If TSaleE1.Checked = True Then SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                If Inv_Rec.Check(13) = True Then Call Ins_To_Flex2()
            End If
        Else
            Dim A As Double = 0
            ' A zero SolM is forced to 1 because the final step divides by it when Users_Check(33)
            ' is set.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For I As Integer = 0 To DG2.RowCount - 1
                    ' And binds tighter than Or, so this reads (Sam And column 2 non-empty) Or Not
                    ' Sam. When Sam is True, rows with an empty column 2 are skipped.
                    If Sam = True And DG2.Item(2, I).Value <> "" Or Sam = False Then
                        ' A row uses SolM as its rate when column 7 is empty, column 2 is empty,
                        ' column 7 equals SMoney, or column 8 is zero without Users_Check(33).
                        ' Otherwise it uses its own column 8.
                        If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Or (Val(DG2.Item(8, I).Value) = 0 And Not Users_Check(33)) Then A = Val(SolM.Text) Else A = Val(DG2.Item(8, I).Value)
                        ' Users_Check(33) reverses the direction of conversion. Without it, column
                        ' 0 of 100 with A 4 adds 25, which is then multiplied by SolM 1 to give
                        ' 25. With it and SolM 4, 100 with A 2 adds 200, and the final division by
                        ' 4 gives 50.
                        If Users_Check(33) = True Then
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, I).Value) * (A))
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, I).Value) * (A))
                        Else
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, I).Value) / (A))
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, I).Value) / (A))
                        End If
                    End If
                Next I
                If Users_Check(33) = True Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                Betwen.Text = Math.Round(Math.Abs((Val(Maden.Text) - Val(Daen.Text))), Users_Digits)
            End If
        End If
        dano = True
        ' Balance is recomputed for either Index, but only when the dano guard let the call run.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' Inserts below the current row and keeps the current column. An empty grid gets its first
        ' row at index 0.
        If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : DG1.CurrentCell = DG1(0, 0) Else DG1.Rows.Insert(DG1.CurrentRow.Index + 1) : DG1.CurrentCell = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index + 1)
        Call SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recalculated only when the cut helper reports that it changed something.
        Dim c As Boolean = Cmd_Cut_S1(DG1, SDate)
        If c = True Then Call SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        Dim c As Boolean = Cmd_Past_S1(DG1, True)
        If c = True Then Call SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : Call SomethingChanged() : Call SumNumbers(1, False) : SumNumbers(2, False) : DG1.Focus()
    End Sub
    ''' <summary>
    ''' The search starts one column to the right of the current cell, so repeated searches move
    ''' forward. Later rows start at column 0, and the search does not go back to rows above the
    ''' start.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind) : If SFind = "" Then Exit Sub
        Dim x1 As Integer
        x1 = DG1.CurrentCell.ColumnIndex + 1
        For y1 As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
            For x1 = x1 To DG1.ColumnCount - 1
                If DG1.Columns(x1).Visible = True Then
                    ' InStr returns a position, which converts to True when it is non-zero. Hidden
                    ' columns are skipped.
                    Ok = InStr(DG1(x1, y1).FormattedValue, SFind) : If Ok = True Then DG1.CurrentCell = DG1.Rows(y1).Cells(x1) : DG1.Focus() : Exit Sub
                End If
            Next
            x1 = 0
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Rescales prices in columns 11 and 22 by the rate change since MSolM. For example, with MSolM
    ''' 2 and SolM 4, and without Users_Check(33), a price of 10 becomes 20.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If Users_Check(33) = True Then
                        .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next I
                ' MSolM is updated so that the next rate change is measured from the new rate.
                MSolM = Val(SolM.Text) : Call SumNumbers(1, False) : SumNumbers(2, False) : Call SomethingChanged()
            End With
        End If
    End Sub
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        ' The multiplier is truncated to an integer, and zero or non-numeric input cancels.
        J = CInt(Val(InputBox(LMessage(23), STitle, "1"))) : If J = 0 Then Exit Sub
        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' With Users_Check(11) only column 8 is multiplied. Otherwise column 7 is
                ' multiplied and column 8 is rebuilt from column 24, for example 3 times 2 gives
                ' 6, and 6 times 12 gives 72.
                If Users_Check(11) = True Then
                    .Item(8, I).Value = Val(.Item(8, I).Value) * J
                Else
                    .Item(7, I).Value = Val(.Item(7, I).Value) * J
                    .Item(8, I).Value = Math.Round(Val(.Item(7, I).Value) * Val(.Item(24, I).Value), Users_Digits)
                End If
                Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next I
        End With
        Call SumNumbers(1, False) : SumNumbers(2, False) : Call SomethingChanged()
    End Sub
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    ' The discount percentage is moved into each price, for example 50 with
                    ' Discount 10 becomes 45.
                    .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) - ((Val(.Item(11, I).Value) * (Val(Discount.Text))) / 100), Users_Digits)
                    Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next I
                ' dano is held False while Discount and SolH are cleared, so their change handlers
                ' cannot re-sum against half-updated values before the explicit sum below.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0 : SolH.Text = 0 : dano = True
                Call SumNumbers(1, False) : SumNumbers(2, False) : Call SomethingChanged()
            End With
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmE As New FrmExcelE
        If FrmE.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then I = 0 Else I = DG1.CurrentRow.Index
            For y As Integer = 0 To FrmE.DG.RowCount - 1
                ' Imported rows are inserted one after another below the current row. When DG1 is
                ' empty the first row goes to index 0.
                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else I += 1 : DG1.Rows.Insert(I)
                J = 0
                ' Source columns fill the visible DG1 columns in display order. For example,
                ' visible columns with DisplayIndex 0, 2 and 3 receive source columns 0, 1 and 2.
                For col As Integer = 0 To DG1.ColumnCount - 1
                    For c As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(c).DisplayIndex = col And DG1.Columns(c).Visible = True Then DG1.Item(c, I).Value = FrmE.DG.Item(J, y).Value.ToString : J += 1 : Exit For
                    Next
                Next col
                Application.DoEvents()
            Next y
            Call SumNumbers(1, False) : SumNumbers(2, False)
            Cursor = Cursors.Default

            Call SomethingChanged()
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands DG1 itself to the export dialog.
        ExpExcelE.DG = DG1 : ExpExcelE.ViewHide = False : ExpExcelE.ShowDialog(Me)
    End Sub
End Class
