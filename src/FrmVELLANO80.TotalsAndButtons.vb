' Recalculates the form's totals from the item grid DG1 and the payment grid DG2, and handles the
' grid toolbar buttons. DG1_Type (0, 1 or 2) selects which column layout, option flags and
' copy/cut/paste helpers are used. Edits reach Sum_Qty, which recomputes one row through
' Collect_Numbers and then runs SumNumbers with index 1 (item totals, tax, net, profit) and index
' 2 (debit and credit over DG2). Cut, paste, delete and currency conversion change DG1, rerun both
' totals passes and call SomethingChanged. The shared dano flag keeps SumNumbers from running
' inside itself.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each layout passes its own audit and option flags plus a layout code to Collect_Numbers for
    ''' the edited cell; only layout 1 recolours the row afterwards.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        If DG1_Type = 0 Then
            Collect_Numbers(DG1, False, Col, Row, False, False, 6)
        ElseIf DG1_Type = 1 Then
            Collect_Numbers(DG1, InvAudit.Checked, Col, Row, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
            Colors_DG(Row)
        ElseIf DG1_Type = 2 Then
            Collect_Numbers(DG1, InvAudit.Checked, Col, Row, Sum_Rec.Check(14), False, 5)
        End If
        ' Both passes always follow a row change, so the grand totals and the payment totals stay
        ' in step with the edited row.
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    ''' <summary>
    ''' Index 1 totals DG1 into the summary boxes; any other index totals DG2 into Maden, Daen and
    ''' Betwen, with Sam limiting that pass to rows whose column 2 is filled.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        ' A failing step moves on to the next statement, so the method still reaches the point
        ' where dano is set back to True.
        On Error Resume Next
        Dim As0 As Double, Tot As Double
        ' dano acts as a busy flag: a nested call made while a pass is running returns at once
        ' without touching any total.
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            SumLines.Text = 0
            Tot = 0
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
                For I As Integer = 0 To DG1.RowCount - 1
                    ' Per layout, one column feeds SumNum and another feeds Total, and a row
                    ' counts toward SumLines only when its key column is not empty.
                    If DG1_Type = 0 Then
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(1, I).Value)
                        Total.Text = Val(Total.Text) + Val(DG1.Item(3, I).Value)
                        If DG1.Item(0, I).Value <> "" Then
                            SumLines.Text = Val(SumLines.Text) + 1
                        End If
                    ElseIf DG1_Type = 1 Then
                        ' Column 7 is summed separately unless Users_Check(11) is set; a nonzero
                        ' sum is later shown after SumNum as "quantity / Tot".
                        If Users_Check(11) = False Then Tot += Val(DG1.Item(7, I).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I).Value)
                        ' Weight and cost are quantity times a per-unit column, for example
                        ' quantity 3 with column 21 at 0.5 adds 1.5 to SumKg.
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
                    ' Row headers are renumbered from 1 on every pass, so inserts and deletes keep
                    ' the numbering continuous.
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                If DG1_Type = 1 Then
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    TotalCost.Text = Math.Round(Val(TotalCost.Text), Users_Digits)
                    If Tot <> 0 Then SumNum.Text = SumNum.Text & " / " & Tot
                    If Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = True Then
                        ' The summed tax is scaled by the share of the total left after SolH (and
                        ' after adding Discount when Check(15) is set): Total 200, tax 30, SolH
                        ' 20, Discount 10 gives (200-20+10)*30/200 = 28.5.
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(Discount.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = False Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    ' When Check(27) is off the layout carries no tax, so MVAT is zeroed whatever
                    ' the rows held.
                    If Inv_Rec.Check(27) = False Then MVAT.Text = 0
                ElseIf DG1_Type = 2 Then
                    ' Layout 2 uses the same tax scaling as layout 1, driven by Sum_Rec flags 16,
                    ' 11 and 14 instead of the Inv_Rec flags.
                    If Val(Total.Text) <> 0 And Sum_Rec.Check(16) = False And Sum_Rec.Check(11) = True Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(Discount.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    ElseIf Val(Total.Text) <> 0 And Sum_Rec.Check(16) = False And Sum_Rec.Check(11) = False Then
                        MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                    Else
                        MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    End If
                    If Sum_Rec.Check(14) = False Then MVAT.Text = 0
                End If
                ' Net is total plus tax minus SolH, with Discount added back only when
                ' Con_Rec.Check(7) is set: 200 + 28.5 - 20 + 10 = 218.5.
                If Con_Rec.Check(7) = True Then
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(Discount.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                End If

                ' A zero rate is replaced by 1 so the profit formula below cannot divide by zero.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                ' Users_Check(33) decides whether the rate divides or multiplies; Con_Rec.Check(7)
                ' decides whether Discount is subtracted along with SolH. Example: SSTotal 500,
                ' SPTotal 400, SProfit 0, rate 2, divide, SolH 20 gives 100/2 - 20 = 30.
                If Users_Check(33) = True And Con_Rec.Check(7) = True Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                ElseIf Users_Check(33) = False And Con_Rec.Check(7) = True Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - Val(SolH.Text), Users_Digits)
                ElseIf Users_Check(33) = True And Con_Rec.Check(7) = False Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) / Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                ElseIf Users_Check(33) = False And Con_Rec.Check(7) = False Then
                    Profit.Text = Math.Round(((SProfit + SSTotal) - SPTotal) * Val(SolM.Text) - (Val(SolH.Text) + Val(Discount.Text)), Users_Digits)
                End If

            End If
            ' This runs even when DG1 is empty, as long as the form is marked changed and
            ' Con_Rec.Check(4) is set.
            If Con_Rec.Check(4) = True And IsChanged = True Then Ins_To_Flex2(0, "", "", SDate.Value)
        Else
            As0 = 0

            ' The same guard applies here because each row amount is converted with the invoice
            ' rate.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For I As Integer = 0 To DG2.RowCount - 1
                    ' With Sam set, rows whose column 2 is empty are skipped entirely; otherwise
                    ' every row is counted.
                    If (Sam = True And DG2.Item(2, I).Value <> "") Or Sam = False Then
                        ' A row uses the invoice rate when its currency column 7 or its column 2
                        ' is empty, or when column 7 equals SMoney.Text; otherwise its own rate in
                        ' column 8.
                        If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Then
                            As0 = Val(SolM.Text)
                        Else
                            As0 = Val(DG2.Item(8, I).Value)
                        End If
                        ' Each amount is converted with the row rate, then the sum is converted
                        ' back with the invoice rate: amount 100, row rate 4, invoice rate 2 with
                        ' Users_Check(33) set gives 100*4/2 = 200.
                        If Users_Check(33) = True Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) * As0
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) * As0
                        Else
                            ' A row rate of 0 or an empty row rate falls back to the invoice rate.
                            If As0 = 0 Then As0 = Val(SolM.Text)
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) / As0
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) / As0
                        End If
                    End If
                Next
                If Users_Check(33) = True Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                ' Betwen holds the size of the gap between the two sides, never a negative number.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
        ' Balance is refreshed at the end of every pass that was not blocked by dano, using
        ' whatever SolNet and SolD then hold, for example 218.5 - 100 = 118.5.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets its first row at index 0; otherwise the blank row goes directly below
        ' the current one and the cursor keeps its column.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)

        End If
        ' Inserting a blank row changes no amounts, so only the change flag is raised and the
        ' totals are left alone.
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        ' Copying does not alter the grid, so no totals are recomputed here.
        If DG1_Type = 0 Then
            Cmd_Copy_S8(DG1)
        ElseIf DG1_Type = 1 Then
            Cmd_Copy_S1(DG1, SDate)
        ElseIf DG1_Type = 2 Then
            Cmd_Copy_S6(DG1)
        End If
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If DG1_Type = 0 Then
            ' Totals and the change flag are updated only when the cut helper reports that it
            ' removed something.
            If Cmd_Cut_S8(DG1) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 1 Then
            If Cmd_Cut_S1(DG1, SDate) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 2 Then
            If Cmd_Cut_S6(DG1) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        End If

    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If DG1_Type = 0 Then
            ' As with cut, a False result from the paste helper leaves the totals and change flag
            ' untouched.
            If Cmd_Past_S8(DG1, True) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 1 Then
            If Cmd_Past_S1(DG1, True) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf DG1_Type = 2 Then
            If Cmd_Past_S6(DG1, True) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        End If
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' MsgBox returns 6 for Yes, so the current row is removed only after the user confirms.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = 6 Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()

        End If
    End Sub
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' The last search text is offered as the default, and an empty or cancelled input stops
        ' the search.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The search starts in the cell to the right of the current one and runs forward through
        ' later rows; it does not wrap to the top, and only visible columns are checked.
        Dim Col As Integer = DG1.CurrentCell.ColumnIndex + 1
        For I As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
            For J As Integer = Col To DG1.ColumnCount - 1
                If DG1.Columns(J).Visible = False Then Continue For
                ' The match is a substring test on the displayed text of the cell, not on its
                ' stored value.
                Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind) <> 0
                If Ok = True Then
                    DG1.CurrentCell = DG1.Rows(I).Cells(J)
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            ' Later rows are searched from their first column, and DoEvents keeps the window
            ' responsive on long grids.
            Col = 0
            Application.DoEvents()
        Next
    End Sub
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero new rate would make the conversion ratio meaningless, so the button does nothing
        ' until a rate is entered.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = 6 Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If DG1_Type = 0 Then
                        ' Prices move from the previous rate MSolM to the new rate: with MSolM 2
                        ' and SolM 4, a price of 100 becomes 100*(2/4) = 50 when Users_Check(33)
                        ' is set, or 100*(4/2) = 200 otherwise.
                        If Users_Check(33) = True Then
                            .Item(2, I).Value = Math.Round(Val(.Item(2, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(2, I).Value = Math.Round(Val(.Item(2, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        ' Each converted row is recomputed at once with the same layout arguments
                        ' Sum_Qty uses, so its derived cells match the new price.
                        Collect_Numbers(DG1, False, 0, I, False, False, 6)
                    ElseIf DG1_Type = 1 Then
                        If Users_Check(33) = True Then
                            ' Layout 1 converts both the price column 11 and the per-unit cost
                            ' column 22 that feeds TotalCost.
                            .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                            .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                            .Item(22, I).Value = Math.Round(Val(.Item(22, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        Collect_Numbers(DG1, InvAudit.Checked, 0, I, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                    ElseIf DG1_Type = 2 Then
                        If Users_Check(33) = True Then
                            .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                        End If
                        Collect_Numbers(DG1, InvAudit.Checked, 0, I, Sum_Rec.Check(14), False, 5)
                    End If
                Next
            End With
            ' Storing the new rate as MSolM makes a later conversion start from this rate rather
            ' than the original one.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If

    End Sub
End Class
