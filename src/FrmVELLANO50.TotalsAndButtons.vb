' Computes the totals for the grid DG1 and the DG2 grid, and handles the toolbar buttons that edit
' DG1. SumNumbers reads grid cells and writes the total text boxes, or the Maden, Daen and Betwen
' fields. Cut, paste, delete, rate change, quantity scaling, discount fold-in and Excel import
' each change DG1 and then call SumNumbers(1, False) followed by SomethingChanged. The dano flag
' is shared state: SumNumbers works only while it is True and clears it until it finishes, so
' calls made while its own boxes change return at once. Row amounts are refreshed through
' Collect_Numbers before totals are taken.
Imports System.Data.OleDb
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 totals DG1 into the text boxes; any other Index totals DG2 into Maden, Daen and
    ''' Betwen. Sam matters only for DG2.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Int32, ByVal Sam As Boolean)
        On Error Resume Next
        ' Because dano stays False for the whole computation, a call made during it returns at
        ' once. dano is set back at the end even when On Error Resume Next has skipped a failing
        ' step.
        If dano Then
            dano = False
            If Index = 1 Then
                Dim k As Double = 0.0, SolAfterDisc As Double = 0.0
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
                    For i As Int32 = 0 To DG1.RowCount - 1
                        ' One pass accumulates: column 7 into k when Users_Check(11) is False;
                        ' column 8 into SumNum; column 8 times column 21 into SumKg; column 8
                        ' times column 22 into TotalCost; column 13 into MVAT, or into MVAT_Gift
                        ' when column 11 is zero; column 14 into Total.
                        If Users_Check(11) = False Then k += Val(DG1.Item(7, i).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, i).Value)
                        SumKg.Text = Val(SumKg.Text) + Val(DG1.Item(8, i).Value) * Val(DG1.Item(21, i).Value)
                        TotalCost.Text = Val(TotalCost.Text) + Val(DG1.Item(8, i).Value) * Val(DG1.Item(22, i).Value)
                        If Val(DG1.Item(11, i).Value) = 0 And DG1.Item(23, i).Value = "G" Then TotalGift += Val(DG1.Item(8, i).Value) * Val(DG1.Item(22, i).Value)
                        If Val(DG1.Item(11, i).Value) = 0 Then
                            MVAT_Gift += Val(DG1.Item(13, i).Value)
                        Else
                            MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, i).Value)
                        End If
                        Total.Text = Val(Total.Text) + Val(DG1.Item(14, i).Value)
                        ' SolAfterDisc sums column 14 only over rows whose column 10 is not -1. It
                        ' is the discount base when CodeInv is below 14.
                        If Val(DG1.Item(10, i).Value) <> -1 Then SolAfterDisc += Val(DG1.Item(14, i).Value)
                        ' SumLines counts only rows with text in column 2, while row headers
                        ' number every row from 1.
                        If DG1.Item(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                        DG1.Rows.Item(i).HeaderCell.Value = (i + 1).ToString
                    Next
                    TotalGift = Math.Round(TotalGift, Users_Digits)
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    ' The column 7 sum is shown after the column 8 sum, e.g. "12 / 3".
                    If k <> 0 Then SumNum.Text = SumNum.Text & " / " & k
                    ' A positive Discount sets SolH and a negative one sets SolOther. For example,
                    ' Total 200 and Discount 10 with CodeInv 14 gives SolH 20, and Discount -5
                    ' gives SolOther 10.
                    If Val(Discount.Text) > 0 And CodeInv >= 14 Then
                        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) > 0 And CodeInv < 14 Then
                        SolH.Text = Math.Round(SolAfterDisc * Val(Discount.Text) / 100, Users_Digits)
                    ElseIf Val(Discount.Text) < 0 Then
                        SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                    End If
                    ' CodeInv 21 clears tax and both adjustments. The ElseIf below therefore
                    ' handles only the remaining codes of 11 and up.
                    If CodeInv = 21 Then
                        MVAT_Gift = 0
                        MVAT.Text = 0
                        SolH.Text = 0
                        SolOther.Text = 0
                    ElseIf CodeInv >= 11 Then
                        ' Tax is scaled by the adjusted total over Total. For example, MVAT 30,
                        ' Total 200 and SolH 20 gives 30 × 180 / 200 = 27. The Total <> 0 test
                        ' keeps this from dividing by zero.
                        If Val(Total.Text) <> 0 And Order_Rec.Check(10) = False Then
                            MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                        End If
                    Else
                        ' Below 11, Inv_Rec.Check(29) True only rounds the tax. Otherwise
                        ' Check(15) decides whether SolOther joins the scaling.
                        If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = True Then
                            MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                        ElseIf Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = False Then
                            MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                        End If
                    End If
                    MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                    ' Tax is cleared only after it has been scaled, so SolNet uses the cleared
                    ' value. For example, 200 + 27 - 20 = 207.
                    If CodeInv >= 11 Then
                        If TSaleE2.Checked = True Then MVAT.Text = 0
                        If TSaleE2.Checked = True Then MVAT_Gift = 0
                        SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        If Inv_Rec.Check(27) = False Then MVAT.Text = 0
                        If Inv_Rec.Check(27) = False Then MVAT_Gift = 0
                        If Inv_Rec.Check(15) = True Then
                            SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                        Else
                            SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                        End If
                        If Inv_Rec.Check(13) = True Then Ins_To_Flex2()
                    End If
                End If
            Else
                Dim k As Double = 0.0
                Maden = 0 : Daen = 0 : Betwen = 0
                ' A zero SolM is replaced with 1 because it divides or multiplies every DG2 total
                ' below.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                If DG2.RowCount > 0 Then
                    For i As Int32 = 0 To DG2.RowCount - 1
                        ' And binds tighter than Or: with Sam True only rows with text in column 2
                        ' count, and with Sam False every row counts.
                        If Sam = True And DG2.Item(2, i).Value <> "" Or Sam = False Then
                            ' The row rate is SolM when column 7 or column 2 is empty or column 7
                            ' equals SMoney.Text, otherwise column 8.
                            If DG2.Item(7, i).Value = "" Or DG2.Item(2, i).Value = "" Or DG2.Item(7, i).Value = SMoney.Text Then
                                k = Val(SolM.Text)
                            Else
                                k = Val(DG2.Item(8, i).Value)
                            End If
                            ' Users_Check(33) picks the direction of the conversion. When True,
                            ' each amount is multiplied by its row rate and the sum is divided by
                            ' SolM. For example, 100 at rate 4 with SolM 2 gives 400 / 2 = 200.
                            ' When False, the amount is divided by the row rate and the sum is
                            ' multiplied by SolM.
                            If Users_Check(33) = True Then
                                Maden += Val(DG2.Item(0, i).Value) * k
                                Daen += Val(DG2.Item(1, i).Value) * k
                            Else
                                Maden += Val(DG2.Item(0, i).Value) / k
                                Daen += Val(DG2.Item(1, i).Value) / k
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
                    Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
                End If
            End If
            dano = True
        End If
    End Sub

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' On an empty grid the first row is inserted at the top. Otherwise a blank row goes below
        ' the current one and the cursor moves to it in the same column.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are redone only when the helper reports True.
        If Cmd_Cut_S1(DG1, SDate) = True Then
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) = True Then
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' The current row is removed only after a Yes answer. Totals are then redone and focus
        ' returns to the grid.
        If MsgBox(LMessage(6), vbCritical + MsgBoxStyle.YesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            DG1.Focus()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim p1 As Int32, p2 As Int32
        If DG1.RowCount = 0 Then Exit Sub
        ' The last search text is offered again as the default.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            ' The search starts one column right of the current cell, then scans whole rows down
            ' to the end without wrapping to the top. Hidden columns are skipped.
            p2 = DG1.CurrentCell.ColumnIndex + 1 : p1 = DG1.CurrentRow.Index
            For i As Int32 = p1 To DG1.RowCount - 1
                For j As Int32 = p2 To DG1.ColumnCount - 1
                    If DG1.Columns(j).Visible = False Then GoTo SKIP
                    ' InStr returns the 1-based match position, or 0 when there is no match, so
                    ' any nonzero value is a hit.
                    Ok = InStr(DG1.Rows(i).Cells(j).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(j) : DG1.Rows(i).Cells(j).Selected = True : DG1.Focus() : Exit Sub
                    End If
SKIP:
                Next j
                p2 = 0
                Application.DoEvents()
            Next i
        End If
    End Sub

    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero rate exits early so that no division by SolM is attempted.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For i As Int32 = 0 To .RowCount - 1
                    ' Columns 11 and 22 are rescaled from the previous rate MSolM to the new SolM.
                    ' For example, with MSolM 2 and SolM 4, Users_Check(33) True gives a factor of
                    ' 0.5 (10 becomes 5), and False gives a factor of 2 (10 becomes 20).
                    If Users_Check(33) = True Then
                        .Item(11, i).Value = Math.Round(Val(.Item(11, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        .Item(22, i).Value = Math.Round(Val(.Item(22, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(11, i).Value = Math.Round(Val(.Item(11, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        .Item(22, i).Value = Math.Round(Val(.Item(22, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, i, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
                Next i
            End With
            ' Storing the new rate makes the next conversion start from it.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' A cancelled or non-numeric answer gives Val 0, and CInt rounds halves to even, e.g.
            ' 2.5 becomes 2. Either way a zero multiplier stops the routine.
            j = CInt(Val(InputBox(LMessage(23), STitle, "1")))
            If j = 0 Then Exit Sub
            With DG1
                Dim i As Int32 = 0
                ' Do While re-reads RowCount on each pass, so rows added during the loop are also
                ' visited. Rows marked "G" in column 23 are left unscaled.
                Do While i < .RowCount
                    If .Item(23, i).Value <> "G" Then
                        If Users_Check(11) = True Then
                            .Item(8, i).Value = Val(.Item(8, i).Value) * j
                        Else
                            ' Here column 7 is scaled and column 8 is derived from it. For
                            ' example, 3 × 2 = 6 and 6 × 12 in column 24 gives 72.
                            .Item(7, i).Value = Val(.Item(7, i).Value) * j
                            .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(24, i).Value), Users_Digits)
                        End If
                        Collect_Numbers(DG1, Audit.Checked, 0, i, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
                        If Order_Rec.Check(2) = True And .Item(23, i).Value <> "G" And CodeInv <= 13 And Val(.Item(8, i).Value) > 0 Then
                            Add_Free_Item(UUID, DG1, SCode.Text, Order_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Order_Rec.MethodOfPrice2), SSend.SelectedIndex)
                            ' When the row after the scaled one is marked "G", it is recalculated
                            ' and recoloured as well.
                            If .Item(23, i + 1).Value = "G" Then
                                Collect_Numbers(DG1, Audit.Checked, 0, i + 1, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
                                Colors_DG(i + 1)
                            End If
                        End If
                    End If
                    i += 1
                Loop
            End With
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For i As Int32 = 0 To .RowCount - 1
                    ' Column 11 is reduced by Discount percent, e.g. 50 becomes 45 at 10. A
                    ' negative Discount raises it instead, so 50 becomes 55 at -10.
                    .Item(11, i).Value = Math.Round(Val(.Item(11, i).Value) - Val(.Item(11, i).Value) * Val(Discount.Text) / 100, Users_Digits)
                    Colors_DG(i)
                    Collect_Numbers(DG1, Audit.Checked, 0, i, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
                Next i
            End With
            ' Discount, SolH and a surcharge in SolOther are cleared under the guard so their change
            ' handlers do not total the grid halfway through.
            dano = False
            If Val(Discount.Text) < 0 Then SolOther.Text = 0
            Discount.Text = 0 : SolH.Text = 0
            dano = True
            SumNumbers(1, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Frm_Excel As New FrmExcelE
        If Frm_Excel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows go below the current row, each after the previous one, so they keep
            ' the sheet's order. An empty grid starts at row 0.
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For k As Int32 = 0 To Frm_Excel.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Imported columns fill the visible DG1 columns in display order. For example, if
                ' the column at display index 2 is hidden, sheet columns 0, 1 and 2 land at
                ' display indexes 0, 1 and 3.
                For m As Int32 = 0 To DG1.ColumnCount - 1
                    For mm As Int32 = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(mm).DisplayIndex = m And DG1.Columns(mm).Visible = True Then
                            DG1.Item(mm, i).Value = Frm_Excel.DG.Item(j, k).Value.ToString
                            j += 1 : Exit For
                        End If
                    Next mm
                Next m
                Application.DoEvents()
            Next k
            SumNumbers(1, False)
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
        ' The dialog edits Temp_Order_Rec, which is taken into Order_Rec only when PassGo is True
        ' afterwards.
        Temp_Order_Rec = Order_Rec
        FrmFixedE.Tag = "D"
        T_NumRec = 108 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Order_Rec = Temp_Order_Rec
            ' From CodeInv 14 up, item 10 is hidden by giving it zero width.
            If CodeInv >= 14 Then Order_Rec.Items(10) = False : Order_Rec.ItemsWidth(10) = 0
            ' Every entry but the last is stored in the ACC_T row whose Num is the index plus 113,
            ' e.g. index 0 goes to Num 113. Single quotes in the texts are doubled so the SQL
            ' literal stays intact.
            For i As Int32 = 0 To CInt(Order_Rec.ItemsSerial.Count) - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Order_Rec.ItemsWidth(i) & "*" & Order_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Order_Rec.OItemsText(i), "'", "''") & "|" & Replace(Order_Rec.ItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & (i + 113) & " And [NumK] = " & Order_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next i
            ' The columns are reloaded and resized from the saved settings. The cursor then
            ' returns to row 0 in the column chosen by CCell.
            Get_Fields() : DG_Size()
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub
End Class
