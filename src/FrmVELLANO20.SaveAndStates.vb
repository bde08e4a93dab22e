' Finishes a point-of-sale invoice and keeps the form's controls in step with its state. Save
' picks a payment dialog from PayE, reads back the tendered amounts and ledger account, then saves
' through S_Save, prints and shows the change. Garsarex sets Enabled, ReadOnly and Visible on
' controls from permission flags, POS_Rec.Check entries, NewEdit and OpenHistory. Sum_Qty
' recalculates one grid row after an edit, may append free-item rows, and sends the line and the
' total to the pole display and a second screen. These methods share form-level fields such as
' PayE, CodeD, NameD, SolD, Payment, NCustomer, i and POS_Rec, and each runs under On Error Resume
' Next, so a failing line is skipped and the next one runs.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Analog
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    Private Sub Save()
        On Error Resume Next

        ' Starts at 1 and is overwritten by the dialog's CPrint value, then passed to Bill_Print.
        Dim TypePrint As Byte = 1
        Dim uCode, uName As String
        ' Set only when the tendered amount is below the net total. It then routes the save
        ' through S_Save(True) followed by Add_To_DG0 instead of the full-payment path.
        Dim unCust As Boolean = False

        ' When Check_Sync(True) reports True, nothing is saved and control jumps to Fin, which
        ' only reopens the pole display.
        If Check_Sync(True) = True Then
            GoTo Fin
        End If

        Add_OldDG_To_DG1()

        Ok = False

        Close_Pole()
        Temp_POS_Rec = POS_Rec
        If PayE = "Cash" Then
            Dim FrmSME03 As New FrmSME03
            ' Cash account choice: if no account is chosen yet, or the current one is a bank
            ' account, fall back to a cash account. That is the user's own box when Users_NPOSBox
            ' is set, otherwise POS_Rec.Code4/Name4. Any other CodeD is kept as is.
            If (CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank) And Users_NPOSBox = "" Then
                uCode = POS_Rec.Code4
                uName = POS_Rec.Name4
            ElseIf (CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank) And Users_NPOSBox <> "" Then
                uCode = Users_CPOSBox
                uName = Users_NPOSBox
            Else
                uCode = CodeD
                uName = NameD
            End If
            ' The dialog receives the account as code and name joined with no separator.
            FrmSME03.Tag = uCode & uName
            FrmSME03.SolNet.Text = SolNet.Text
            FrmSME03.SolD.Text = SolD

            ' The dialog result is kept in i: 1 is DialogResult.OK and 2 is Cancel. Both the print
            ' step and the skip-on-cancel tests below rely on i.
            i = FrmSME03.ShowDialog(Me)

            ' tColor and tMensure are read before the cancel test, so they are set even when the
            ' dialog is cancelled. tMensure later drives the change message.
            tColor = Val(FrmSME03.SolD.Text)
            tMensure = FrmSME03.Balance.Text
            TypePrint = Val(FrmSME03.CPrint.Text)

            If i = 2 Then FrmSME03.Dispose() : GoTo FinishSave

            ' Partial cash payment. For example, a net of 50 with 30 tendered stores SolD = 30,
            ' sets NCustomer to 1 and clears the Send and RMoney10 boxes.
            If Val(FrmSME03.SolD.Text) < Val(FrmSME03.SolNet.Text) Then
                NCustomer = 1
                SolD = Val(FrmSME03.SolD.Text)
                Send.Checked = False
                RMoney10.Checked = False
                unCust = True
            End If
            ' Val takes the leading number of the account text as the code, and Mid takes what
            ' follows it as the name. For example, "1201Cash" gives CodeD "1201" and NameD "Cash".
            CodeD = Val(FrmSME03.CashAC.Text)
            NameD = Mid(FrmSME03.CashAC.Text, Len(CodeD) + 1, Len(FrmSME03.CashAC.Text))
            FrmSME03.Dispose()

        ElseIf PayE = "Credit" Then
            Dim FrmSME04 As New FrmSME04
            ' This mirrors the cash case with the bank accounts. An existing nonzero Payment also
            ' forces the default bank account.
            If (CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or Payment <> 0) And Users_NPOSBank = "" Then
                uCode = POS_Rec.Code5
                uName = POS_Rec.Name5
            ElseIf (CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or Payment <> 0) And Users_NPOSBank <> "" Then
                uCode = Users_CPOSBank
                uName = Users_NPOSBank
            Else
                uCode = CodeD
                uName = NameD
            End If
            ' For card payments the tendered amount is the net total and there is no change.
            tColor = SolNet.Text
            tMensure = 0
            FrmSME04.Tag = uCode & uName
            FrmSME04.Payment.Text = SolNet.Text
            FrmSME04.SolNet.Text = SolNet.Text
            i = FrmSME04.ShowDialog(Me)

            TypePrint = Val(FrmSME04.CPrint.Text)

            If i = 2 Then FrmSME04.Dispose() : GoTo FinishSave

            ' A card payment below the net total is treated like a partial cash payment, with the
            ' amount kept in Payment.
            If Val(FrmSME04.Payment.Text) < Val(FrmSME04.SolNet.Text) Then
                NCustomer = 1
                Payment = Val(FrmSME04.Payment.Text)
                Send.Checked = False
                RMoney10.Checked = False
                unCust = True
            End If
            CodeD = Val(FrmSME04.BankAC.Text)
            NameD = Mid(FrmSME04.BankAC.Text, Len(CodeD) + 1, Len(FrmSME04.BankAC.Text))
            FrmSME04.Dispose()

        ElseIf PayE = "Debit" Then
            Dim FrmSME05 As New FrmSME05
            ' The split dialog gets the cash account in AccessibleName and the bank account in
            ' Tag. With no earlier partial payment both are defaults. After a cash-only partial
            ' payment, the cash side reuses CodeD. After a card partial payment, the bank side
            ' reuses CodeD.
            If Payment = 0 And SolD = 0 Then
                If Users_NPOSBox = "" Then
                    FrmSME05.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                ElseIf Users_NPOSBox <> "" Then
                    FrmSME05.AccessibleName = Users_CPOSBox & Users_NPOSBox
                End If

                If Users_NPOSBank = "" Then
                    FrmSME05.Tag = POS_Rec.Code5 & POS_Rec.Name5
                ElseIf Users_NPOSBank <> "" Then
                    FrmSME05.Tag = Users_CPOSBank & Users_NPOSBank
                End If
            ElseIf Payment = 0 And SolD <> 0 Then
                FrmSME05.AccessibleName = CodeD & NameD
                If Users_NPOSBank = "" Then
                    FrmSME05.Tag = POS_Rec.Code5 & POS_Rec.Name5
                ElseIf Users_NPOSBank <> "" Then
                    FrmSME05.Tag = Users_CPOSBank & Users_NPOSBank
                End If
            Else
                If Users_NPOSBox = "" Then
                    FrmSME05.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                ElseIf Users_NPOSBox <> "" Then
                    FrmSME05.AccessibleName = Users_CPOSBox & Users_NPOSBox
                End If
                FrmSME05.Tag = CodeD & NameD
            End If
            FrmSME05.SolNet.Text = SolNet.Text
            FrmSME05.Customer = Customer.Text
            FrmSME05.SName.Text = SName.Text
            FrmSME05.Credit.Text = Payment
            FrmSME05.Cash.Text = SolD
            FrmSME05.SCode = SCode
            i = FrmSME05.ShowDialog(Me)
            TypePrint = Val(FrmSME05.CPrint.Text)

            If i = 2 Then FrmSME05.Dispose() : GoTo FinishSave

            ' The cash account is taken only when cash is nonzero and credit is zero; every other
            ' mix takes the bank account.
            If Val(FrmSME05.Cash.Text) <> 0 And Val(FrmSME05.Credit.Text) = 0 Then
                CodeD = Val(FrmSME05.CashAC.Text)
                NameD = Mid(FrmSME05.CashAC.Text, Len(CodeD) + 1, Len(FrmSME05.CashAC.Text))
            Else
                CodeD = Val(FrmSME05.BankAC.Text)
                NameD = Mid(FrmSME05.BankAC.Text, Len(CodeD) + 1, Len(FrmSME05.BankAC.Text))
            End If

            ' The split result is reclassified. Cash alone becomes "Cash" with change, and credit
            ' alone becomes "Credit". Any mix copies the customer fields and the split back to the
            ' form. With a zero Balance, SolD is the remainder: a net of 100 and Payment 60 at 2
            ' digits give 40.
            If Val(FrmSME05.Cash.Text) <> 0 And Val(FrmSME05.Credit.Text) = 0 And Val(FrmSME05.Debit.Text) = 0 Then
                PayE = "Cash"
                tColor = Val(FrmSME05.Cash.Text)
                tMensure = Val(FrmSME05.VChange.Text)
            ElseIf Val(FrmSME05.Cash.Text) = 0 And Val(FrmSME05.Credit.Text) <> 0 And Val(FrmSME05.Debit.Text) = 0 Then
                PayE = "Credit"
                tColor = SolNet.Text
                tMensure = 0
            Else
                SName.Text = FrmSME05.SName.Text
                Customer.Text = FrmSME05.Customer
                If SName.Text = Customer.Text Then CCode = ""
                SCode = FrmSME05.SCode
                tColor = Val(FrmSME05.Cash.Text)
                Payment = Val(FrmSME05.Credit.Text)
                tMensure = Val(FrmSME05.VChange.Text)
                If Val(FrmSME05.Balance.Text) = 0 Then
                    SolD = Math.Round(Val(SolNet.Text) - Payment, Users_Digits)
                Else
                    SolD = Val(FrmSME05.Cash.Text)
                End If
            End If
            FrmSME05.Dispose()
        End If

        ' If PayE matched none of the three kinds, no dialog ran and i keeps whatever value it
        ' already held.
        If i <> 2 Then
            ' Saves the sale once under the invoice type from New_Inv_Rec. The current invoice
            ' number and type are stashed first. Settings and numbering are switched over,
            ' S_Save(False) runs, and then the stashed number and type are restored and POS_Rec is
            ' reloaded.
            If tNumCode = 4 Then
                tNoInv = NoInv
                tCodeInv = CodeInv
                NumCode.SelectedIndex = 0
                TSaleE.Text = ""

                dano = False
                CodeInv = New_Inv_Rec.InvType

                ' Rows are recalculated only when the price flags differ, because Collect_Numbers
                ' receives the new record's flags.
                If POS_Rec.Check(35) <> New_Inv_Rec.Check(27) Or POS_Rec.Check(38) <> New_Inv_Rec.Check(30) Then
                    ' Because the loop declares its own i, the dialog result held in the field i
                    ' is left intact for the print test below.
                    For i As Integer = 0 To DG1.RowCount - 1
                        Collect_Numbers(DG1, Audit.Checked, 0, i, New_Inv_Rec.Check(27), New_Inv_Rec.Check(30), 1)
                    Next
                End If

                POS_Rec.Check(37) = New_Inv_Rec.Check(29)
                POS_Rec.Check(30) = New_Inv_Rec.Check(15)
                POS_Rec.Check(35) = New_Inv_Rec.Check(27)
                POS_Rec.Check(28) = New_Inv_Rec.Check(13)
                POS_Rec.Check(38) = New_Inv_Rec.Check(30)

                CodeACC = 17
                tNumCode = 4
                PayTime.Text = 0
                NoInv = New_Inv_Rec.Shortcut1
                NumInv.Text = ""
                NoInvE = New_Inv_Rec.Shortcut2

                Shift4 = True
                Send.Checked = New_Inv_Rec.Check(26)
                Pay = 0
                RMoney10.Checked = New_Inv_Rec.Check(14)

                ' TSaleE gets two characters. The first is "1" when Check(30) is set; the second
                ' is inverted, "0" when Check(35) is set. For example, Check(30) True with
                ' Check(35) False gives "11".
                If POS_Rec.Check(30) = True Then TSaleE.Text = TSaleE.Text & "1" Else TSaleE.Text = TSaleE.Text & "0"
                If POS_Rec.Check(35) = True Then TSaleE.Text = TSaleE.Text & "0" Else TSaleE.Text = TSaleE.Text & "1"

                NCustomer = 2
                dano = True
                S_Save(False)

                Shift4 = False
                NoInv = tNoInv
                CodeInv = tCodeInv
                Read_POS_Rec(0, NoInv, CodeInv, POS_Rec)
            Else
                ' On full payment after an earlier partial one (NCustomer 1), the number is
                ' refreshed through Read_NumB_StockF and NumOrder is stamped with the current time
                ' before saving with NCustomer 2.
                If unCust = False Then
                    If NCustomer = 1 Then
                        Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
                        NumOrder.Text = Date.Now.ToString("HH:mm:ss")
                    End If
                    Shift4 = False
                    NCustomer = 2
                    S_Save(True)
                ElseIf unCust = True Then
                    Shift4 = False
                    S_Save(True)
                    Ok = False
                    Add_To_DG0()
                End If
            End If

            ' Printing happens only when the dialog returned OK. When FirstPrinter is 2 or more,
            ' CmdPrint3 is clicked instead of Bill_Print. If Check(4) or Users_Check(29) is set,
            ' the routine then returns after reopening the pole, so the change message and the
            ' barcode focus are skipped.
            If i = 1 Then
                If FirstPrinter <= 1 Then
                    Bill_Print(True, False, TypePrint)
                Else
                    CmdPrint3.PerformClick()

                    If POS_Rec.Check(4) = True Or Users_Check(29) = True Then
                        Open_Pole()
                        Ok = False
                        Exit Sub
                    End If
                End If
            End If

            ' The change popup appears only for nonzero change, with POS_Rec.Check(2) set and the
            ' payment still classed as cash.
            If Val(tMensure) <> 0 Then
                If POS_Rec.Check(2) = True Then
                    If PayE = "Cash" Then
                        MsgBox(TInvoices04(44) & " : " & Val(SolNet.Text) & vbCr & TInvoices04(45) & " : " & Val(tColor) & vbCr &
                               TInvoices04(46) & " : " & Val(tMensure), MsgBoxStyle.Exclamation, STitle)
                    End If
                End If
            End If
        End If
