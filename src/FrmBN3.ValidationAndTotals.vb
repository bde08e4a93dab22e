' Handles saving, totals and row-editing commands for an inventory form. Grid DG1 holds the item
' lines (quantity in column 8, unit price in 10, line total in 11), and grid DG2 holds
' debit/credit lines with a currency and a rate. Every edit command ends with SumNumbers(1) and
' then SumNumbers(2). The first call totals DG1 and passes the rows on through Ins_To_Flex2. The
' second totals DG2 in the form's currency and sets Betwen to the gap between debit and credit.
' S_Save depends on those totals, and Copy/Cut/Paste pass a row between them through the shared
' CardG_ fields.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(ByVal IsRef As Boolean)
        ' Any runtime error in the steps below is skipped and execution moves to the next
        ' statement, so a failed call does not halt the save sequence.
        On Error Resume Next
        '********************************************
        SumNumbers(1, False)
        SumNumbers(2, True)
        ' Comparing with Nothing tests for the default value, so an empty or zero account blocks
        ' the save, sets Ok False for the caller and sends focus to SCode.
        If NumCode = Nothing Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب بضاعة أول المدة", vbExclamation, STitle)
            Ok = False : SCode.Focus() : Exit Sub
        End If
        ' Val gives a Double and Nothing compares as 0 here, so any nonzero debit/credit gap, even
        ' 0.01 after rounding, blocks the save.
        If Val(Betwen.Text) <> Nothing Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", vbExclamation, STitle)
            Ok = False : DG2.Focus() : Exit Sub
        End If
        '********************************************
        If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()
        '********************************************
        If Ok Then
            ' The user is asked only when Users_Check(12) is False and Send is not already set.
            ' Cancel aborts with Ok False, Yes sets Send and No clears it; in every other case
            ' Send is forced True.
            If Users_Check(12) = False And Send = False Then
                i = MsgBox("هل تريد ترحيل الجرد ؟", vbQuestion + vbYesNoCancel, STitle)
                If i = vbCancel Then Ok = False : Exit Sub
                If i = vbYes Then Send = True Else Send = False
            Else
                Send = True
            End If
            '********************************************
            If Ok Then
                ' Reached only after the account, the balance and the inventory-number checks have
                ' all passed.
                SS_Save() 'تخزين الفاتورة الرئيسية
                '********************************************
                Majed()
                ' Keeps the rate the record was saved with; CmdCMoney later uses it as the old
                ' rate when rescaling prices.
                MSolM = Val(SolM.Text) 'مايقفل به الميزان
                Is_Save(2) = True : NumInv.Focus()
                ' IsRef decides whether Ref(1) and Ref(2) run after the save.
                If IsRef Then 'لا تعمل في حالة التعديل أو الحذف
                    Ref(1) : Ref(2)
                End If
            End If
        Else
            ' Ok False here is treated as an already-used number. The next number is read into
            ' NumB but written to NumInv only when Users_Check(4) allows it, and the user has to
            ' save again.
            MsgBox("رقم الجرد المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", vbExclamation, STitle)
            Read_NumB_Stock_F("أول المدة", NumB)
            If Users_Check(4) Then NumInv.Text = NumB
            NumInv.Focus() : Ok = False
        End If
    End Sub
    '******************************************
    '******************************************
    Private Sub Majed()
        On Error Resume Next
        ' Each button follows one permission index. The two checks below are run after these so
        ' they can switch off buttons even when permission is granted.
        CmdSave.Enabled = New_Edit(2)
        CmdPrint.Enabled = Users_CheckL(55)
        CmdMaster.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        '********************************************
        If NumRec = Nothing Then CmdPrint.Enabled = False
        ' Printing needs NumRec and CmdMaster needs NumQ; when either is empty or zero its button
        ' stays disabled.
        If NumQ = Nothing Then CmdMaster.Enabled = False
    End Sub

    ''' <summary>
    ''' Works only on a row with an item code in column 2. A nonzero unit price sets total = qty ×
    ''' price (4 × 2.5 → 10). Otherwise, with a nonzero qty, it sets price = total ÷ qty (10 ÷ 4 →
    ''' 2.5). Results are rounded to Users_Digits.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Val(.Item(10, Row).Value) <> Nothing Then
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                ElseIf Val(.Item(8, Row).Value) <> Nothing Then
                    .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                End If
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Index 1 totals DG1 and any other value totals DG2. The text boxes are used as accumulators
    ''' through Val, so blank or non-numeric cells count as 0. Sam is passed on to Ins_To_Flex2, and
    ''' in the DG2 branch it limits the sum to coded rows.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim a As Integer
        Dim b As Double
        Dim c As Integer
        If Index = 1 Then
            ' The totals are reset before the loop, so an empty DG1 leaves them at 0 and skips
            ' Ins_To_Flex2.
            Total.Text = 0
            SumNum.Text = 0
            If DG1.RowCount > 0 Then
                For a = 0 To DG1.RowCount - 1
                    Total.Text = Val(Total.Text) + Val(DG1.Item(11, a).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, a).Value)
                Next a
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                Ins_To_Flex2(Sam)
            End If
        Else
            b = 0
            ' A blank or zero rate becomes 1, which keeps the divisions below from dividing by
            ' zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For c = 0 To DG2.RowCount - 1
                    ' With Sam True, rows with no code in column 2 are left out; with Sam False,
                    ' every row counts.
                    If (Sam And DG2.Item(2, c).Value <> "") Or Not Sam Then
                        ' Rows with no currency, no code, or the form's own currency SMoney use
                        ' the form rate SolM and get RMoney written to column 8. Other rows use
                        ' their own rate from column 7.
                        If DG2.Item(6, c).Value = "" Or DG2.Item(2, c).Value = "" Or DG2.Item(6, c).Value = SMoney.Text Then
                            b = CDbl(SolM.Text)
                            DG2.Item(8, c).Value = RMoney.Text
                        Else
                            b = Val(DG2.Item(7, c).Value)
                        End If
                        ' Debit (column 0) and credit (column 1) are converted to the base amount
                        ' by multiplying by the row rate.
                        Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, c).Value) * b
                        Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, c).Value) * b
                    End If
                Next c
                ' Dividing by SolM brings the sums back to the form currency. With SolM 1, a debit
                ' of 100 at rate 3.75 and a base-currency credit of 375 both give 375, so Betwen
                ' is 0.
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
    End Sub

    '*************************************************************************
    '***************  أوامر البرنامج المضافة لتسهيل عملية الإدخال  ***************
    '*************************************************************************
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets its first row at 0. Otherwise the new row goes below the current one,
        ' and since the current index is unchanged by that insert, +1 lands on the new row in the
        ' same column.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' Stores the current row's 15 cells in the shared CardG_ fields for CmdPast. Quantity, price
    ''' and total are stored as numbers through Val.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
        ' Blank date cells take the form date SDate, and both dates are formatted with R_Date.
        If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) Else CardG_Date1 = Format((DG1.Item(13, DG1.CurrentRow.Index).Value), R_Date)
        If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) Else CardG_Date2 = Format((DG1.Item(14, DG1.CurrentRow.Index).Value), R_Date)
    End Sub

    ''' <summary>
    ''' Does the same copy as CmdCopy, then blanks all 15 cells but keeps the row, and recomputes
    ''' both totals.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
        If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) Else CardG_Date1 = Format((DG1.Item(13, DG1.CurrentRow.Index).Value), R_Date)
        If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) Else CardG_Date2 = Format((DG1.Item(14, DG1.CurrentRow.Index).Value), R_Date)
        DG1.Item(0, DG1.CurrentRow.Index).Value = ""
        DG1.Item(1, DG1.CurrentRow.Index).Value = ""
        DG1.Item(2, DG1.CurrentRow.Index).Value = ""
        DG1.Item(3, DG1.CurrentRow.Index).Value = ""
        DG1.Item(4, DG1.CurrentRow.Index).Value = ""
        DG1.Item(5, DG1.CurrentRow.Index).Value = ""
        DG1.Item(6, DG1.CurrentRow.Index).Value = ""
        DG1.Item(7, DG1.CurrentRow.Index).Value = ""
        DG1.Item(8, DG1.CurrentRow.Index).Value = ""
        DG1.Item(9, DG1.CurrentRow.Index).Value = ""
        DG1.Item(10, DG1.CurrentRow.Index).Value = ""
        DG1.Item(11, DG1.CurrentRow.Index).Value = ""
        DG1.Item(12, DG1.CurrentRow.Index).Value = ""
        DG1.Item(13, DG1.CurrentRow.Index).Value = ""
        DG1.Item(14, DG1.CurrentRow.Index).Value = ""
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next
        ' Cancel or non-numeric input gives 0, so the loop does not run. Each pass inserts below
        ' the current row and moves onto it, so the pasted rows stack downward.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))
        For j As Integer = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If
            '********************************************
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            ' Column 5 takes Ins_Num's result for the stored value, or the stored value itself
            ' when that result is blank. The stored value is then replaced by what the cell holds,
            ' so later pastes start from it.
            DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2
        Next j
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' RowCount compared with Nothing means zero rows. No error trap is set in this handler.
        If DG1.RowCount = Nothing Then Exit Sub
        If MsgBox("هل أنت متأكد من الحذف ؟", vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        Dim Col, Row As Integer
        ' The previous search text is offered as the default. Cancel or empty input exits at the
        ' next line.
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind = Nothing Then Exit Sub
        ' The search starts one column to the right of the current cell in the current row, then
        ' continues left to right on each row below. It does not wrap back to the top.
        Col = DG1.CurrentCell.ColumnIndex + 1 'رقم العمود
        '********************************************
        For Row = DG1.CurrentRow.Index To DG1.RowCount - 1
            For Col = Col To DG1.ColumnCount - 1
                If DG1.Columns(Col).Visible = False Then GoTo Next_Col
                ' InStr returns the match position, so any nonzero value makes Ok True. Hidden
                ' columns are skipped and the displayed FormattedValue is compared.
                Ok = InStr(DG1.Rows(Row).Cells(Col).FormattedValue, SFind)
                If Ok Then DG1.CurrentCell = DG1.Rows(Row).Cells(Col) : DG1.Rows(Row).Cells(Col).Selected = True : DG1.Focus() : Exit Sub
Next_Col:   Next Col
            ' Rows after the first are searched from column 0.
            Col = 0
            Application.DoEvents()
        Next Row
    End Sub

    ''' <summary>
    ''' Rescales every unit price from the rate saved in MSolM to the current SolM: price × MSolM ÷
    ''' SolM. For example, 375 with MSolM 1 and SolM 3.75 becomes 100. The line total is then
    ''' recomputed as qty × new price.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        Dim i As Integer
        If MsgBox("هل أنت متأكد من التغيير ؟", vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        With DG1
            For i = 0 To .RowCount - 1
                .Item(10, i).Value = Math.Round(MSolM * Val(.Item(10, i).Value) / Val(SolM.Text), Users_Digits)
                .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
            Next i
        End With
        ' Updating MSolM means a second click without a rate change leaves prices as they are.
        MSolM = Val(SolM.Text) '************************
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount = Nothing Then Exit Sub
        ' Cancel, blank or zero input exits at the next line.
        j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
        If j = Nothing Then Exit Sub
        '********************************************
        With DG1
            For i As Integer = 0 To .RowCount - 1
                ' Rows with zero or blank quantity are skipped. The rest are multiplied and then
                ' follow the same price/total rule as Sum_Qty, e.g. qty 3 × 2 → 6, and at price 5
                ' the total becomes 30.
                If Val(.Item(8, i).Value) = Nothing Then Continue For
                .Item(8, i).Value = Val(.Item(8, i).Value) * j
                If Val(.Item(10, i).Value) <> Nothing Then
                    .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                ElseIf Val(.Item(8, i).Value) <> Nothing Then
                    .Item(10, i).Value = Math.Round(Val(.Item(11, i).Value) / Val(.Item(8, i).Value), Users_Digits)
                End If
            Next i
        End With
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Newxls As New FrmExcel
        ' Runs only when the FrmExcel dialog returns Yes. The wait cursor stays on until the
        ' import and totals finish.
        If Newxls.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = Nothing Then
                i = Nothing
            Else
                i = DG1.CurrentRow.Index
            End If
            '*******************************
            For Row As Integer = 0 To Newxls.DG.RowCount - 1
                ' An empty DG1 gets its first imported row at 0 with i left at 0. Each later row
                ' goes one below the previous insert, so the imported rows keep their order below
                ' the current row.
                If DG1.RowCount = Nothing Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                '*******************************
                j = Nothing
                ' Imported columns are mapped in order onto DG1's visible columns only. j counts
                ' the source column and moves forward only when a visible column is filled.
                For Col As Integer = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(Col).Visible Then
                        DG1.Item(Col, i).Value = Newxls.DG.Item(j, Row).Value.ToString
                        j += 1
                    End If
                Next Col
                '*******************************
                Application.DoEvents()
            Next Row
            ' Both totals are recomputed once, after all rows have been imported.
            SumNumbers(1, False)
            SumNumbers(2, False)
            '******************************
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
