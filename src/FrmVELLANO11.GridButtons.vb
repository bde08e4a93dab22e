' Toolbar handlers for the line grid DG1 live here: insert, cut, paste, delete, find, currency
' rescaling, quantity multiplication, discount folding, Excel import and export, field layout and
' sort-and-compact. Most handlers that change rows end by calling SumNumbers(1) and SumNumbers(2)
' and then SomethingChanged, so the totals text boxes follow the grid. SumNumbers is guarded by
' the shared flag dano: it clears the flag while it works and sets it again at the end, so a call
' reached while dano is False does nothing. Currency rescaling relies on MSolM holding the rate
' the prices were last expressed in.
Imports System.Data.SqlClient

Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 totals DG1 into the invoice text boxes; any other Index totals DG2 into Maden, Daen
    ''' and Betwen. Sam only matters for DG2, where True limits the totals to rows whose column 2 is
    ''' filled. On Error Resume Next makes a failing cell read skip just that statement.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        ' When dano is already False the whole call is skipped, including the Balance update at
        ' the end.
        If dano = True Then
            dano = False
            If Index = 1 Then
                Dim SFree As Double = 0
                Dim SolNak As Double = 0
                Total.Text = 0
                SumNum.Text = 0 : SumKg.Text = 0 : MVAT_Gift = 0 : TotalCost.Text = 0 : TotalGift = 0
                SolNet.Text = 0 : MVAT.Text = 0 : SumLines.Text = 0

                If DG1.RowCount > 0 Then
                    For I As Integer = 0 To DG1.RowCount - 1
                        ' Column 7 is summed only when Users_Check(11) is False; a nonzero sum is
                        ' later shown after the quantity, as in "12 / 3".
                        If Users_Check(11) = False Then SFree = SFree + Val(DG1.Item(7, I).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I).Value)
                        ' Each row adds column 8 times column 21 to SumKg and column 8 times
                        ' column 22 to TotalCost, e.g. 3 × 2.5 adds 7.5.
                        SumKg.Text = Val(SumKg.Text) + (Val(DG1.Item(8, I).Value) * Val(DG1.Item(21, I).Value))
                        TotalCost.Text = Val(TotalCost.Text) + (Val(DG1.Item(8, I).Value) * Val(DG1.Item(22, I).Value))
                        If Val(DG1.Item(11, I).Value) = 0 And DG1.Item(23, I).Value = "G" Then TotalGift = TotalGift + (Val(DG1.Item(8, I).Value) * Val(DG1.Item(22, I).Value))
                        ' Column 13 goes to MVAT_Gift for rows whose column 11 is zero and to MVAT
                        ' otherwise, so gift lines never enter MVAT.
                        If Val(DG1.Item(11, I).Value) = 0 Then MVAT_Gift = MVAT_Gift + Val(DG1.Item(13, I).Value) Else MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, I).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(14, I).Value)
                        ' SolNak is the base for a positive discount: column 14 of every row
                        ' except those whose column 10 is -1.
                        If Val(DG1.Item(10, I).Value) <> -1 Then SolNak = SolNak + Val(DG1.Item(14, I).Value)
                        ' SumLines counts only rows with a value in column 2, while header
                        ' numbering covers every row.
                        If DG1.Item(2, I).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                    Next
                    TotalGift = Math.Round(TotalGift, Users_Digits)
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    If SFree <> 0 Then SumNum.Text = SumNum.Text & " / " & SFree
                    ' A positive Discount sets SolH from SolNak (10 on 200 gives 20); a negative
                    ' one sets SolOther from Total (-5 on 400 gives 20). Zero leaves both as they
                    ' were.
                    If Val(Discount.Text) > 0 Then SolH.Text = Math.Round(SolNak * Val(Discount.Text) / 100, Users_Digits) Else If Val(Discount.Text) < 0 Then SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                    ' MVAT is scaled by the share of Total left after the discount; e.g. Total
                    ' 200, SolH 20, MVAT 30 gives 30 × 180 / 200 = 27. The Total <> 0 test keeps
                    ' the division valid.
                    If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And TSaleE1.Checked = False Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                    ' With TSaleE2 checked both MVAT and MVAT_Gift are forced to zero after
                    ' rounding.
                    If TSaleE2.Checked Then MVAT.Text = 0
                    If TSaleE2.Checked Then MVAT_Gift = 0
                    ' SolOther is added to the net only under TSaleE1; continuing the example, 200
                    ' + 27 - 20 = 207.
                    If TSaleE1.Checked Then SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) _
                    Else SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                    ' With the first TPay option, SolD always mirrors SolNet.
                    If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                    If Inv_Rec.Check(13) Then Ins_To_Flex2()
                End If
            Else
                Dim Num9 As Double = 0
                ' SolM is set to 1 when zero so it can serve as a divisor below.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
                If DG2.RowCount > 0 Then
                    For I As Integer = 0 To DG2.RowCount - 1
                        ' And binds tighter than Or, so this reads (Sam And column 2 filled) Or
                        ' Not Sam.
                        If Sam = True And DG2.Item(2, I).Value <> "" Or Sam = False Then
                            ' The row's rate Num9 falls back to SolM when column 7 or column 2 is
                            ' empty or column 7 equals SMoney; otherwise it is column 8.
                            If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Or (Val(DG2.Item(8, I).Value) = 0 And Not Users_Check(33)) Then Num9 = Val(SolM.Text) Else Num9 = Val(DG2.Item(8, I).Value)
                            ' Users_Check(33) chooses the direction: multiply by the row rate and
                            ' later divide by SolM, or divide then multiply. With 100, rate 4 and
                            ' SolM 2 that gives 200 or 50.
                            If Users_Check(33) Then
                                Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, I).Value) * Num9)
                                Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, I).Value) * Num9)
                            Else
                                Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, I).Value) / Num9)
                                Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, I).Value) / Num9)
                            End If
                        End If
                    Next
                    If Users_Check(33) Then
                        Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                        Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                    Else
                        Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                        Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                    End If
                    ' Betwen is the absolute gap, so it never shows which side is larger.
                    Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                End If
            End If
            dano = True
            ' Balance is refreshed after either branch, always from SolNet and SolPay.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        End If
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' On an empty grid a first row is inserted at column 0; otherwise the new row goes below
        ' the current one and the cursor keeps its column.
        If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : DG1.CurrentCell = DG1.Rows(0).Cells(0) Else DG1.Rows.Insert(DG1.CurrentRow.Index + 1) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when Cmd_Cut_S1 returns True.
        If Cmd_Cut_S1(DG1, SDate) Then
            SumNumbers(1, False) : SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) Then
            SumNumbers(1, False) : SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' Delete needs a current row and a Yes answer; SomethingChanged runs before the totals are
        ' recomputed.
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False) : SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' Searching starts one cell right of the current cell, runs to the end of that row and
        ' then scans later rows from column 0; rows above are never searched.
        Dim J As Integer = DG1.CurrentCell.ColumnIndex + 1
        For I As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
            For J = J To DG1.ColumnCount - 1
                If DG1.Columns(J).Visible Then
                    ' Only visible columns are compared, as a substring of the displayed
                    ' FormattedValue.
                    Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind) <> 0
                    If Ok Then DG1.CurrentCell = DG1.Rows(I).Cells(J) : DG1.Focus() : Exit Sub
                End If
            Next
            ' J restarts at 0 so every row after the first is scanned in full.
            J = 0
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero SolM cancels the rescale, since it would be a divisor.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbNo Then Exit Sub
        With DG1
            For I As Integer = 0 To .RowCount - 1
                If Users_Check(33) Then
                    ' Columns 11 and 22 are converted from rate MSolM to the new SolM; e.g.
                    ' without Users_Check(33), MSolM 1 and SolM 4 turn 10 into 40.
                    .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                Else
                    .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                End If
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            ' MSolM takes the new rate so the next rescale starts from the current prices.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False) : SumNumbers(2, False)
            SomethingChanged()
        End With
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        ' The multiplier must be nonzero; a blank or non-numeric answer gives 0 and cancels.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG1
            Dim I As Integer = 0
            ' RowCount is read on every pass because Add_Free_Item can insert rows while the loop
            ' runs.
            Do While I < .RowCount
                ' Rows marked "G" in column 23 are never multiplied.
                If .Item(23, I).Value <> "G" Then
                    If Users_Check(11) Then
                        .Item(8, I).Value = Val(.Item(8, I).Value) * j
                    Else
                        ' Without Users_Check(11) column 7 is scaled and column 8 rebuilt as
                        ' column 7 × column 24; e.g. 2 × 3 = 6 and 6 × 12 = 72.
                        .Item(7, I).Value = Val(.Item(7, I).Value) * j
                        .Item(8, I).Value = Math.Round((Val(.Item(7, I).Value) * Val(.Item(24, I).Value)), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                    If Inv_Rec.Check(3) And .Item(23, I).Value <> "G" And CodeInv = 1 And Val(.Item(8, I).Value) > 0 Then
                        Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                        ' When the row after the current one is a "G" row its values and colours
                        ' are recomputed here; the "G" test then skips it on the next pass.
                        If .Item(23, I + 1).Value = "G" Then Collect_Numbers(DG1, Audit.Checked, 0, I + 1, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : Colors_DG(I + 1)
                    End If
                End If
                I += 1
            Loop
            SumNumbers(1, False) : SumNumbers(2, False)
            SomethingChanged()
        End With
    End Sub
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbNo Then Exit Sub
        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' The header Discount percentage is folded into each price in column 11: 50 with
                ' Discount 10 becomes 45, and a negative discount raises it.
                .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) - ((Val(.Item(11, I).Value) * Val(Discount.Text)) / 100), Users_Digits)
                Colors_DG(I)
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            ' dano stays False while Discount and SolH are reset, so a SumNumbers call reached
            ' during those assignments does nothing.
            dano = False
            ' A negative discount has just been folded into prices, so SolOther is cleared as
            ' well.
            If Val(Discount.Text) < 0 Then SolOther.Text = 0
            Discount.Text = 0 : SolH.Text = 0 : dano = True
            SumNumbers(1, False) : SumNumbers(2, False)
            SomethingChanged()
        End With
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Frm As New FrmExcelE()

        If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows are inserted one after another below the current row, or from row 0 on
            ' an empty grid.
            If DG1.RowCount = 0 Then I = 0 Else I = DG1.CurrentRow.Index
            For Z As Integer = 0 To Frm.DG.RowCount - 1
                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else I += 1 : DG1.Rows.Insert(I)
                J = 0
                ' Source column J goes to the J-th visible DG1 column in display order, so the
                ' import follows the on-screen layout rather than column indexes.
                For H As Integer = 0 To DG1.ColumnCount - 1
                    For K As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(K).DisplayIndex = H And DG1.Columns(K).Visible Then DG1.Item(K, I).Value = Frm.DG.Item(J, Z).Value.ToString() : J += 1 : Exit For
                    Next
                Next
                System.Windows.Forms.Application.DoEvents()
            Next
            SumNumbers(1, False) : SumNumbers(2, False)
            Cursor = Cursors.Default
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' FrmFixedE works through Temp_Inv_Rec; Inv_Rec takes its value back only when PassGo is
        ' set.
        Temp_Inv_Rec = Inv_Rec
        FrmFixedE.Tag = "A"
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            ' The loop stops at Count - 2, so the last ItemsSerial entry is not written. Each
            ' entry goes to the ACC_T row whose Num is I + 120, with quotes doubled in the Note
            ' text.
            For I As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(I) & "*" & Inv_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Inv_Rec.OItemsText(I) & "", "'", "''") & "|" & Replace(Inv_Rec.ItemsText(I) & "", "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & CStr(I + 120) & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' Fields and sizes are rebuilt from the accepted layout before the cursor moves back
            ' to the first row.
            Get_Fields() : DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' After an ascending sort on column 3, empty values come first and are removed from the
        ' top until a filled row appears.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For I As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        ' Fifty blank rows are appended, then only the DG1 totals are recomputed.
        DG1.RowCount += 50 : SumNumbers(1, False) : SomethingChanged()
    End Sub

End Class
