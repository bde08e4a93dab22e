' Handles the toolbar buttons of the item grid DG1 and recalculates the form's totals. SumNumbers
' with Index 1 totals DG1 into the quantity, weight, cost, total, MVAT, discount and net boxes.
' Any other Index totals the DG2 lines into Maden, Daen and Betwen using the SolM rate. Each
' handler that changes DG1 rows then calls SumNumbers(1) and SumNumbers(2) and SomethingChanged.
' The shared dano flag acts as a guard: SumNumbers does nothing while it is False, and
' CmdCDiscount clears it while it resets the discount boxes.
Partial Public Class FrmSNA11
    Inherits Form


    ''' <summary>
    ''' Index 1 totals DG1 and any other value totals DG2. Sam only matters for DG2, where True
    ''' limits the sum to rows whose column 2 is not empty.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        ' With Resume Next a bad cell skips only its own statement, so execution still reaches the
        ' point where dano is set back to True.
        On Error Resume Next
        ' dano is cleared for the whole run, so a nested call made while the boxes are being
        ' rewritten returns without doing anything.
        If dano Then
            dano = False
            If Index = 1 Then
                Dim MSolM As Double = 0
                Dim SumOfSerial As Double = 0
                Total.Text = 0
                SumNum.Text = 0
                SumKg.Text = 0
                MVAT_Gift = 0
                TotalCost.Text = 0
                TotalGift = 0
                SolNet.Text = 0
                MVAT.Text = 0
                SumLines.Text = 0
                If DG1.RowCount > 0 Then
                    For r As Integer = 0 To DG1.RowCount - 1
                        ' MSolM sums column 7 unless Users_Check(11) is set, and is later appended
                        ' to SumNum as "quantity / MSolM".
                        If Not Users_Check(11) Then MSolM += Val(DG1.Item(7, r).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, r).Value)
                        ' Weight is quantity times the unit weight in column 21, e.g. 3 × 2.5 adds
                        ' 7.5.
                        SumKg.Text = Val(SumKg.Text) + Val(DG1.Item(8, r).Value) * Val(DG1.Item(21, r).Value)
                        TotalCost.Text = Val(TotalCost.Text) + Val(DG1.Item(8, r).Value) * Val(DG1.Item(22, r).Value)
                        ' TotalGift takes the cost of rows priced zero in column 11 that are
                        ' marked "G" in column 23.
                        If Val(DG1.Item(11, r).Value) = 0 And DG1.Item(23, r).Value = "G" Then
                            TotalGift += Val(DG1.Item(8, r).Value) * Val(DG1.Item(22, r).Value)
                        End If

                        ' Tax on zero-priced rows goes to MVAT_Gift, so it stays out of the MVAT
                        ' shown for the invoice.
                        If Val(DG1.Item(11, r).Value) = 0 Then
                            MVAT_Gift += Val(DG1.Item(13, r).Value)
                        Else
                            MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, r).Value)
                        End If
                        Total.Text = Val(Total.Text) + Val(DG1.Item(14, r).Value)
                        ' Rows whose column 10 is -1 are excluded from SumOfSerial, which is the
                        ' base used for a positive discount.
                        If Val(DG1.Item(10, r).Value) <> -1 Then
                            SumOfSerial += Val(DG1.Item(14, r).Value)
                        End If

                        ' SumLines counts only rows with a value in column 2. Every row header is
                        ' renumbered from 1.
                        If DG1.Item(2, r).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows.Item(r).HeaderCell.Value = (r + 1).ToString


                    Next
                    TotalGift = Math.Round(TotalGift, Users_Digits)
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    ' For example, a quantity of 12 with MSolM 5 displays as "12 / 5".
                    If MSolM <> 0 Then SumNum.Text &= " / " & MSolM

                    ' A positive Discount is a percent of SumOfSerial placed in SolH. A negative
                    ' one is a percent of the full Total placed in SolOther. With Total 200 and
                    ' SumOfSerial 150, a discount of 10 gives SolH 15 and a discount of -5 gives
                    ' SolOther 10. A zero discount leaves both boxes unchanged.
                    If Val(Discount.Text) > 0 Then
                        SolH.Text = Math.Round(SumOfSerial * Val(Discount.Text) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) < 0 Then
                        SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                    End If


                    ' The raw MVAT is scaled by the discounted base over Total, and the Total <> 0
                    ' test avoids a division by zero. With Total 200, MVAT 30, SolH 20 and
                    ' SolOther 0, the result is 180 × 30 / 200 = 27.
                    If Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And TSaleE1.Checked Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And Not TSaleE1.Checked Then
                        MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text))) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If

                    MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                    ' When TSaleE2 is checked, both tax figures are forced to zero after rounding.
                    If TSaleE2.Checked Then MVAT.Text = 0
                    If TSaleE2.Checked Then MVAT_Gift = 0
                    ' SolOther is added to the net only when TSaleE1 is checked. Continuing the
                    ' example, 200 + 27 - 20 gives 207.
                    If TSaleE1.Checked Then
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                    End If

                    ' When the first TPay option is selected, SolD mirrors the net amount.
                    If TPay.SelectedIndex = 0 Then
                        SolD.Text = SolNet.Text
                    End If
                    ' Ins_To_Flex2 runs only when Inv_Rec.Check(13) is set.
                    If Not Inv_Rec.Check(13) Then
                    Else
                        Ins_To_Flex2()
                    End If

                End If
            Else
                Dim MMun1 As Double = 0
                ' SolM falls back to 1 so the divisions below never divide by zero.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                Maden.Text = 0
                Daen.Text = 0
                Betwen.Text = 0
                If DG2.RowCount > 0 Then
                    For r As Integer = 0 To DG2.RowCount - 1
                        If (Sam And DG2(2, r).Value <> "") Or Not Sam Then
                            ' A row uses the form rate SolM when its column 7 or column 2 is
                            ' empty, or column 7 equals SMoney. It also does so when its own rate
                            ' is zero, unless Users_Check(33) is set. Otherwise it uses its own
                            ' rate from column 8.
                            If DG2.Item(7, r).Value = "" Or DG2.Item(2, r).Value = "" Or DG2.Item(7, r).Value = SMoney.Text Or (Val(DG2.Item(8, r).Value) = 0 And Not Users_Check(33)) Then
                                MMun1 = Val(SolM.Text)
                            Else
                                MMun1 = Val(DG2.Item(8, r).Value)
                            End If
                            ' Users_Check(33) multiplies each row by its rate and then divides the
                            ' sum by SolM. Otherwise each row is divided by its rate and the sum
                            ' is multiplied by SolM. For example, 100 at rate 4 with SolM 2 gives
                            ' 100 / 4 × 2 = 50.
                            If Users_Check(33) Then
                                Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, r).Value) * MMun1
                                Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, r).Value) * MMun1
                            Else
                                Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, r).Value) / MMun1
                                Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, r).Value) / MMun1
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
                    ' Betwen is the absolute gap between the two sides, so it never shows which
                    ' side is larger.
                    Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                End If
            End If
            dano = True
            ' Balance is refreshed after either branch and always uses SolNet minus SolPay.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a blank row after the current one and moves to it. An empty grid gets row 0 at
    ''' column 0 instead.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows.Item(0).Cells(0)
        Else
            ' Inserting below the current row leaves its index unchanged, so index + 1 on the next
            ' line is the new row in the same column.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Cmd_Cut_S1 reports whether rows changed, and totals are recalculated only then.
        If Cmd_Cut_S1(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' Deletion needs an explicit Yes; any other answer leaves the grid untouched.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub
        DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
        SomethingChanged()
        SumNumbers(1, False)
        SumNumbers(2, False)
        DG1.Focus()
    End Sub

    ''' <summary>
    ''' Searches forward for a substring of the displayed text, starting at the cell right of the
    ''' current one and skipping hidden columns. It stops at the first hit and does not wrap back to
    ''' the top.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click

        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim Col1 As Integer = DG1.CurrentCell.ColumnIndex + 1
        For Row As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
            For Col As Integer = Col1 To DG1.ColumnCount - 1
                If Not DG1.Columns(Col).Visible Then Continue For
                Ok = InStr(DG1.Rows(Row).Cells(Col).FormattedValue, SFind) <> 0
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(Row).Cells(Col)
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            ' After the starting row, later rows are scanned from column 0.
            Col1 = 0
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Re-prices columns 11 and 22 from the previous rate MSolM to the new SolM. Without
    ''' Users_Check(33), a price of 10 with MSolM 2 and SolM 4 becomes 10 × 4 / 2 = 20.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero rate would leave nothing to convert to, so the handler stops.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next
                ' Storing the new rate lets the next conversion start from it.
                MSolM = Val(SolM.Text)
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Multiplies the quantities of every row not marked "G" by a factor the user enters. A zero or
    ''' non-numeric entry cancels, because Val returns 0.
    ''' </summary>
    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j = 0 Then Exit Sub
            With DG1
                Dim I As Integer = 0
                ' The loop rereads RowCount on each pass, so rows added inside it are also
                ' visited.
                Do While I < .RowCount
                    If .Item(23, I).Value <> "G" Then
                        If Users_Check(11) Then
                            .Item(8, I).Value = Val(.Item(8, I).Value) * j
                        Else
                            ' Column 7 is scaled and column 8 is derived from it through column
                            ' 24. With column 7 at 2, a factor of 3 and column 24 at 12, this
                            ' gives 6 and 72.
                            .Item(7, I).Value = Val(.Item(7, I).Value) * j
                            .Item(8, I).Value = Math.Round(Val(.Item(7, I).Value) * Val(.Item(24, I).Value), Users_Digits)
                        End If
                        Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        If Inv_Rec.Check(3) And .Item(23, I).Value <> "G" And CodeInv = 1 Then
                            If Val(.Item(8, I).Value) > 0 Then
                                Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                                ' If the row below is now a "G" row, it is recalculated and
                                ' recoloured. The check above then skips it as a source row.
                                If .Item(23, I + 1).Value = "G" Then
                                    Collect_Numbers(DG1, Audit.Checked, 0, I + 1, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                                    Colors_DG(I + 1)
                                End If
                            End If
                        End If

                    End If
                    I += 1
                Loop
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Folds the Discount percent into each row's column 11 price, then clears the discount. A
    ''' price of 50 becomes 45 at 10 and 55 at -10.
    ''' </summary>
    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) - Val(.Item(11, I).Value) * Val(Discount.Text) / 100, Users_Digits)
                    Colors_DG(I)
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next
                ' Clearing dano stops SumNumbers from running while Discount, SolH and SolOther
                ' are being reset.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0
                SolH.Text = 0
                dano = True
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Imports rows from the FrmExcelA grid, inserting each one after the current row, or at row 0
    ''' when DG1 is empty.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Rt As New FrmExcelA
        If Rt.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            For r As Integer = 0 To Rt.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Import column j goes to the j-th visible DG1 column in display order. The inner
                ' loop finds the column whose DisplayIndex matches.
                For CO As Integer = 0 To DG1.ColumnCount - 1
                    For CI As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(CI).DisplayIndex = CO And DG1.Columns(CI).Visible Then
                            DG1.Item(CI, i).Value = Rt.DG.Item(j, r).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            Me.Cursor = Cursors.Default
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' Export reuses ExpExcelA on DG1 with ViewHide off.
        ExpExcelA.DG = DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The field dialog edits Temp_Inv_Rec. Only when PassGo is set is the copy adopted and saved.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Inv_Rec = Inv_Rec
        FrmFixedA.Tag = "A"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            ' Each entry except the last is written to ACC_T under Num = I + 120. Quotes in the
            ' texts are doubled to keep the SQL literals intact.
            For I As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(I) & "*" & Inv_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Inv_Rec.ItemsText(I), "'", "''") & "|" & Replace(Inv_Rec.OItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & I + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' The grid is rebuilt from the saved fields and resized, and focus returns to the
            ' first row.
            Get_Fields()
            DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows.Item(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' Sorting column 3 ascending puts the empty rows first. The loop then deletes row 0 until
        ' it has a value, and 50 blank rows are appended afterwards.
        DG1.Sort(DG1.Columns.Item(3), System.ComponentModel.ListSortDirection.Ascending)
        For I As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount += 50
        ' Only the DG1 totals are recalculated here.
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

End Class
