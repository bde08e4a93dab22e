' Handles saving the stock invoice form, enabling its buttons, and the grid commands that edit its
' item rows. Every command that changes DG1 rows does the same steps: it edits the cells, reruns
' Collect_Numbers on each row whose price or quantity changed, then calls SumNumbers(1) for the
' item totals, SumNumbers(2) for the DG2 debit/credit balance, and SomethingChanged. S_Save
' refreshes those totals, validates the header and the DG2 balance, and only then writes through
' SS_Save. Results pass through shared fields: Ok carries pass/fail and dano guards SumNumbers
' against running inside itself.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Partial Public Class FrmSNA12
    Inherits Form
    ''' <summary>
    ''' Gives no return value; callers read the shared Ok field, which the checks below set to False
    ''' when saving is refused.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' When Check_Sync(True) is true the save is refused before any connection is opened.
        If Check_Sync(True) Then
            Ok = False
        Else
            ' Totals are recomputed before validation so Betwen matches the current rows;
            ' SumNumbers(2, True) counts only DG2 rows with column 2 filled. Close_Net below pairs
            ' with this Open_Net.
            Open_Net()
            SumNumbers(1, False) : SumNumbers(2, True)
            If NumInv.Text = "" Then
                MsgBox(LMessage(149), MsgBoxStyle.Exclamation, STitle) : NumInv.Focus() : Ok = False
            ElseIf NumCode = "" Then
                MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle) : Ok = False : SCode.Focus()
            ElseIf NCustomer = "" And Inv_Rec.Check(36) Then
                MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle) : Ok = False : CCode.Focus()
            ElseIf Val(Betwen.Text) <> 0 Then
                MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle) : Ok = False : DG2.Focus()
            Else
                ' Is_Older sets Ok; on failure the number fields are reloaded through
                ' Read_NumB_StockF and focus goes back to the number box.
                Is_Older() : If Ok Then
                    If Inv_Rec.Check(2) Then
                        ' This check runs only when Inv_Rec.Check(2) is set, and its result
                        ' replaces Ok.
                        Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
                    End If
                    If Ok Then
                        ' MSolM keeps the rate in force at save time; CmdCMoney later rescales
                        ' prices by the ratio between it and a new SolM.
                        SS_Save() : MSolM = Val(SolM.Text)
                        ' Both Ref calls sit inside the single-line If, so neither runs unless
                        ' IsRef is True.
                        Is_Save(8) = True : NumInv.Focus() : If IsRef Then Ref(1) : Ref(2)
                        ' IsChanged is cleared before Garsarex runs, so the Save button ends up
                        ' disabled.
                        IsChanged = False : Garsarex()
                    End If
                Else
                    MsgBox(LMessage(95), MsgBoxStyle.Exclamation, STitle)
                    Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text) : NumInv.Focus() : Ok = False
                End If
            End If
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Later assignments override earlier ones: the permission and setting results come first, and
    ''' the record-count checks at the end can still turn buttons off.
    ''' </summary>
    Private Sub Garsarex()
        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory : CmdExp1.Enabled = Not OpenHistory : CmdImage.Enabled = Not OpenHistory
        ' Save is enabled only while unsaved edits exist and NewEdit allows it.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        TPayE.Enabled = Users_CheckL(60) : CmdNew.Enabled = Users_CheckL(53) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(55) And Not OpenHistory : CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Visible = Users_CheckL(56) : MVAT.Visible = Not TSaleE2.Checked : NumInv.ReadOnly = Inv_Rec.Check(32)
        ' When Users_CheckL(0) is true, these field locks keep whatever state they already had.
        If Not Users_CheckL(0) Then
            Send.Enabled = Inv_Rec.Check(11) : Audit.Enabled = Inv_Rec.Check(9) : RMoney10.Enabled = Inv_Rec.Check(1)
            TSaleE1.Enabled = Inv_Rec.Check(1) : TSaleE2.Enabled = Inv_Rec.Check(9) : TSale.Enabled = Not Inv_Rec.Check(33)
            SDate.Enabled = Not Inv_Rec.Check(34) : Discount.ReadOnly = Inv_Rec.Check(35) : SolH.ReadOnly = Inv_Rec.Check(35)
        End If
        ' With NumRec = 0, export, image and print are forced off whatever the permissions above
        ' allowed.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        ' The second If is nested inside the first single-line If, so print is also disabled only
        ' when NumRec = 0.
        If NumRec = 0 Then CmdImage.Enabled = False : If NumRec = 0 Then CmdPrint.Enabled = False
        ' Val("Freeze") is 0, so the outer test passes and CmdNew is disabled exactly when Tag is
        ' "Freeze".
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
    ''' <summary>
    ''' Recomputes one edited cell's row through Collect_Numbers, then both totals.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    ''' <summary>
    ''' Index 1 totals the DG1 item rows into the invoice figures; any other index totals DG2 into
    ''' Maden, Daen and Betwen.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' dano is cleared on entry and set again at the end, so a call made during another run, or
        ' after a caller cleared dano as CmdCDiscount does, does nothing.
        If dano Then dano = False Else Exit Sub
        If Index = 1 Then
            Dim TempQt As Double = 0 : Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0 : SolNet.Text = 0 : MVAT.Text = 0 : SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For k As Integer = 0 To DG1.RowCount - 1
                    ' Column 7 quantities are summed only when Users_Check(11) is off; a nonzero
                    ' sum is appended to SumNum as "sum / TempQt".
                    If Not Users_Check(11) Then TempQt += Val(DG1.Item(7, k).Value)
                    ' SumKg weights column 8 by column 21; rows (2, 1.5) and (3, 1) give 6.
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, k).Value) : SumKg.Text = Val(SumKg.Text) + Val(DG1.Item(8, k).Value) * Val(DG1.Item(21, k).Value)
                    MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, k).Value) : Total.Text = Val(Total.Text) + Val(DG1.Item(14, k).Value)
                    ' SumLines counts rows whose column 2 is not empty; row headers are numbered
                    ' from 1.
                    If DG1.Item(2, k).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(k).HeaderCell.Value = (k + 1).ToString
                Next
                SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits) : Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                If TempQt <> 0 Then SumNum.Text = SumNum.Text & " / " & TempQt
                ' A positive Discount becomes SolH, an amount taken off; a negative one becomes
                ' SolOther, an amount added. With Total 200: Discount 10 gives SolH 20, and
                ' Discount -5 gives SolOther 10. The box not chosen keeps its old value.
                If Val(Discount.Text) > 0 Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits) _
                Else If Val(Discount.Text) < 0 Then SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                ' Unless Check(29) is set, the VAT sum is scaled by the ratio of discounted total
                ' to gross total, and SolOther counts only when TSaleE1 is checked. Example: Total
                ' 200, VAT 36, SolH 20, TSaleE1 off gives 180 × 36 / 200 = 32.4.
                If Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And TSaleE1.Checked Then MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits) _
                Else If Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And Not TSaleE1.Checked Then MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits) _
                Else MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                If TSaleE2.Checked Then MVAT.Text = 0
                ' Continuing the example: 200 + 32.4 − 20 = 212.4 net.
                If TSaleE1.Checked Then SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) _
                Else SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                ' When TPay is at its first entry, SolD takes the full net amount.
                If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                If Inv_Rec.Check(13) Then Ins_To_Flex2()
            End If
        Else
            Dim Temp2 As Double = 0
            ' A zero rate is replaced by 1 so that the divisions by SolM below never divide by
            ' zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For j As Integer = 0 To DG2.RowCount - 1
                    If (Sam And DG2.Item(2, j).Value <> "") Or Not Sam Then
                        ' A row uses the header rate SolM when its currency in column 7 is empty
                        ' or equals SMoney, when column 2 is empty, or when its column 8 rate is
                        ' zero (unless Users_Check(33) is set). Otherwise it uses its own column 8
                        ' rate.
                        If DG2.Item(7, j).Value = "" Or DG2.Item(2, j).Value = "" Or DG2.Item(7, j).Value = SMoney.Text Or (Val(DG2.Item(8, j).Value) = 0 And Not Users_Check(33)) Then Temp2 = Val(SolM.Text) Else Temp2 = Val(DG2.Item(8, j).Value)
                        ' Users_Check(33) picks the direction: the row rate either multiplies each
                        ' amount, and the sum is later divided by SolM, or divides it, and the sum
                        ' is later multiplied by SolM. Without 33, SolM 1 and a debit of 100 at
                        ' rate 4 adds 25.
                        If Users_Check(33) Then Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, j).Value) * Temp2 : Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, j).Value) * Temp2 _
                         Else Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, j).Value) / Temp2 : Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, j).Value) / Temp2
                    End If
                Next
                If Users_Check(33) Then Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits) : Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits) _
                Else Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits) : Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        ' Balance is refreshed for either index, but not when the dano guard caused an early exit.
        dano = True : Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
    End Sub
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets row 0; otherwise the new row goes below the current one and the
        ' cursor moves into it at the same column.
        If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : DG1.CurrentCell = DG1.Rows(0).Cells(0) Else DG1.Rows.Insert(DG1.CurrentRow.Index + 1) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals are refreshed only when Cmd_Cut_S1 reports that something was cut.
        If Cmd_Cut_S1(DG1, SDate) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = vbYes Then DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SomethingChanged() : SumNumbers(1, False) : SumNumbers(2, False) : DG1.Focus()
    End Sub
    ''' <summary>
    ''' Searches visible cells' displayed text, starting one column right of the current cell; later
    ''' rows start at column 0. The search stops at the last row without wrapping to the top.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim k, j As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            j = DG1.CurrentCell.ColumnIndex + 1
            For i As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For k = j To DG1.ColumnCount - 1
                    If DG1.Columns(k).Visible Then
                        ' InStr returns the match position, so any nonzero position stored in Ok
                        ' counts as found.
                        Ok = InStr(DG1.Rows(i).Cells(k).FormattedValue, SFind) : If Ok Then DG1.CurrentCell = DG1.Rows(i).Cells(k) : DG1.Focus() : Exit Sub
                    End If
                Next k
                j = 0
                Application.DoEvents()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Converts unit prices in columns 11 and 22 from the saved rate MSolM to the new SolM. Without
    ''' Users_Check(33), MSolM 2 and SolM 3 turn 10 into 15; with it, 10 becomes 6.67.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            With DG1
                For j As Integer = 0 To .RowCount - 1
                    If Users_Check(33) Then .Item(11, j).Value = Math.Round(Val(.Item(11, j).Value) * (MSolM / Val(SolM.Text)), Users_Digits) : .Item(22, j).Value = Math.Round(Val(.Item(22, j).Value) * (MSolM / Val(SolM.Text)), Users_Digits) _
                     Else .Item(11, j).Value = Math.Round(Val(.Item(11, j).Value) * (Val(SolM.Text) / MSolM), Users_Digits) : .Item(22, j).Value = Math.Round(Val(.Item(22, j).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    Collect_Numbers(DG1, Audit.Checked, 0, j, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next
                ' MSolM is updated so the next conversion starts from this rate.
                MSolM = Val(SolM.Text) : SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub
    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' The multiplier goes into the shared field j; blank or non-numeric input gives 0,
            ' which cancels.
            j = Val(InputBox(LMessage(23), STitle, "1")) : If j = 0 Then Exit Sub
            With DG1
                For i As Integer = 0 To .RowCount - 1
                    ' With Users_Check(11) only column 8 is multiplied. Otherwise column 7 is
                    ' multiplied and column 8 is rebuilt as column 7 × column 24: 2 × 3 = 6, then
                    ' 6 × 0.5 = 3.
                    If Users_Check(11) Then .Item(8, i).Value = Val(.Item(8, i).Value) * j _
                    Else .Item(7, i).Value = Val(.Item(7, i).Value) * j : .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(24, i).Value), Users_Digits)
                    Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next
                SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Folds the header Discount into each row's column 11 price: 50 at 10% becomes 45, and a
    ''' negative discount raises the price.
    ''' </summary>
    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            With DG1
                For j As Integer = 0 To .RowCount - 1
                    .Item(11, j).Value = Math.Round(Val(.Item(11, j).Value) - Val(.Item(11, j).Value) * Val(Discount.Text) / 100, Users_Digits)
                    Collect_Numbers(DG1, Audit.Checked, 0, j, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next
                ' With dano cleared, any SumNumbers call triggered while Discount and SolH are
                ' reset returns at once; the explicit totals then run after dano is restored.
                dano = False
                ' A negative discount had been carried as SolOther; it is cleared because the
                ' adjustment now sits in the prices.
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0 : SolH.Text = 0 : dano = True
                SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmExcel As New FrmExcelA
        If FrmExcel.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows go after the current row, or start at row 0 in an empty grid; i and j
            ' are shared fields.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            For k As Integer = 0 To FrmExcel.DG.RowCount - 1
                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else i += 1 : DG1.Rows.Insert(i)
                j = 0
                For v As Integer = 0 To DG1.ColumnCount - 1
                    For c As Integer = 0 To DG1.ColumnCount - 1
                        ' Source columns fill visible DG1 columns in display order, one per
                        ' display position, so hidden columns receive nothing and source order
                        ' must match the on-screen layout.
                        If DG1.Columns(c).DisplayIndex = v And DG1.Columns(c).Visible Then DG1.Item(c, i).Value = FrmExcel.DG.Item(j, k).Value.ToString : j += 1 : Exit For
                    Next
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False) : SumNumbers(2, False) : Cursor = Cursors.Default : SomethingChanged()
        End If
    End Sub
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' DG1 itself is handed to ExpExcelA for export, with ViewHide off.
        ExpExcelA.DG = DG1 : ExpExcelA.ViewHide = False : ExpExcelA.ShowDialog(Me)
    End Sub
End Class
