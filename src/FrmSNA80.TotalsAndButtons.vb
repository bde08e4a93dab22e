' Recomputes an invoice form's totals and handles its item-grid buttons. DG1_Type (0, 1 or 2)
' picks the column layout and flags used both to recalculate a row through Collect_Numbers and to
' total DG1. SumNumbers(1) totals DG1 into the summary text boxes, and SumNumbers(2) totals the
' DG2 grid into Maden, Daen and Betwen. The shared dano flag keeps SumNumbers from running inside
' itself. Cut, paste, delete and the rate change all rerun both totals and call SomethingChanged,
' while insert only calls SomethingChanged.
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recalculates one edited cell's row with arguments chosen by DG1_Type; only type 1 also
    ''' recolors that row through Colors_DG.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        If DG1_Type = 0 Then
            Collect_Numbers(DG1, False, Col, Row, False, False, 6)
        ElseIf DG1_Type = 1 Then
            Collect_Numbers(DG1, InvAudit.Checked, Col, Row, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
            Colors_DG(Row)
        ElseIf DG1_Type = 2 Then
            Collect_Numbers(DG1, InvAudit.Checked, Col, Row, Sum_Rec.Check(14), False, 5)
        End If
        ' Both totals are redone after every row edit, item grid first, so the Balance line at the
        ' end of each pass sees the current SolNet.
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        ' A failing statement is skipped, not raised, so execution still reaches the line that
        ' sets dano back to True.
        On Error Resume Next

        Dim MSolY As Double

        ' Runs only while dano is True; it is False for the length of a run, so a call made during
        ' a run returns at once, and dano must start True for any totals to appear.
        If Not dano Then
            Exit Sub
        End If

        dano = False
        ' Index 1 totals DG1; any other Index totals DG2.
        If Index = 1 Then
            SumLines.Text = 0
            MSolY = 0
            Total.Text = 0
            SumNum.Text = 0
            SumKg.Text = 0
            SolNet.Text = 0
            MVAT.Text = 0
            SumLines.Text = 0
            TotalCost.Text = 0
            SolNet.Text = 0
            MVAT.Text = 0

            If DG1.RowCount > 0 Then

                ' The text boxes act as running sums, since Val reads an empty cell as 0; a row
                ' adds to SumLines only when its key cell (column 0, or column 2 for type 1) is
                ' not empty.
                For I As Integer = 0 To DG1.RowCount - 1
                    If DG1_Type = 0 Then
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(1, I).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(3, I).Value)


                        If DG1.Item(0, I).Value <> "" Then
                            SumLines.Text = Val(SumLines.Text) + 1
                        End If
                    ElseIf DG1_Type = 1 Then
                        ' Column 7 is summed only while Users_Check(11) is off, and the sum is
                        ' shown after SumNum as "quantity / sum" when it is not zero.
                        If Not (Users_Check(11)) Then
                            MSolY += Val(DG1.Item(7, I).Value)
                        End If
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I).Value)
                        ' SumKg and TotalCost are column 8 times columns 21 and 22, taken row by
                        ' row before adding.
                        SumKg.Text = Val(SumKg.Text) + Val(DG1.Item(8, I).Value) * Val(DG1.Item(21, I).Value)
                        TotalCost.Text = Val(TotalCost.Text) + Val(DG1.Item(8, I).Value) * Val(DG1.Item(22, I).Value)

                        MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, I).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(14, I).Value)

                        If DG1.Item(2, I).Value <> "" Then
                            SumLines.Text = Val(SumLines.Text) + 1
                        End If
                    ElseIf DG1_Type = 2 Then
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(3, I).Value)
                        MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(7, I).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(8, I).Value)
                        If DG1.Item(0, I).Value <> "" Then
                            SumLines.Text = Val(SumLines.Text) + 1
                        End If
                    End If
                    ' Row headers are renumbered from 1 on every pass, so inserts and deletes need
                    ' no renumbering of their own.
                    DG1.Rows.Item(I).HeaderCell.Value = (I + 1).ToString()
                Next

                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)

                If DG1_Type = 1 Then
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    If MSolY <> 0 Then SumNum.Text = SumNum.Text & " / " & MSolY

                    ' The row VAT sum is scaled by (Total − SolH, plus Discount when
                    ' Inv_Rec.Check(15)) / Total; e.g. Total 200, VAT 20, SolH 20, no discount
                    ' gives 180 × 20 / 200 = 18. A zero Total or Inv_Rec.Check(29) leaves it only
                    ' rounded.
                    If Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And Inv_Rec.Check(15) Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(Discount.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Not Inv_Rec.Check(29) And Not Inv_Rec.Check(15) Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    ' Inv_Rec.Check(27) off zeroes VAT whatever was computed above.
                    If Not Inv_Rec.Check(27) Then MVAT.Text = 0
                ElseIf DG1_Type = 2 Then


                    ' Same scaling for type 2, driven by Sum_Rec.Check(16), Check(11) and
                    ' Check(14) instead.
                    If Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And Sum_Rec.Check(11) Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(Discount.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And Not Sum_Rec.Check(11) Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    If Not Sum_Rec.Check(14) Then MVAT.Text = 0
                End If

                ' Net is Total + VAT − SolH, with Discount added back when Con_Rec.Check(7) is on;
                ' with the numbers above and no discount, 200 + 18 − 20 = 198.
                If Con_Rec.Check(7) Then SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(Discount.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)

                ' A zero rate is replaced by 1 so the divisions below and in the DG2 pass cannot
                ' divide by zero.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                ' Profit base is SProfit + SSTotal − SPTotal, divided by SolM when Users_Check(33)
                ' is on and multiplied otherwise, then less SolH, and less Discount too when
                ' Con_Rec.Check(7) is off; e.g. base 100, SolM 2, check 33 on, SolH 5, check 7 on
                ' gives 100 / 2 − 5 = 45.
                If Users_Check(33) And Con_Rec.Check(7) Then
                    Profit.Text = Math.Round(((SProfit + SSTotal - SPTotal) / Val(SolM.Text) - Val(SolH.Text)), Users_Digits)
                ElseIf Not Users_Check(33) And Con_Rec.Check(7) Then
                    Profit.Text = Math.Round((SProfit + SSTotal - SPTotal) * Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                ElseIf Users_Check(33) And Not Con_Rec.Check(7) Then
                    Profit.Text = Math.Round(((SProfit + SSTotal - SPTotal) / Val(SolM.Text)) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                ElseIf Not Users_Check(33) And Not Con_Rec.Check(7) Then
                    Profit.Text = Math.Round((SProfit + SSTotal - SPTotal) * Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                End If

            End If
            ' Runs even when DG1 is empty, as long as Con_Rec.Check(4) and IsChanged are both set.
            If Con_Rec.Check(4) And IsChanged Then Ins_To_Flex2(0, "", "", SDate.Value)
        Else

            Dim Beder As Double

            Beder = 0
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For J As Integer = 0 To DG2.RowCount - 1
                    ' With Sam True only rows whose column 2 is filled are counted; with Sam False
                    ' every row is.
                    If (Sam And DG2.Item(2, J).Value <> "") Or Not Sam Then
                        ' The invoice rate SolM is used when column 7 or column 2 is empty or
                        ' column 7 matches SMoney.Text; otherwise the row's own rate in column 8
                        ' is used.
                        If DG2.Item(7, J).Value = "" Or DG2.Item(2, J).Value = "" Or DG2.Item(7, J).Value = SMoney.Text Then
                            Beder = Val(SolM.Text)
                        Else
                            Beder = Val(DG2.Item(8, J).Value)
                        End If
                        ' With check 33 on, each row is multiplied by its rate and the sum divided
                        ' by SolM; otherwise each is divided by its rate and the sum multiplied by
                        ' SolM. For 100 at rate 4 with SolM 2 this gives 400 / 2 = 200 or 25 × 2 =
                        ' 50.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, J).Value) * Beder
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, J).Value) * Beder
                        Else
                            ' A row rate of 0 or an empty row rate falls back to the invoice rate.
                            If Beder = 0 Then Beder = Val(SolM.Text)
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, J).Value) / Beder
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, J).Value) / Beder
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
                ' Betwen holds the size of the gap between the two sums, never a negative value.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True

        ' Recomputed at the end of either pass, from SolNet and SolD.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)

    End Sub
    ''' <summary>
    ''' On an empty grid the first row is added and its first cell selected; otherwise a row goes
    ''' just below the current one and the cursor moves to the same column in it.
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
        SomethingChanged()
    End Sub
    ''' <summary>
    ''' Copying leaves the grid unchanged, so no totals are redone and nothing is marked changed.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        If DG1_Type = 0 Then
            Cmd_Copy_S8(DG1)
        ElseIf DG1_Type = 1 Then
            Cmd_Copy_S1(DG1, SDate)
        ElseIf DG1_Type = 2 Then
            Cmd_Copy_S6(DG1)
        End If
    End Sub
    ''' <summary>
    ''' Each cut routine returns True only when it altered the grid; only then are totals redone and
    ''' the form marked changed.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If DG1_Type = 0 Then
            If Cmd_Cut_S8(DG1) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 1 Then
            If Cmd_Cut_S1(DG1, SDate) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 2 Then
            If Cmd_Cut_S6(DG1) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' As with cut, totals and the change mark follow only a paste that reports success.
    ''' </summary>
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If DG1_Type = 0 Then
            If Cmd_Past_S8(DG1, True) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()

            End If
        ElseIf DG1_Type = 1 Then
            If Cmd_Past_S1(DG1, True) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 2 Then
            If Cmd_Past_S6(DG1, True) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes only the current row; here the change mark is set before
    ''' the totals are redone.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Search starts one column right of the current cell and moves through visible columns left to
    ''' right, then down the rows, with no wrap to the top. The last search text is kept in SFind as
    ''' the prompt's default.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click

        If DG1.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind <> "" Then
            Dim C As Integer
            C = DG1.CurrentCell.ColumnIndex + 1
            For I As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                ' The loop goes on from C's current value, so only the first row starts mid-row;
                ' resetting C to 0 below makes later rows start at column 0.
                For C = C To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible Then
                        ' Matches text as shown in the cell, not its stored value; a non-zero
                        ' position in Ok means found.
                        Ok = InStr(DG1.Rows(I).Cells(C).FormattedValue, SFind)
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(I).Cells(C)
                            DG1.Rows(I).Cells(C).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                C = 0
                ' Lets the form process messages between rows during a long search.
                Application.DoEvents()
            Next
        End If


    End Sub

    ''' <summary>
    ''' Converts the price columns from the old rate MSolM to the new SolM, doing nothing when SolM
    ''' is zero or the user declines. With check 33 on a value becomes value × MSolM / SolM,
    ''' otherwise value × SolM / MSolM; e.g. price 10, MSolM 2, SolM 4 gives 5 or 20.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If DG1_Type = 0 Then
                        If Users_Check(33) Then
                            .Item(2, I).Value = Math.Round(Val(.Item(2, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(2, I).Value = Math.Round(Val(.Item(2, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        ' Each rescaled row is recalculated right away with column 0, using the
                        ' same flags as Sum_Qty for this type.
                        Collect_Numbers(DG1, False, 0, I, False, False, 6)
                    ElseIf DG1_Type = 1 Then
                        If Users_Check(33) Then
                            .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                            .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                            .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        Collect_Numbers(DG1, InvAudit.Checked, 0, I, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                    ElseIf DG1_Type = 2 Then
                        If Users_Check(33) Then
                            .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        Collect_Numbers(DG1, InvAudit.Checked, 0, I, Sum_Rec.Check(14), False, 5)

                    End If
                Next
            End With
            ' Saved only after every row is converted, so the next conversion starts from the rate
            ' now in force.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
End Class
