' Finishes a sale, sets which controls of the sales form are usable, and recalculates a grid row
' after an edit. Save picks a payment dialog from PayE and uses its result to update the shared
' fields CodeD, NameD, SolD, Payment, NCustomer and PayE. It then calls S_Save and, when the
' dialog returned OK, prints. Save closes the pole display at the start and opens it again at the
' end. Majed sets Enabled, ReadOnly and Visible on buttons and fields from user permissions,
' POS_Rec.Check flags, OpenHistory, NewEdit, CodeInv and the form's Tag. Sum_Qty recomputes one
' DG1 row, may add "G" rows after it, refreshes the totals and echoes the line price to a pole
' display or a second screen.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Private Sub Save()
        ' With On Error Resume Next, any statement that throws is skipped and the rest of the
        ' routine still runs, so a failed dialog or save does not stop the later steps.
        On Error Resume Next
        Dim PrintB As Byte = 1
        Dim tNCode As String
        Dim tNName As String
        Dim NCust As Boolean = False

        ' When Check_Sync(True) is true, nothing is saved: Ok is cleared and the routine returns
        ' before the pole is closed.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        Add_OldDG_To_DG1()
        Ok = False
        Close_Pole()

        ' Keeps POS_Rec in Temp_POS_Rec before the payment dialogs and the invoice switch below
        ' change it.
        Temp_POS_Rec = POS_Rec

        If PayE = "Cash" Then
            Dim dg As New FrmSMA03

            ' If CodeD is empty, is a bank account (POS_Rec.Code5 or the user's bank), or a credit
            ' part exists, the cash dialog gets a default cash account. That account is the user's
            ' own box when Users_NPOSBox is set, otherwise POS_Rec.Code4. In any other case the
            ' current CodeD/NameD is kept.
            If (CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank Or Payment <> 0) And Users_NPOSBox = "" Then
                tNCode = POS_Rec.Code4
                tNName = POS_Rec.Name4
            Else
                If (CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank Or Payment <> 0) And Users_NPOSBox <> "" Then
                    tNCode = Users_CPOSBox
                    tNName = Users_NPOSBox
                Else
                    tNCode = CodeD
                    tNName = NameD
                End If
            End If

            ' The dialog receives the account code and name joined into one string in Tag.
            dg.Tag = tNCode & tNName
            dg.SolNet.Text = SolNet.Text
            dg.SolD.Text = SolD
            i = dg.ShowDialog(Me)
            tColor = Val(dg.SolD.Text)
            tMensure = dg.Balance.Text
            PrintB = Val(dg.CPrint.Text)

            ' A result of 2 (DialogResult.Cancel) leaves every field as it was.
            If i <> 2 Then

                ' A cash amount below the net total marks a partial payment: SolD takes the paid
                ' amount, Send and RMoney10 are cleared, and NCust later sends the save down the
                ' partial branch.
                If Val(dg.SolD.Text) < Val(dg.SolNet.Text) Then
                    NCustomer = 1
                    SolD = Val(dg.SolD.Text)
                    Send.Checked = False
                    RMoney10.Checked = False
                    NCust = True
                End If
                ' Val reads the leading number of the chosen account text, and Mid takes the rest
                ' as the name. For example, "101Main Box" gives CodeD "101" and, starting at
                ' position 4, NameD "Main Box".
                CodeD = Val(dg.CashAC.Text)
                NameD = Mid(dg.CashAC.Text, Len(CodeD) + 1, Len(dg.CashAC.Text))
            End If
            dg.Dispose()

        Else
            If PayE = "Credit" Then
                Dim dh As New FrmSMA04
                ' Mirrors the cash case with the roles swapped. A cash account in CodeD, or an
                ' existing cash amount, is replaced by the default bank account (the user's bank
                ' if Users_NPOSBank is set, else POS_Rec.Code5).
                If (CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or SolD <> 0) And Users_NPOSBank = "" Then
                    tNCode = POS_Rec.Code5
                    tNName = POS_Rec.Name5
                Else
                    If (CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or SolD <> 0) And Users_NPOSBank <> "" Then
                        tNCode = Users_CPOSBank
                        tNName = Users_NPOSBank
                    Else
                        tNCode = CodeD
                        tNName = NameD
                    End If
                End If
                ' For a credit sale, tColor is the full net and tMensure (shown later as change)
                ' is zero.
                tColor = SolNet.Text
                tMensure = 0
                dh.Tag = tNCode & tNName
                dh.Payment.Text = SolNet.Text
                dh.SolNet.Text = SolNet.Text
                i = dh.ShowDialog(Me)
                PrintB = Val(dh.CPrint.Text)

                If i <> 2 Then

                    If Val(dh.Payment.Text) < Val(dh.SolNet.Text) Then
                        NCustomer = 1
                        Payment = Val(dh.Payment.Text)
                        Send.Checked = False
                        RMoney10.Checked = False
                        NCust = True
                    End If

                    CodeD = Val(dh.BankAC.Text)
                    NameD = Mid(dh.BankAC.Text, Len(CodeD) + 1, Len(dh.BankAC.Text))
                End If
                dh.Dispose()
            Else
                If PayE = "Debit" Then

                    Dim dg As New FrmSMA05
                    ' The mixed dialog gets a cash account in AccessibleName and a bank account in
                    ' Tag. With no amounts yet, both are defaults. With only a cash amount (SolD),
                    ' CodeD is kept as the cash account. Otherwise CodeD is kept as the bank
                    ' account.
                    If Payment = 0 And SolD = 0 Then
                        If Users_NPOSBox = "" Then
                            dg.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                        Else
                            If Users_NPOSBox <> "" Then dg.AccessibleName = Users_CPOSBox & Users_NPOSBox
                        End If
                        If Users_NPOSBank = "" Then
                            dg.Tag = POS_Rec.Code5 & POS_Rec.Name5
                        Else
                            If Users_NPOSBank <> "" Then dg.Tag = Users_CPOSBank & Users_NPOSBank
                        End If
                    Else

                        If Payment = 0 And SolD <> 0 Then
                            dg.AccessibleName = CodeD & NameD

                            If Users_NPOSBank = "" Then
                                dg.Tag = POS_Rec.Code5 & POS_Rec.Name5
                            Else
                                If Users_NPOSBank <> "" Then dg.Tag = Users_CPOSBank & Users_NPOSBank
                            End If
                        Else
                            If Users_NPOSBox = "" Then
                                dg.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                            Else
                                If Users_NPOSBox <> "" Then dg.AccessibleName = Users_CPOSBox & Users_NPOSBox
                            End If
                            dg.Tag = CodeD & NameD
                        End If

                    End If
                    dg.SolNet.Text = SolNet.Text
                    dg.Customer = Customer.Text
                    dg.SName.Text = SName.Text
                    dg.Credit.Text = Payment
                    dg.Cash.Text = SolD
                    dg.SCode = SCode

                    i = dg.ShowDialog(Me)
                    PrintB = Val(dg.CPrint.Text)
                    If i <> 2 Then
                        ' The account is read from CashAC only when the result is pure cash with
                        ' no credit; every other mix takes BankAC.
                        If Val(dg.Cash.Text) <> 0 And Val(dg.Credit.Text) = 0 Then
                            CodeD = Val(dg.CashAC.Text)
                            NameD = Mid(dg.CashAC.Text, Len(CodeD) + 1, Len(dg.CashAC.Text))
                        Else
                            CodeD = Val(dg.BankAC.Text)
                            NameD = Mid(dg.BankAC.Text, Len(CodeD) + 1, Len(dg.BankAC.Text))
                        End If


                        ' A result with a single nonzero part is saved as a plain Cash or Credit
                        ' sale by rewriting PayE. Only a real mix copies the customer fields back
                        ' and keeps SolD and Payment separate.
                        If Val(dg.Cash.Text) <> 0 And Val(dg.Credit.Text) = 0 And Val(dg.Debit.Text) = 0 Then
                            PayE = "Cash"
                            tColor = Val(dg.Cash.Text)
                            tMensure = Val(dg.VChange.Text)
                        Else
                            If Val(dg.Cash.Text) = 0 And Val(dg.Credit.Text) <> 0 And Val(dg.Debit.Text) = 0 Then
                                PayE = "Credit"
                                tColor = SolNet.Text
                                tMensure = 0
                            Else

                                SName.Text = dg.SName.Text
                                Customer.Text = dg.Customer
                                If SName.Text = Customer.Text Then CCode = ""
                                SCode = dg.SCode
                                tColor = Val(dg.Cash.Text)
                                Payment = Val(dg.Credit.Text)
                                tMensure = Val(dg.VChange.Text)
                                ' With a zero balance, cash is taken as the remainder of the net,
                                ' rounded to Users_Digits. For example, net 100 and credit 40 give
                                ' SolD 60.
                                If Val(dg.Balance.Text) = 0 Then
                                    SolD = Math.Round(Val(SolNet.Text) - Payment, Users_Digits)
                                Else
                                    SolD = Val(dg.Cash.Text)
                                End If
                            End If
                        End If
                    End If
                    dg.Dispose()
                End If
            End If
        End If

        If i <> 2 Then
            ' When tNumCode is 4, the sale is saved under the invoice type of New_Inv_Rec. The
            ' current NoInv and CodeInv are stored first and restored after S_Save(False), and
            ' POS_Rec is then reloaded from them.
            If tNumCode = 4 Then
                tNoInv = NoInv
                tCodeInv = CodeInv
                NumCode.SelectedIndex = 0
                TSaleE.Text = ""
                dano = False
                CodeInv = New_Inv_Rec.InvType
                ' Every DG1 row is recomputed only when the quantity flags of New_Inv_Rec differ
                ' from those of POS_Rec, because the row numbers depend on these flags.
                If POS_Rec.Check(PSCheck.Def_Qty) <> New_Inv_Rec.Check(NCheck.Def_Qty) Or POS_Rec.Check(PSCheck.Save_Qty) <> New_Inv_Rec.Check(NCheck.Save_Qty) Then
                    Dim ik As Integer
                    For ik = 0 To DG1.RowCount - 1
                        Collect_Numbers(DG1, Audit.Checked, 0, ik, New_Inv_Rec.Check(NCheck.Def_Qty), New_Inv_Rec.Check(NCheck.Save_Qty), 1)
                    Next
                End If
                POS_Rec.Check(PSCheck.Check_Qty) = New_Inv_Rec.Check(NCheck.Shift5)
                POS_Rec.Check(PSCheck.Send) = New_Inv_Rec.Check(NCheck.Send)
                POS_Rec.Check(PSCheck.Def_Qty) = New_Inv_Rec.Check(NCheck.Def_Qty)
                POS_Rec.Check(PSCheck.Def_RMoney) = New_Inv_Rec.Check(NCheck.Def_RMoney)
                POS_Rec.Check(PSCheck.Save_Qty) = New_Inv_Rec.Check(NCheck.Save_Qty)
                CodeACC = 17
                tNumCode = 4
                PayTime.Text = 0
                NoInv = New_Inv_Rec.Shortcut1
                NumInv.Text = ""
                NoInvE = New_Inv_Rec.Shortcut2
                Shift4 = True
                Send.Checked = New_Inv_Rec.Check(NCheck.Def_Send)
                Pay = 0
                RMoney10.Checked = New_Inv_Rec.Check(NCheck.RMoney)

                ' TSaleE is built as two characters: the first is "1" when Send is on, and the
                ' second is "0" when Def_Qty is on. For example, Send on and Def_Qty off give
                ' "11".
                If POS_Rec.Check(PSCheck.Send) Then
                    TSaleE.Text = TSaleE.Text & "1"
                Else
                    TSaleE.Text = TSaleE.Text & "0"
                End If
                If POS_Rec.Check(PSCheck.Def_Qty) Then
                    TSaleE.Text = TSaleE.Text & "0"
                Else
                    TSaleE.Text = TSaleE.Text & "1"
                End If

                NCustomer = 2
                dano = True
                S_Save(False)
                Shift4 = False
                NoInv = tNoInv
                CodeInv = tCodeInv
                Read_POS_Rec(0, NoInv, CodeInv, POS_Rec)
            Else

                ' A full payment that was still flagged NCustomer = 1 first reads the stock
                ' numbering and stamps NumOrder with the current time. NCustomer is then set to 2
                ' before S_Save(True).
                If Not NCust Then
                    If NCustomer = 1 Then
                        Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
                        NumOrder.Text = Date.Now.ToString("HH:mm:ss")
                    End If
                    Shift4 = False
                    NCustomer = 2
                    S_Save(True)
                Else
                    ' A partial payment is saved and then passed to Add_To_DG0, with Ok cleared.
                    If NCust Then
                        Shift4 = False
                        S_Save(True)
                        Ok = False
                        Add_To_DG0()
                    End If
                End If
            End If

            ' Printing happens only on OK, not on any other non-cancel result. With FirstPrinter
            ' above 1, the form's CmdPrint3 is clicked. Otherwise Bill_Print gets the copy count
            ' the dialog put in CPrint.
            If i = DialogResult.OK Then
                If FirstPrinter > 1 Then
                    CmdPrint3.PerformClick()
                    ' When neither POS_Rec nor the user has the Open flag, the routine opens the
                    ' pole and returns here. In that case the change message and the barcode focus
                    ' below are skipped.
                    If Not POS_Rec.Check(PSCheck.Open) And Not Users_Check(UCheck.Open) Then
                        Open_Pole()
                        Ok = False
                        Exit Sub
                    End If
                Else
                    Call Bill_Print(True, False, PrintB)
                End If
            End If

            ' The change message appears only for cash (including a mixed payment rewritten to
            ' Cash), a nonzero tMensure and the GMony flag. It shows the net, tColor and tMensure
            ' on three lines.
            If (Val(tMensure) <> 0 And POS_Rec.Check(PSCheck.GMony)) And PayE = "Cash" Then MsgBox(TInvoices04(44) & " : " & Val(SolNet.Text) & Chr(13) & TInvoices04(45) & " : " & Val(tColor) & Chr(13) & TInvoices04(46) & " : " & Val(tMensure), MsgBoxStyle.Exclamation, STitle)
        End If

        ' This runs even after a cancel, so the pole closed at the start is always opened again
        ' unless the print branch already returned.
        Open_Pole()
        BBarCode.Focus()

    End Sub
    Private Sub Majed()
        Dim d As Boolean = True
        Dim DebitB As Boolean = False

        On Error Resume Next
        ' Each control's state is recomputed from the current permissions and flags on every call.
        ' OpenHistory disables most commands, and NewEdit gates the payment and draft buttons.
        TPayE.Enabled = Users_CheckL(LCheck.OPEN_DRAWER_CASH_PAYMENT)
        CmdNew.Enabled = Users_CheckL(LCheck.NEW_SALES_INVOICE) And Not OpenHistory
        CmdSaveNew.Enabled = Users_CheckL(LCheck.NEW_SALES_INVOICE) And Not OpenHistory
        CmdACCA.Enabled = Users_EmpChk(PSEmp.IsAccounts) And Not OpenHistory
        CmdACCB.Enabled = Users_EmpChk(PSEmp.SalesAdminstrator) And Not OpenHistory

        CmdShift.Enabled = NewEdit
        CmdPOther.Enabled = NewEdit
        CmdPCash.Enabled = NewEdit
        CmdPCredit.Enabled = NewEdit
        ' d is always True and DebitB always False. So CmdDraftSave follows NewEdit when NCustomer
        ' is 1 and is otherwise disabled.
        If NCustomer = 1 Then
            CmdDraftSave.Enabled = NewEdit And d
        Else
            CmdDraftSave.Enabled = NewEdit And DebitB
        End If
        CmdDelOrder.Enabled = NewEdit And Users_CheckL(LCheck.CANCEL_OPEN_OPERATION) And Not OpenHistory
        CmdCalc.Enabled = Not OpenHistory
        CmdRound.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        CmdSearch.Enabled = Not OpenHistory
        CmdInvList.Enabled = Not OpenHistory
        CmdCustomer.Enabled = Not OpenHistory
        CmdDraftList.Enabled = Not OpenHistory
        CmdCashDrawer.Enabled = Not OpenHistory

        CmdPrint1.Enabled = Users_CheckL(LCheck.PRINT_TO_PDF) And Not OpenHistory
        CmdPrint2.Enabled = Users_CheckL(LCheck.PRINT_TO_PDF) And Not OpenHistory
        CmdPrint3.Enabled = Users_CheckL(LCheck.PRINT_TO_PDF) And Not OpenHistory
        SP.Visible = Users_CheckL(LCheck.SHOW_IMPORT_TOOL)

        NumInv.ReadOnly = POS_Rec.Check(PSCheck.Shift4)
        ' Field locks from the POS_Rec Shift flags apply only to users without
        ' Permission_Field_Status. Other users keep the states those fields already have.
        If Not Users_CheckL(LCheck.Permission_Field_Status) Then
            Send.Enabled = POS_Rec.Check(PSCheck.Shift5)
            Audit.Enabled = POS_Rec.Check(PSCheck.Shift3)
            RMoney10.Enabled = POS_Rec.Check(PSCheck.RMoney)
            PayTime.ReadOnly = POS_Rec.Check(PSCheck.Shift6)
            SDate.Enabled = Not POS_Rec.Check(PSCheck.Shift7)
            NumOrder.ReadOnly = POS_Rec.Check(PSCheck.Shift7)
            TSale.Enabled = Not POS_Rec.Check(PSCheck.Shift8)
            NumCode.Enabled = Not POS_Rec.Check(PSCheck.Shift9)
            SName.ReadOnly = POS_Rec.Check(PSCheck.Shift10)
            Customer.ReadOnly = POS_Rec.Check(PSCheck.Shift11)
            SolH.ReadOnly = POS_Rec.Check(PSCheck.Shift12)
            MVAT.ReadOnly = POS_Rec.Check(PSCheck.MVAT)
            SolOther.ReadOnly = POS_Rec.Check(PSCheck.Shift13)
            SalesMan.Enabled = Not POS_Rec.Check(PSCheck.Shift14)
        End If
        ' Copy and paste follow the Copy flag, while cut and delete follow the Past flag.
        CmdCopy.Enabled = POS_Rec.Check(PSCheck.Copy)
        CmdCut.Enabled = POS_Rec.Check(PSCheck.Past)
        CmdPast.Enabled = POS_Rec.Check(PSCheck.Copy)
        CmdDel.Enabled = POS_Rec.Check(PSCheck.Past)
        CmdQty.Enabled = POS_Rec.Check(PSCheck.Qty) And Not OpenHistory
        CmdPrice.Enabled = POS_Rec.Check(PSCheck.Price) And Not OpenHistory
        ' For CodeInv 8, Option0 is visible only while TSaleE is empty. The Bar flag then leaves
        ' delete as the only row-editing command.
        If CodeInv = 7 Then
            TSaleE.Visible = False
            Option0.Visible = False
            CmdAddOrder.Enabled = Not OpenHistory And NewEdit
        Else
            If CodeInv = 8 Then
                If TSaleE.Text = "" Then
                    Option0.Visible = True
                Else
                    Option0.Visible = False
                End If
                TSaleE.Visible = True
                CmdAddOrder.Enabled = False
                If POS_Rec.Check(PSCheck.Bar) Then
                    CmdCopy.Enabled = False
                    CmdCut.Enabled = False
                    CmdPast.Enabled = False
                    CmdDel.Enabled = True
                    CmdPrice.Enabled = False
                End If
            End If
        End If
        ' With NumRec at 0, the print and image commands are turned off, overriding the permission
        ' check above.
        If NumRec = 0 Then CmdPrint3.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' Val("Freeze") is 0, so a "Freeze" tag passes the outer test and disables new, payment,
        ' draft, list and shift commands.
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
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            ' The row is recomputed first with the current POS_Rec quantity flags, so the
            ' free-item check below reads updated values in columns 8 and 23.
            Collect_Numbers(DG1, Audit.Checked, Col, Row, POS_Rec.Check(PSCheck.Def_Qty), POS_Rec.Check(PSCheck.Save_Qty), 1)

            ' And binds tighter than Or. With the GQty user flag, only column 8 triggers a free
            ' item; without it, columns 7, 8 and 24 do. In both cases the row must not itself be a
            ' "G" row, CodeInv must be 7 and column 8 must be positive.
            If POS_Rec.Check(PSCheck.Free_Item) And .Item(23, Row).Value <> "G" And CodeInv = 7 And (Users_Check(UCheck.GQty) And Col = 8 Or (Not Users_Check(UCheck.GQty) And (Col = 7 Or Col = 8 Or Col = 24))) And Val(.Item(8, Row).Value) > 0 Then
                Add_Free_Item(UUID, DG1, SCode, POS_Rec.VAT, SMoney, SolM, UnitPrice1(POS_Rec.MethodOfPrice2), 0)
                ' Only the consecutive "G" rows after the edited row are recomputed and
                ' recoloured; the first other row ends the loop.
                For i = Row + 1 To DG1.RowCount - 1
                    If .Item(23, i).Value = "G" Then
                        Collect_Numbers(DG1, Audit.Checked, 0, i, POS_Rec.Check(PSCheck.Def_Qty), POS_Rec.Check(PSCheck.Save_Qty), 1)
                        Colors_DG(i)
                    Else
                        Exit For
                    End If
                Next
            End If

            Colors_DG(Row)
            ' Pay is reset before SumNumbers recomputes the totals.
            Pay = 0
            SumNumbers(1, False)

            If Users_Check(UCheck.DPole) And Users_ComPort <> "" Then

                ' In screen type 0, each line is padded to Users_MaxChar - 10, followed by two
                ' spaces or a space and the currency, then an 8-wide amount. For example, with
                ' MaxChar 20 and no currency, this gives 10 + 2 + 8 = 20 characters.
                Dim Tt = ""
                If Users_Currency = "" Then
                    Tt = Tt.PadRight(Users_MaxChar - 10, " ") & "  "
                Else
                    Tt = Tt.PadRight(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If

                Tt = Tt & Format(Math.Round(Val(.Item(11, Row).Value), Users_Digits), "0.00").PadLeft(8)
                If Users_ScreenType = 0 Then
                    Pole.Write(Tt)
                    Tt = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                    If Users_Currency = "" Then
                        Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & "  "
                    Else
                        Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                    End If
                    Tt = Tt & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                    Pole.Write(Tt)
                Else
                    ' Other screen types read Users_WelcomeText and each comma-separated item of
                    ' Users_TotalText as numeric character codes, skip empty items, and send the
                    ' resulting characters before the unpadded line price.
                    Dim TBuff As String = ""
                    Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                    Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                    Dim Arr() As String = Split(Users_TotalText, ",")
                    For i As Integer = 0 To Arr.Length - 1
                        If Arr(i) <> "" Then
                            TBuff = TBuff & Convert.ToString(ChrW(Val(Arr(i))))
                        End If
                    Next
                    Pole.Write(Convert.ToString(TBuff))
                    Pole.Write(Format(Math.Round(Val(.Item(11, Row).Value), Users_Digits), "0.00"))
                End If
            End If
            ' The second screen is updated only when more than one monitor is attached, whatever
            ' the ComPort setting.
            If Users_Check(UCheck.DPole) And Screen.AllScreens.Length > 1 Then
                Second_Screen.Set_Item(.Item(2, Row).Value, Users_Currency & " " & Format(Val(.Item(11, Row).Value), "0.00"), DG1, SolNet.Text)
            End If
        End With
    End Sub

End Class
