' Recomputes a document's totals from the item grid DG1 (quantity, weight, cost, tax, discount or
' surcharge, net) or, for any other index, sums columns 0 and 1 of DG2 after rate conversion, and
' handles the buttons that edit DG1 rows. Most handlers change the grid, then call SumNumbers(1,
' False) and then SomethingChanged, so the totals always follow the latest rows. The form-level
' flag dano gates SumNumbers: it runs only while dano is True, clears it while working and sets it
' back at the end. CmdCDiscount clears dano itself around its text writes for the same reason.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    '==========================================================
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        ' With On Error Resume Next, a statement that raises an error is skipped and execution
        ' goes on with the next one, so one bad cell does not stop the recount.
        On Error Resume Next
        ' While dano is False, any call made during the text box writes below returns at once
        ' without recounting.
        If dano Then
            dano = False
            ' Index 1 totals DG1; any other value takes the Else branch over DG2, where Sam
            ' decides which rows count.
            If Index = 1 Then
                Dim Tell As Double
                Dim TSolM As Double
                ' All outputs start at zero, so an empty grid leaves every total at zero.
                Total.Text = 0
                SumNum.Text = 0 : SumKg.Text = 0
                MVAT_Gift = 0
                TotalCost.Text = 0
                TotalGift = 0
                SolNet.Text = 0
                MVAT.Text = 0 : SumLines.Text = 0
                If DG1.RowCount > 0 Then
                    For i As Integer = 0 To DG1.RowCount - 1
                        ' Column 7 goes into Tell only when Users_Check(11) is False; a nonzero
                        ' Tell is later appended to SumNum as "quantity / Tell".
                        If Users_Check(11) = False Then Tell += Val(DG1(7, i).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1(8, i).Value)
                        ' Weight is column 8 times column 21 and cost is column 8 times column 22,
                        ' both summed across all rows.
                        SumKg.Text = Val(SumKg.Text) + Val(DG1(8, i).Value) * Val(DG1(21, i).Value)
                        TotalCost.Text = Val(TotalCost.Text) + Val(DG1(8, i).Value) * Val(DG1(22, i).Value)
                        ' A row with zero in column 11 and "G" in column 23 adds its cost to
                        ' TotalGift; any row with zero in column 11 sends its column 13 to
                        ' MVAT_Gift instead of MVAT.
                        If Val(DG1(11, i).Value) = 0 And DG1(23, i).Value = "G" Then TotalGift = TotalGift + Val(DG1(8, i).Value) * Val(DG1(22, i).Value)
                        If Val(DG1(11, i).Value) = 0 Then
                            MVAT_Gift = MVAT_Gift + Val(DG1(13, i).Value)
                        Else
                            MVAT.Text = Val(MVAT.Text) + Val(DG1(13, i).Value)
                        End If
                        '==================================================
                        Total.Text = Val(Total.Text) + Val(DG1(14, i).Value) : If Val(DG1(10, i).Value) <> -1 Then TSolM += Val(DG1(14, i).Value)
                        ' SumLines counts only rows whose column 2 is filled, while the header
                        ' numbering below numbers every row from 1.
                        If DG1(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows.Item(i).HeaderCell.Value = (i + 1).ToString
                    Next
                    ' Rounding to Users_Digits is done once after the loop, so the running sums
                    ' keep full precision.
                    TotalGift = Math.Round(TotalGift, Users_Digits)
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    If Tell <> 0 Then SumNum.Text = SumNum.Text & " / " & Tell
                    ' A positive Discount becomes SolH: from the whole Total when CodeInv is 14 or
                    ' more, otherwise from TSolM, which summed column 14 only over rows whose
                    ' column 10 is not -1. Example: Total 200, Discount 5, CodeInv 14 gives SolH
                    ' 10. A negative Discount goes to SolOther as a surcharge (-5 gives 10); a
                    ' zero Discount leaves both as they were.
                    If Val(Discount.Text) > 0 And CodeInv >= 14 Then
                        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                    Else
                        If Val(Discount.Text) > 0 And CodeInv < 14 Then
                            SolH.Text = Math.Round(TSolM * Val(Discount.Text) / 100, Users_Digits)
                        ElseIf Val(Discount.Text) < 0 Then
                            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                        End If
                    End If
                    ' CodeInv 21 clears tax, discount and surcharge entirely.
                    If CodeInv = 21 Then
                        MVAT_Gift = 0 : MVAT.Text = 0 : SolH.Text = 0 : SolOther.Text = 0
                    ElseIf CodeInv >= 11 Then
                        ' The summed tax is rescaled to the discounted base: MVAT × (Total − SolH
                        ' + SolOther) / Total. Example: Total 200, MVAT 30, SolH 10 gives 30 × 190
                        ' / 200 = 28.5. The Total <> 0 test keeps the division off zero.
                        If Val(Total.Text) <> 0 And Order_Rec.Check(10) = False Then
                            MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                        End If
                    Else
                        ' Below CodeInv 11, Inv_Rec.Check(15) decides whether SolOther enters the
                        ' tax base, and Check(29) True keeps the summed tax unscaled.
                        If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = True Then
                            MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                        ElseIf Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = False Then
                            MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                        End If
                    End If
                    MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                    ' Tax is zeroed when TSaleE2 is checked for CodeInv 11 and above, or when
                    ' Inv_Rec.Check(27) is False below 11. Net is Total + MVAT − SolH (+
                    ' SolOther), e.g. 200 + 28.5 − 10 = 218.5.
                    If CodeInv >= 11 Then
                        If TSaleE2.Checked Then MVAT.Text = 0
                        If TSaleE2.Checked Then MVAT_Gift = 0
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        If Inv_Rec.Check(27) = False Then MVAT.Text = 0
                        If Inv_Rec.Check(27) = False Then MVAT_Gift = 0
                        If Inv_Rec.Check(15) = True Then
                            SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                        Else
                            SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                        End If
                        ' Ins_To_Flex2 runs only on the CodeInv below 11 path, after SolNet is
                        ' final.
                        If Inv_Rec.Check(13) = True Then Ins_To_Flex2()
                    End If
                End If
            Else
                Dim Mosba3 As Double
                '============================================================
                Maden = 0
                Daen = 0
                Betwen = 0
                ' A zero SolM is replaced by 1 so the rate divisions in this branch never divide
                ' by zero.
                If Val(SolM.Text) = 0 Then SolM.Text = 1

                If DG2.RowCount > 0 Then
                    For i As Integer = 0 To DG2.RowCount - 1
                        ' With Sam True, rows with an empty column 2 are left out; with Sam False
                        ' every row counts.
                        If (Sam = True And DG2(2, i).Value <> "") Or Sam = False Then
                            ' A row uses the document rate SolM when its column 7 is empty or
                            ' equals SMoney, its column 2 is empty, or its column 8 is zero while
                            ' Users_Check(33) is False; otherwise it uses its own rate in column
                            ' 8.
                            If DG2(7, i).Value = "" Or DG2(2, i).Value = "" Or DG2(7, i).Value = SMoney.Text Or (Val(DG2(8, i).Value) = 0 And Users_Check(33) = False) Then
                                Mosba3 = Val(SolM.Text)
                            Else
                                Mosba3 = Val(DG2(8, i).Value)
                            End If
                            '=========================================
                            If Users_Check(33) = True Then
                                Maden = Maden + Val(DG2(0, i).Value) * Mosba3
                                Daen = Daen + Val(DG2(1, i).Value) * Mosba3
                            Else
                                Maden = Maden + Val(DG2(0, i).Value) / Mosba3
                                Daen = Daen + Val(DG2(1, i).Value) / Mosba3
                            End If
                        End If
                    Next
                    If Users_Check(33) = True Then
                        Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
                    Else
                        Maden = Math.Round(Maden * Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen * Val(SolM.Text), Users_Digits)
                    End If
                    ' Betwen is the absolute difference, so it never goes negative.
                    Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
                End If
            End If
            dano = True
        End If
    End Sub
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets row 0; otherwise the blank row goes below the current one and the
        ' selection follows it in the same column. No recount is needed for a blank row.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows.Item(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows.Item(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' The recount runs only when the cut helper reports True; paste below works the same way.
        If Cmd_Cut_S1(DG1, SDate) Then
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) Then
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        ' Deletion removes only the current row, and only after the user confirms.
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            Call SumNumbers(1, False)
            DG1.Focus()
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim K As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' Search starts one column right of the current cell, then from column 0 on each later
        ' row; hidden columns are skipped and rows above the current one are never searched.
        K = DG1.CurrentCell.ColumnIndex + 1
        For u As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
            For C As Integer = K To DG1.ColumnCount - 1
                If DG1.Columns(C).Visible = False Then Continue For
                Ok = InStr(DG1.Rows(u).Cells(C).FormattedValue, SFind)
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(u).Cells(C)
                    DG1.Rows(u).Cells(C).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            K = 0
            ' DoEvents after each row keeps the window responsive on long grids.
            Application.DoEvents()
        Next
    End Sub
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        Dim DGA As System.Windows.Forms.DataGridView
        On Error Resume Next
        ' A zero SolM exits before any division takes place.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DGA = DG1
            For I As Integer = 0 To DGA.RowCount - 1
                If Users_Check(33) = True Then
                    ' Columns 11 and 22 are rescaled between the previous rate MSolM and the new
                    ' SolM. Example with Users_Check(33) True: MSolM 1, SolM 4, price 100 becomes
                    ' 25.
                    DGA(11, I).Value = Math.Round(Val(DGA(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    DGA(22, I).Value = Math.Round(Val(DGA(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                Else
                    DGA(11, I).Value = Math.Round(Val(DGA(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    DGA(22, I).Value = Math.Round(Val(DGA(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                End If
                Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
            Next
            ' Storing the new rate means the next change scales from this rate, not the first one.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim DGA As System.Windows.Forms.DataGridView
        If DG1.RowCount > 0 Then
            ' A zero or non-numeric answer gives j = 0 and exits without changes.
            j = CInt(Val(InputBox(LMessage(23), STitle, "1")))
            If j = 0 Then Exit Sub
            DGA = DG1
            Dim I As Integer = 0
            ' The loop reads DGA.RowCount again on each pass, so any rows added during the loop
            ' are also visited; rows marked "G" in column 23 are never multiplied.
            Do While I < DGA.RowCount
                If DGA(23, I).Value <> "G" Then
                    ' With Users_Check(11) True, column 8 is multiplied directly; otherwise column
                    ' 7 is multiplied and column 8 is rebuilt as column 7 × column 24.
                    If Users_Check(11) = True Then
                        DGA(8, I).Value = Val(DGA(8, I).Value) * j
                    Else
                        DGA(7, I).Value = Val(DGA(7, I).Value) * j
                        DGA(8, I).Value = Math.Round(Val(DGA(7, I).Value) * Val(DGA(24, I).Value), Users_Digits)
                    End If
                    Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
                    ' Add_Free_Item is called only when Order_Rec.Check(2) is set, CodeInv is 13
                    ' or less and the row quantity is positive; a "G" row just below then gets its
                    ' own collect and colouring.
                    If Order_Rec.Check(2) = True And DGA(23, I).Value <> "G" And CodeInv <= 13 And Val(DGA(8, I).Value) > 0 Then
                        Add_Free_Item(UUID, DG1, SCode.Text, Order_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Order_Rec.MethodOfPrice2), SSend.SelectedIndex)
                        If DGA(23, I + 1).Value = "G" Then Call Collect_Numbers(DG1, Audit.Checked, 0, I + 1, Not TSaleE2.Checked, Order_Rec.Check(11), 1) : Call Colors_DG(I + 1)
                    End If
                End If
                I += 1
            Loop
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        Dim DGA As System.Windows.Forms.DataGridView
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DGA = DG1
            For I As Integer = 0 To DGA.RowCount - 1
                ' Each price in column 11 drops by Discount percent (100 at 10 becomes 90); a
                ' negative Discount raises it instead.
                DGA(11, I).Value = Math.Round(Val(DGA(11, I).Value) - Val(DGA(11, I).Value) * Val(Discount.Text) / 100, Users_Digits)
                Call Colors_DG(I)
                Call Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
            Next
            ' Discount, SolH and a surcharge in SolOther are cleared while dano is off, so these
            ' writes trigger no partial totals before the single recount below.
            dano = False
            If Val(Discount.Text) < 0 Then SolOther.Text = 0
            Discount.Text = 0 : SolH.Text = 0
            dano = True
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Frm As New FrmExcelA
        ' Imported rows are inserted one by one below the current row, with i tracking the
        ' insertion point.
        If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For R As Integer = 0 To Frm.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' For each display position, the visible column shown there takes the next
                ' imported value, so data fills the columns in on-screen order and hidden columns
                ' are skipped.
                For M As Integer = 0 To DG1.ColumnCount - 1
                    For U As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns.Item(U).DisplayIndex = M And DG1.Columns.Item(U).Visible = True Then
                            DG1.Item(U, i).Value = Frm.DG.Item(j, R).Value.ToString
                            j += 1 : Exit For
                        End If
                    Next
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            Me.Cursor = Cursors.Default : SomethingChanged()
        End If
    End Sub
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' The export dialog receives the live grid and is shown modally.
        ExpExcelA.DG = Me.DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' The fields dialog edits Temp_Order_Rec, and Order_Rec takes it back only when PassGo is
        ' set afterwards.
        Temp_Order_Rec = Order_Rec
        FrmFixedA.Tag = "D" : T_NumRec = 8 : FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Order_Rec = Temp_Order_Rec
            ' For CodeInv 14 and above, item 10 is forced hidden with zero width.
            If CodeInv >= 14 Then Order_Rec.Items(10) = False : Order_Rec.ItemsWidth(10) = 0
            ' Each field except the last is saved to ACC_T under Num = index + 113: NumDoc holds
            ' width*serial and Note holds both texts joined by "|", with single quotes doubled so
            ' they stay inside the SQL string literal.
            For I As Integer = 0 To Order_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Order_Rec.ItemsWidth(I) & "*" & Order_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Order_Rec.ItemsText(I), "'", "''") & "|" & Replace(Order_Rec.OItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & (I + 113) & " And [NumK] = " & Order_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' The grid is rebuilt from the saved fields, and focus goes back to row 0 at the
            ' column chosen by CCell.
            Call Get_Fields() : Call DG_Size()
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows.Item(0).Cells(CCell(DG1, -1))
        End If
    End Sub

End Class
