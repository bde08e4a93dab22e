' Validates and saves the voucher shown on this form, keeps its debit/credit and line totals
' current, and sets which commands are usable. S_Save first returns if Check_Sync reports True,
' then opens the network and recomputes totals through SumNumbers. For CodeInv 18 only grid 3 is
' summed; otherwise grids 1 and 2 are summed, plus grid 0 unless CodeInv is 19. After the checks
' it calls SS_Save, Ref on the same grids when asked, and Majed. Every exit after Open_Net calls
' Close_Net. SumNumbers finds each grid by the name "DG" plus its index, along with that grid's
' Total, SumNum, SumLines and SumKg controls.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(ByVal IsRef As Boolean)

        On Error Resume Next

        ' Leaving here, before Open_Net runs, means no Close_Net is needed on this path.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        Call Open_Net()

        ' Totals must be refreshed before the checks, because the check on Betwen below reads a
        ' value that SumNumbers(0) writes.
        If CodeInv = 18 Then
            Call SumNumbers(3)
        Else
            Call SumNumbers(1)
            Call SumNumbers(2)
            If CodeInv <> 19 Then
                Call SumNumbers(0)
            End If
        End If

        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Call Close_Net()
            Exit Sub
        End If

        If NumCode = "" And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Call Close_Net()
            Exit Sub
        End If

        If NCustomer = "" And Coll_Rec.Check(18) And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
            Call Close_Net()
            Exit Sub
        End If

        ' Betwen holds the absolute debit minus credit difference, so for CodeInv 16 or 17 any
        ' imbalance blocks saving. For example, Maden 100 and Daen 90 give Betwen 10.
        If Val(Betwen.Text) <> 0 And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Call Close_Net()
            Exit Sub
        End If

        Call Is_Older()

        ' Ok is tested right after Is_Older, and only a True value lets the save go ahead.
        If Ok = True Then

            Call SS_Save()
            MSolM = Val(SolM.Text)

            Is_Save(15) = True
            NumInv.Focus()
            ' Ref runs on the same set of grids that were summed above, chosen by the same CodeInv
            ' rules.
            If IsRef = True Then
                If CodeInv = 18 Then
                    Call Ref(3)
                Else
                    Call Ref(1)
                    Call Ref(2)
                    If CodeInv <> 19 Then
                        Call Ref(0)
                    End If
                End If
            End If
            IsChanged = False
            Call Majed()
        Else

            MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
            Call Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If

        Call Close_Net()

    End Sub
    ''' <summary>
    ''' Sets command states from OpenHistory, IsChanged, NewEdit, the user rights in Users_CheckL
    ''' and the Coll_Rec flags. The NumRec, NumQ and Freeze checks come last and can only disable,
    ''' so they override anything enabled earlier.
    ''' </summary>
    Private Sub Majed()

        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        If IsChanged = True Then

            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        TPayE.Enabled = Users_CheckL(90)

        CmdNew.Enabled = Users_CheckL(83) And Not OpenHistory
        CmdMake.Enabled = Users_CheckL(83) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(85) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Visible = Users_CheckL(86)

        NumInv.ReadOnly = Coll_Rec.Check(14)
        ' The per-field restrictions from Coll_Rec apply only when Users_CheckL(0) is False.
        If Not Users_CheckL(0) Then
            Send.Enabled = Coll_Rec.Check(3)
            RMoney10.Enabled = Coll_Rec.Check(4)
            TSale.Enabled = Not Coll_Rec.Check(15)
            SDate.Enabled = Not Coll_Rec.Check(16)
            SolOther.ReadOnly = Coll_Rec.Check(17)
        End If
        If NumRec = 0 Then
            CmdExp.Enabled = False
        End If

        If NumRec = 0 Then
            CmdExp1.Enabled = False
        End If

        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdMake.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' Val returns 0 for a non-numeric Tag such as "Freeze", so any numeric nonzero Tag skips
        ' the freeze check.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdMake.Enabled = False
                CmdCorrection.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles one cell of grid DG&lt;Index&gt;: it gathers that cell's numbers, updates the
    ''' grouped rows, then recomputes both that grid's totals and the voucher totals in grid 0.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        Dim Ctl As Object
        Ctl = Me.Controls.Find("DG" & Index, True).FirstOrDefault
        Call Collect_Numbers(Ctl, False, Col, Row, False, False, 3)

        Call Add_Remove_Gather(Index, Ctl, Col, Row, False)
        Call SumNumbers(Index)
        Call SumNumbers(0)

        Ctl = Nothing
    End Sub
    ''' <summary>
    ''' The dano flag is a re-entry guard: a call made while dano is False returns at once. Under On
    ''' Error Resume Next, execution still reaches the final reset to True after an error.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer)

        On Error Resume Next

        If dano = False Then Exit Sub
        dano = False
        Dim T As Double
        Dim I As Object, S As Integer


        ' Grid 0 holds the ledger rows, and its totals are computed only when CodeInv is neither
        ' 18 nor 19.
        If Index = 0 And CodeInv <> 18 And CodeInv <> 19 Then


            T = 0

            ' An empty or zero SolM becomes 1, so the divisions by SolM below never divide by
            ' zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1

            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0

            If DG0.RowCount > 0 Then
                For S = 0 To DG0.RowCount - 1
                    If DG0(2, S).Value <> "" Then
                        ' Rows with no currency in column 7, or in the voucher currency, use the
                        ' voucher rate SolM. Other rows use their own rate in column 8, or SolM
                        ' when that rate is empty or zero and the rate divides.
                        If DG0(7, S).Value = "" Or DG0(2, S).Value = "" Or DG0(7, S).Value = SMoney.Text Then
                            T = Val(SolM.Text)
                        Else
                            T = Val(DG0(8, S).Value)
                            If T = 0 And Not Users_Check(33) Then T = Val(SolM.Text)
                        End If
                        ' Users_Check(33) picks the conversion direction. With a row value of 50,
                        ' a row rate of 2 and SolM 4, multiply mode gives 50*2=100 and then
                        ' 100/4=25. Divide mode gives 50/2=25 and then 25*4=100.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG0(0, S).Value) * T
                            Daen.Text = Val(Daen.Text) + Val(DG0(1, S).Value) * T
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG0(0, S).Value) / T
                            Daen.Text = Val(Daen.Text) + Val(DG0(1, S).Value) / T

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

                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If

        ' For item grids, column 8 is the quantity, and column 8 times column 18 is the weight.
        ' Column 11 sums into Total, and column 7 sums into a side total unless Users_Check(11) is
        ' set. Only rows with a value in column 2 count as lines.
        If Index > 0 Then

            Dim Total As Double = 0
            Dim Ctll, Ctlt, Ctlss, Ctlsl, Ctlsk
            Ctll = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            Ctlt = Me.Controls.Find("Total" & Index, True).FirstOrDefault
            Ctlss = Me.Controls.Find("SumNum" & Index, True).FirstOrDefault
            Ctlsl = Me.Controls.Find("SumLines" & Index, True).FirstOrDefault
            Ctlsk = Me.Controls.Find("SumKg" & Index, True).FirstOrDefault

            Ctlt.Text = 0
            Ctlss.Text = 0
            Ctlsl.Text = 0
            Ctlsk.Text = 0

            If Ctll.RowCount > 0 Then
                For I = 0 To Ctll.RowCount - 1
                    If Users_Check(11) = False Then

                        Total = Total + Val(Ctll.Item(7, I).Value)
                    End If
                    Ctlss.Text = Val(Ctlss.Text) + Val(Ctll.Item(8, I).Value)

                    Ctlsk.Text = Val(Ctlsk.Text) + Val(Ctll.Item(8, I).Value) * Val(Ctll.Item(18, I).Value)

                    Ctlt.Text = Val(Ctlt.Text) + Val(Ctll.Item(11, I).Value)

                    If Ctll.Item(2, I).Value <> "" Then Ctlsl.Text = Val(Ctlsl.Text) + 1

                    ' Row headers are renumbered from 1 on every pass, so inserted or deleted rows
                    ' stay numbered in order.
                    Ctll.Rows(I).HeaderCell.Value = (I + 1).ToString

                Next
                Ctlt.Text = Math.Round(Val(Ctlt.Text), Users_Digits)
                Ctlsk.Text = Math.Round(Val(Ctlsk.Text), Users_Digits)
                Ctlss.Text = Math.Round(Val(Ctlss.Text), Users_Digits)
                ' A nonzero side total is appended to the quantity, for example "12 / 30", after
                ' which SumNum no longer holds a plain number.
                If Total <> 0 Then

                    Ctlss.Text = Ctlss.Text & " / " & Total
                End If

                If Coll_Rec.Check(6) Then Call Ins_To_Flex2()
            End If
        End If

        dano = True


    End Sub
    ''' <summary>
    ''' The button's Tag gives the grid number. A new row is inserted after the current row, or at
    ''' index 0 when the grid is empty, and the current cell moves onto it, keeping the current
    ''' column.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert1.Click, CmdInsert2.Click, CmdInsert3.Click
        On Error Resume Next
        Dim Ctl As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        If Ctl.RowCount = 0 Then
            Ctl.Rows.Insert(0)
            Ctl.CurrentCell = Ctl.Rows(0).Cells(0)
        Else
            Ctl.Rows.Insert(Ctl.CurrentRow.Index + 1)
            Ctl.CurrentCell = Ctl.Rows(Ctl.CurrentRow.Index + 1).Cells(Ctl.CurrentCell.ColumnIndex)
        End If
        Call SomethingChanged()
    End Sub


    ''' <summary>
    ''' The Tag selects the grid, which Cmd_Copy_S3 receives together with the SDate control.
    ''' </summary>
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy1.Click, CmdCopy2.Click, CmdCopy3.Click
        Dim Ctl As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Call Cmd_Copy_S3(Ctl, SDate)

    End Sub

End Class