' Reached both on cancel and on normal completion. The pole is reopened and focus returns to the
' barcode box for the next sale.
FinishSave:

        Open_Pole()

        BBarCode.Focus()
        Exit Sub
' Reached only from the Check_Sync test. Close_Pole was never called on this path, and focus is
' not moved.
Fin:
        Open_Pole()
    End Sub

    Private Sub Garsarex()
        ' Since PayC is always True and PayD always False, CmdDraftSave is enabled only when
        ' NCustomer is 1 and NewEdit is set.
        Dim PayC = True
        Dim PayD = False

        On Error Resume Next

        TPayE.Enabled = Users_CheckL(110)

        CmdNew.Enabled = Users_CheckL(103) And OpenHistory = False
        CmdSaveNew.Enabled = Users_CheckL(103) And OpenHistory = False

        CmdACCA.Enabled = Users_EmpChk(53) And OpenHistory = False
        CmdACCB.Enabled = Users_EmpChk(73) And OpenHistory = False

        CmdShift.Enabled = NewEdit
        CmdPOther.Enabled = NewEdit
        CmdPCash.Enabled = NewEdit
        CmdPCredit.Enabled = NewEdit

        If NCustomer = 1 Then
            CmdDraftSave.Enabled = NewEdit And PayC
        Else
            CmdDraftSave.Enabled = NewEdit And PayD
        End If

        CmdDelOrder.Enabled = NewEdit And Users_CheckL(104) And OpenHistory = False

        CmdCalc.Enabled = OpenHistory = False
        CmdImage.Enabled = OpenHistory = False
        CmdRound.Enabled = OpenHistory = False
        CmdSearch.Enabled = OpenHistory = False
        CmdInvList.Enabled = OpenHistory = False
        CmdCustomer.Enabled = OpenHistory = False
        CmdDraftList.Enabled = OpenHistory = False

        CmdCashDrawer.Enabled = OpenHistory = False
        CmdPrint1.Enabled = Users_CheckL(105) And OpenHistory = False
        CmdPrint2.Enabled = Users_CheckL(105) And OpenHistory = False
        CmdPrint3.Enabled = Users_CheckL(105) And OpenHistory = False
        SP.Visible = Users_CheckL(106)

        NumInv.ReadOnly = POS_Rec.Check(39)

        ' The per-field locks from POS_Rec.Check apply only when Users_CheckL(0) is False;
        ' otherwise these controls keep their current state.
        If Users_CheckL(0) = False Then
            Send.Enabled = POS_Rec.Check(20)
            Audit.Enabled = POS_Rec.Check(18)
            RMoney10.Enabled = POS_Rec.Check(13)
            PayTime.ReadOnly = POS_Rec.Check(40)
            SDate.Enabled = POS_Rec.Check(41) = False
            NumOrder.ReadOnly = POS_Rec.Check(41)
            TSale.Enabled = POS_Rec.Check(42) = False
            NumCode.Enabled = POS_Rec.Check(43) = False
            SName.ReadOnly = POS_Rec.Check(44)
            Customer.ReadOnly = POS_Rec.Check(45)
            SolH.ReadOnly = POS_Rec.Check(46)
            MVAT.ReadOnly = POS_Rec.Check(47)
            SolOther.ReadOnly = POS_Rec.Check(48)
            SalesMan.Enabled = POS_Rec.Check(49) = False
        End If

        CmdCopy.Enabled = POS_Rec.Check(11)
        CmdCut.Enabled = POS_Rec.Check(10)
        CmdPast.Enabled = POS_Rec.Check(11)
        CmdDel.Enabled = POS_Rec.Check(10)

        CmdQty.Enabled = POS_Rec.Check(9) And OpenHistory = False
        CmdPrice.Enabled = POS_Rec.Check(8) And OpenHistory = False
        ' Statements here and below override the assignments above. Invoice type 8 with Check(23)
        ' set locks editing down to delete, NumRec 0 disables print and image, and a "Freeze" tag
        ' disables the sale and list commands.
        If CodeInv = 7 Then
            TSaleE.Visible = False
            Option0.Visible = False
            CmdAddOrder.Enabled = OpenHistory = False And NewEdit
        ElseIf CodeInv = 8 Then
            ' Option0 is shown only while TSaleE is still empty.
            If TSaleE.Text = "" Then
                Option0.Visible = True
            Else
                Option0.Visible = False
            End If
            TSaleE.Visible = True
            CmdAddOrder.Enabled = False
            If POS_Rec.Check(23) Then
                CmdCopy.Enabled = False
                CmdCut.Enabled = False
                CmdPast.Enabled = False
                CmdDel.Enabled = True
                CmdPrice.Enabled = False
            End If
        End If
        If NumRec = 0 Then CmdPrint3.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' A non-numeric tag such as "Freeze" has Val 0, so it passes this test and is then matched
        ' by its text.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdSaveNew.Enabled = False

                CmdPCash.Enabled = False
                CmdPCredit.Enabled = False
                CmdPOther.Enabled = False
                CmdDraftSave.Enabled = False
                CmdDelOrder.Enabled = False

                CmdInvList.Enabled = False
                CmdDraftList.Enabled = False

                CmdShift.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recalculates the edited row with the current price flags, then recomputes the totals.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        On Error Resume Next
        Collect_Numbers(DG1, Audit.Checked, Col, Row, POS_Rec.Check(35), POS_Rec.Check(38), 1)
        ' A free item is added only when Check(14) is set, the row is not already a "G" row, the
        ' invoice type is 7 and column 8 holds a positive value. The edited column must also
        ' match: only column 8 when Users_Check(11) is set, otherwise column 7, 8 or 24.
        If POS_Rec.Check(14) = True And DG1.Item(23, Row).Value <> "G" And CodeInv = 7 And ((Users_Check(11) And Col = 8) Or (Users_Check(11) = False And (Col = 7 Or Col = 8 Or Col = 24))) And Val(DG1.Item(8, Row).Value) > 0 Then
            Add_Free_Item(UUID, DG1, SCode, POS_Rec.VAT, SMoney, SolM, UnitPrice1(POS_Rec.MethodOfPrice2), 0)
            ' Recalculates and recolours the consecutive "G" rows that follow, stopping at the
            ' first row that is not "G".
            For i = Row + 1 To DG1.RowCount - 1
                If DG1.Item(23, i).Value = "G" Then
                    Collect_Numbers(DG1, Audit.Checked, 0, i, POS_Rec.Check(35), POS_Rec.Check(38), 1)
                    Colors_DG(i)
                Else
                    Exit For
                End If
            Next
        End If

        Colors_DG(Row)
        Pay = 0
        SumNumbers(1, False)
        ' With screen type 0, each pole line is built as Users_MaxChar-10 padding characters, two
        ' currency characters and an 8-wide amount. For example, MaxChar 20 with currency "$"
        ' gives 10 spaces, " $" and "   12.50", 20 characters in all. The second line right-aligns
        ' the first MaxChar-10 characters of Users_TotalText.
        If Users_Check(37) = True And Users_ComPort <> "" Then
            Dim SumT As String = ""
            If Users_Currency = "" Then
                SumT = SumT.PadRight(Users_MaxChar - 10, " ") & "  "
            Else
                SumT = SumT.PadRight(Users_MaxChar - 10, " ") & " " & Users_Currency
            End If
            SumT = SumT & Format(Math.Round(Val(DG1.Item(11, Row).Value), Users_Digits), "0.00").PadLeft(8)
            If Users_ScreenType = 0 Then
                Pole.Write(SumT)
                SumT = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    SumT = SumT.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    SumT = SumT.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                SumT = SumT & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(SumT)
            Else
                ' Other screen types send raw characters: one built from the number in
                ' Users_WelcomeText, one from Users_MaxChar, and one for each nonempty
                ' comma-separated number in Users_TotalText. The row amount follows unpadded.
                Dim chr As String = ""
                Pole.Write(System.Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(System.Convert.ToString(ChrW(Users_MaxChar)))
                Dim Macroc() As String = Split(Users_TotalText, ",")
                For i As Integer = 0 To Macroc.Length - 1
                    If Macroc(i) <> "" Then
                        chr = chr & ChrW(Val(Macroc(i)))
                    End If
                Next
                Pole.Write(System.Convert.ToString(chr))
                Pole.Write(Format(Math.Round(Val(DG1.Item(11, Row).Value), Users_Digits), "0.00"))
            End If

        End If
        ' The second screen is updated only when more than one monitor is attached.
        If Users_Check(37) = True And Screen.AllScreens.Length > 1 Then
            Second_Screen.Set_Item(DG1.Item(2, Row).Value, Users_Currency & " " & Format(Val(DG1.Item(11, Row).Value), "0.00"), DG1, SolNet.Text)
        End If
    End Sub

End Class
