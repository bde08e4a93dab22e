' Saves the form's point-of-sale invoice: S_Save is the entry point, and SS_Save does the writing.
' S_Save checks sync, refreshes totals, requires SCode and, when Users_Check(32) is set, may open
' a FrmAME01 dialog for the account or customer. It then opens the connection, settles numbering
' and calls SS_Save. SS_Save resolves the payment split, creates the empty Stock_F and ACC_D
' records when they are missing, moves OldDG rows into DG1, writes every DG1 and DG2 row, and
' finally updates both header rows by UUID. The methods share form fields such as NumRec, NumQ,
' ACC_D_NumB, UUID and Ok.
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts all OldDG rows at the top of DG1 in their own order, then empties OldDG. It does
    ''' nothing unless OldDG has rows and CmdAddOrder is enabled.
    ''' </summary>
    Private Sub Add_OldDG_To_DG1()
        ' Any failing step is skipped and the rest runs, so this method never raises an error into
        ' SS_Save.
        On Error Resume Next

        If (OldDG.RowCount > 0) And CmdAddOrder.Enabled Then
            Dim I As Integer
            For I = 0 To OldDG.RowCount - 1
                DG1.Rows.Insert(I)
                Dim J As Integer
                For J = 0 To DG1.ColumnCount - 1
                    DG1(J, I).Value = OldDG(J, I).Value
                Next
            Next
            ' The loop bound is read once at the start, so removing index 0 that many times clears
            ' every original row.
            For I = 0 To OldDG.RowCount - 1
                OldDG.Rows.RemoveAt(0)
            Next
            ' The color string is read as three-digit fields at offsets 0, 5 and 10; for example,
            ' "200, 100, 050" gives red 200, green 100, blue 50.
            CmdAddOrder.BackColor = Color.FromArgb(CInt(POS_Rec.ButtonsBColor(11).Substring(0, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(5, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(10, 3)))
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub SS_Save()
        ' A failing step raises its error to S_Save, which reports it and leaves Ok False.
        On Error GoTo 0

        Dim RMoney0 As String = ""

        ' The same test, tNumCode < 4 Or Not Shift4, also picks the history code for a new record
        ' and the numbering path in S_Save.
        If tNumCode < 4 Or Not Shift4 Then
            History_Check(81, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
        Else
            History_Check(84, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
        End If

        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' The stored account and customer names replace the typed ones when a row exists;
        ' otherwise the text stays. Both tables are cleared afterwards so their rows do not stay
        ' in the shared DS.
        Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
        Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
        DS.Tables("ACC_A").Clear()
        DS.Tables("ACC_B").Clear()

        ' Splits the net between SolD and Payment. For credit with NCustomer 2 and no Shift4, a
        ' net of "150" gives SolD 0, Payment 150 and SolPay 150.
        If PayE = "Cash" And NCustomer = 2 Then
            SolD = CDbl(SolNet.Text)
            Payment = 0
            SolPay = CDbl(SolNet.Text)
            TPay = CodeD & NameD
        ElseIf PayE = "Credit" And NCustomer = 2 Then
            If Shift4 Then
                SolD = CDbl(SolNet.Text)
                Payment = 0
                SolPay = CDbl(SolNet.Text)
            Else
                SolD = 0
                Payment = CDbl(SolNet.Text)
                SolPay = CDbl(SolNet.Text)
            End If
            TPay = CodeD & NameD
        Else
            ' For any other PayE, NCustomer 2 keeps the entered split; SolD 100 and Payment 50.5
            ' give SolPay 150.5.
            If NCustomer = 2 Then
                TPay = CodeD & NameD
                SolPay = Math.Round(SolD + Payment, Users_Digits)
            ElseIf (NCustomer = 1) And (SolD = 0) And (Payment = 0) Then
                SolD = 0
                Payment = 0
                SolPay = 0
                TPay = ""
            ElseIf PayE = "Cash" And NCustomer = 1 Then
                SolPay = SolD
                Payment = 0
                TPay = CodeD & NameD
            ElseIf PayE = "Credit" And NCustomer = 1 Then
                SolPay = Payment
                SolD = 0
                TPay = CodeD & NameD
            Else
                ' When no CodeD is chosen, a nonzero Payment picks the bank account and a zero
                ' Payment picks the box account. The user's own account wins when its name is set.
                ' Payment is then folded into SolD: 80 and 20 become SolD 100, Payment 0. Any
                ' other NCustomer value leaves the amounts unchanged.
                If NCustomer = 0 Then
                    If CodeD = "" Then
                        If Payment <> 0 Then
                            If Users_NPOSBank = "" Then
                                CodeD = POS_Rec.Code5
                                NameD = POS_Rec.Name5
                            Else
                                CodeD = Users_CPOSBank
                                NameD = Users_NPOSBank
                            End If
                        Else
                            If Users_NPOSBox = "" Then
                                CodeD = POS_Rec.Code4
                                NameD = POS_Rec.Name4
                            Else
                                CodeD = Users_CPOSBox
                                NameD = Users_NPOSBox
                            End If
                        End If
                    End If
                    SolD = SolD + Payment
                    Payment = 0
                    SolPay = SolD
                    TPay = CodeD & NameD
                End If
            End If
        End If

        ' When the type changes from 1 to 2, the date is reset to today, or to yesterday while the
        ' hour is at or below a nonzero Users_NHours. With Users_NHours 4, 03:30 gives yesterday
        ' and 05:00 gives today. PayTime is re-read only if the date changed.
        If POS_Rec.Check(3) And LastNCustomer = 1 And NCustomer = 2 Then
            Dim D As Date = Now.Date
            If Now.Hour <= Users_NHours And Users_NHours <> 0 Then D = DateAdd("D", -1, Now.Date)
            If SDate.Value <> D Then
                SDate.Value = D
                Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
            End If
        End If

        ' Builds a ten-character flag string: five option flags, four zeros, then RMoney10. If
        ' only Check(16) and RMoney10 are set, it is "1000000001".
        If POS_Rec.Check(16) Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"
        If POS_Rec.Check(38) Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"

        If POS_Rec.Check(31) Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"
        If POS_Rec.Check(32) Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"
        If POS_Rec.Check(33) Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"
        RMoney0 = RMoney0 & "0000"

        If RMoney10.Checked = True Then RMoney0 = RMoney0 & "1" Else RMoney0 = RMoney0 & "0"

        ' Runs before any item or account row is written for this UUID.
        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)

        ' NumRec 0 means no Stock_F record exists yet. One is created and stamped with the current
        ' time as NumOrder. For NCustomer 1, the next number is read and NumB is reset to 0.
        If NumRec = 0 Then
            If tNumCode < 4 Or Not Shift4 Then
                History_Check(80, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
            Else
                History_Check(75, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
            End If

            NumOrder.Text = Date.Now.ToString("HH:mm:ss")

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            If NCustomer = 1 Then
                LNumInv = NumInv.Text
                LNoInv = NoInv
                Read_NumB_StockF(-1, NumRec, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
                NumB = 0
                Update_History_Address(NumInv.Text, POS_Rec.Shortcut2)
            End If
        End If
        ' The ACC_D record id kept in NumQ is later written into Stock_F [NumRec], which links the
        ' two headers.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(CodeACC, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", CodeACC, NumInv.Text, NoInv, UUID)
        End If

        ' SumRet adds each row's return value, rounding at every step, and is stored as [SolRet].
        Dim Ret As Double
        Dim SumRet As Double
        SumRet = 0
        NumP = 1

        ' Merged before Ins_To_Flex2 and the DG1 loop, so the held rows are saved with the rest.
        Add_OldDG_To_DG1()

        If POS_Rec.Check(28) Then
            Ins_To_Flex2()
            SumNumbers(2, True)
        End If

        Dim I As Integer
        With DG1
            For I = 0 To .RowCount - 1
                ' Columns 19 to 21 are not passed on. Cells passed through Val become 0 when
                ' empty.
                Ret = Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(9, I).Value, Val(.Item(10, I).Value), Val(.Item(11, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), Val(.Item(14, I).Value), Val(.Item(15, I).Value), .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value, Val(.Item(22, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney, SolM, RMoney0, Send.Checked, 0, Total, Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode, SName.Text, False)
                SumRet = Math.Round(SumRet + Ret, Users_Digits)
            Next
        End With
        NumP = 1

        With DG2
            For I = 0 To .RowCount - 1
                ' A DG2 row with an account in column 2 but no date gets the invoice date as
                ' dd/MM/yyyy. Column 11 holds UUID only when column 10 is non-blank.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "dd/MM/yyyy")
                If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney, SolM, RMoney10.Checked, "", 0, "", CodeACC)
            Next
        End With

        ' The mobile number is appended only when Note lacks it. An empty number is found at index
        ' 0, so it is never appended.
        If POS_Rec.Check(6) Then If Note.Text.IndexOf(CustomerMobile.Text) < 0 Then Note.Text = Note.Text & CustomerMobile.Text

        ' The ACC_D header stores the invoice number text in [NumRec] and the Stock_F record id in
        ' [NumInv]. Every quoted value has its single quotes doubled.
        DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = " & CodeACC & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', [SSendE] = '', [NoInvE] = '" & Replace(NoInvE, "'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & Replace(SMoney, "'", "''") & "', [SolM] = " & SolM & ", [NameD] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumInv.Text, NoInv, 0, False)

        Dim SS As String = ""
        ' When RMoney10 is checked, [SolPay] is left out of the update, so the stored value stays.
        If RMoney10.Checked = False Then SS = "[SolPay] = " & SolPay & ", "
        ' TPay is cut to its first 20 characters and then trimmed before storing.
        DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & Replace(NumOrder.Text, "'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', NoInvE = '" & Replace(NoInvE, "'", "''") & "', SSend = '" & 0 & "', [Total] = " & Total & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & SolD & ", " & SS & "[TPay] = '" & Replace(Mid(TPay, 1, 20).Trim, "'", "''") & "', [SolRet] = " & SumRet & ", [Payment] = " & Payment & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Discount & ", [Money] = '" & Replace(SMoney, "'", "''") & "', [RMoney] = '" & RMoney0 & "', [SolM] = " & SolM & ", [TSaleE] = '" & Replace(TSaleE.Text, "'", "''") & "', [NCustomer] = " & NCustomer & ", [Code] = '" & Replace(SCode.Trim, "'", "''") & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [CCode] = '" & Replace(CCode.Trim, "'", "''") & "', [Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', [NumCode] = " & NumCode.SelectedIndex & ", [TSale] = '" & Replace(Convert_TSale(TSale.Text, "A"), "'", "''") & "', [TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', [Pay] = '" & Replace(Pay, "'", "''") & "', [PayE] = '" & Replace(PayE, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "', [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumInv.Text, NoInv, 0, False)

        ' Remembered as the last saved invoice only after both header updates have succeeded.
        LNumInv = NumInv.Text
        LNoInv = NoInv

        Garsarex()

        Cursor = Cursors.Default
    End Sub

    Private Sub S_Save(IsRef As Boolean)
        ' A runtime error, in SS_Save too, stops the save at SaveFailed: it is reported and Ok is
        ' False, so the caller does not take the sale as saved.
        On Error GoTo SaveFailed

        ' A true Check_Sync stops the save with Ok False and no message from this method.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        ' Totals are refreshed before any check, so the saved amounts match the grids.
        SumNumbers(1, False)

        Ok = True
        If SCode = "" Then
            MsgBox(LMessage(157), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            BBarCode.Focus()
            Exit Sub
        End If

        ' For ACC_A, and then ACC_B, an account with a non-empty Identity but no Stock_I row with
        ' Num -1 opens FrmAME01 with Tag set to that Identity. Ok comes back True only if the
        ' dialog leaves Last_UUID_History equal to the account's UUID, which T_UUID holds.
        If Users_Check(32) Then

            Dim TUUID As String = ""
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows(0).Item("Identity").ToString <> "" Then
                TUUID = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count = 0 Then
                    Dim MNewAccounts As New FrmAME01

                    History_Check(185, SCode, "", SName.Text)
                    tNoInv = ""
                    tTPay = SCode
                    Ok = False

                    T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                    MNewAccounts.RegistrationName.Text = SName.Text
                    MNewAccounts.Tag = TUUID

                    Last_UUID_History = ""
                    MNewAccounts.ShowDialog(Me)
                    MNewAccounts.Dispose()
                    If T_UUID = Last_UUID_History Then Ok = True
                End If
                DS.Tables("Stock_I").Clear()
            End If
            DS.Tables("ACC_A").Clear()
            ' The customer is checked only when CCode is set, the account had no Identity, and Ok
            ' is still True.
            If CCode <> "" And TUUID = "" And Ok Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows(0).Item("Identity").ToString <> "" Then
                    TUUID = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                    Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_B").Rows(0).Item("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        Dim MNewCustomER As New FrmAME01

                        History_Check(187, CCode, "", Customer.Text)
                        tNoInv = ""
                        tTPay = CCode
                        Ok = False

                        T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                        MNewCustomER.RegistrationName.Text = Customer.Text
                        MNewCustomER.Tag = TUUID
                        Last_UUID_History = ""
                        MNewCustomER.ShowDialog(Me)
                        MNewCustomER.Dispose()
                        If T_UUID = Last_UUID_History Then Ok = True
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_B").Clear()
            End If
        End If

        ' Both statements after Then belong to the If, so the save stops only when Ok is False.
        If Not Ok Then BBarCode.Focus() : Exit Sub
        Open_Net()

        ' Is_Older may clear Ok; if so, PayTime and numbering are re-read before saving. Ok is set
        ' again after SS_Save.
        If tNumCode < 4 Or Not Shift4 Then
            Is_Older()
            If Not Ok Then
                Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
                Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
            End If
        Else
            Read_NumB_StockF(CodeInv, NoInv, New_Inv_Rec.NumInv, New_Inv_Rec.SInvQty, NumB, NumInv.Text)
        End If

        Is_Save(18) = True
        SS_Save()

        Close_Net()
        ' Reached only when SS_Save returns without an error.
        Ok = True
        If IsRef Then Ref(1)

        BBarCode.Focus()
        Exit Sub
SaveFailed:
        ' SS_Save leaves the wait cursor on when it fails, so the cursor is reset here. Close_Net
        ' runs even if the error came before Open_Net.
        Ok = False : Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
End Class
