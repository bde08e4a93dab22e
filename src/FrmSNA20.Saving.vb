' Saves a point-of-sale sale. S_Save is the entry point. It recomputes totals and rejects a sale
' with no account code. When Users_Check(32) is on, it may require a Stock_I row for the account
' or customer before it opens the connection and refreshes the invoice numbering. SS_Save then
' settles the cash and credit split, creates the Stock_F and ACC_D header records on a first save,
' saves each DG1 and DG2 row, and updates both headers by UUID. SS_Save has no handler of its own,
' so any error in it ends in S_Save's SaveFailed block.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a single-quoted SQL literal, e.g. it's
    ''' becomes it''s; Nothing yields an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Moves rows held in OldDG to the top of DG1, and only while CmdAddOrder is enabled.
    ''' </summary>
    Private Sub Add_OldDG_To_DG1()
        ' A cell that cannot be copied, for example when OldDG has fewer columns than DG1, is
        ' skipped and the copy carries on.
        On Error Resume Next

        If OldDG.RowCount > 0 And CmdAddOrder.Enabled = True Then
            For I = 0 To OldDG.RowCount - 1
                Me.DG1.Rows.Insert(I)
                For J = 0 To DG1.ColumnCount - 1
                    DG1.Item(J, I).Value = OldDG.Item(J, I).Value
                Next
            Next
            ' The loop bound is fixed when the For starts, so removing index 0 on each pass, as
            ' later rows shift up, empties OldDG exactly.
            For I = 0 To OldDG.RowCount - 1
                OldDG.Rows.RemoveAt(0)
            Next
            ' Characters 0–2, 5–7 and 10–12 of the stored colour setting are read as red, green
            ' and blue.
            CmdAddOrder.BackColor = Color.FromArgb(CInt(POS_Rec.ButtonsBColor(11).Substring(0, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(5, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(10, 3)))
            SumNumbers(1, False)
        End If

    End Sub
    ''' <summary>
    ''' Writes the checked sale. A NumRec or NumQ of zero, or an ACC_D_NumB of -1, means that header
    ''' record does not exist yet and is created here.
    ''' </summary>
    Private Sub SS_Save()

        ' A failing step raises its error to S_Save, which reports it and leaves Ok False.
        On Error GoTo 0
        Dim RMoney As String
        RMoney = ""

        ' History_Check gets 81 when tNumCode is below 4 or Shift4 is off, otherwise 84; the same
        ' test picks 80 or 75 below on a first save.
        If tNumCode < 4 Or Shift4 = False Then
            History_Check(81, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
        Else
            History_Check(84, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
        End If
        Me.Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        '------------------------------------------------------
        Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_A] Where [Code] = '" & SqlText(SCode) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
        End If
        Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_B] Where [Code] = '" & SqlText(CCode) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
        End If
        ' Both tables are cleared so later reads into DS start empty.
        DS.Tables("ACC_A").Clear()
        DS.Tables("ACC_B").Clear()
        '---------------------------------------------------------------
        If PayE = "Cash" And NCustomer = 2 Then
            SolD = SolNet.Text
            Payment = 0
            SolPay = CDbl(SolNet.Text)

            TPay = CodeD & NameD
        ElseIf PayE = "Credit" And NCustomer = 2 Then
            ' With Shift4 on, credit is treated as cash; otherwise SolNet 150 gives SolD 0,
            ' Payment 150, SolPay 150.
            If Shift4 = True Then
                SolD = SolNet.Text
                Payment = 0
                SolPay = CDbl(SolNet.Text)
            Else
                SolD = 0
                Payment = CDbl(SolNet.Text)
                SolPay = CDbl(SolNet.Text)
            End If

            TPay = CodeD & NameD
        Else
            ' Any other PayE with NCustomer 2 keeps the entered split and only rounds its sum,
            ' e.g. 100 + 50 gives SolPay 150.
            If NCustomer = 2 Then
                TPay = CodeD & NameD
                SolPay = Math.Round(SolD + Payment, Users_Digits)
            ElseIf NCustomer = 1 And SolD = 0 And Payment = 0 Then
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
                ' NCustomer 0 folds credit into cash. With no payment account chosen, a bank is
                ' defaulted if Payment is nonzero and a cash box if not, using the user's own when
                ' its name is set. SolD 30 with Payment 20 ends as SolD 50, Payment 0, SolPay 50;
                ' other unmatched combinations keep their values.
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

        '-------------------------------------------------------------------------
        If POS_Rec.Check(3) And LastNCustomer = 1 And NCustomer = 2 Then
            Dim ss As Date
            ss = Now.Date
            If Now.Hour <= Users_NHours And Users_NHours <> 0 Then
                ss = DateAdd("D", -1, Now.Date)
            End If
            ' PayTime is re-read only when the date actually changes.
            If SDate.Value <> ss Then
                SDate.Value = ss
                Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
            End If
        End If
        ' RMoney becomes ten flags: Check 16, 38, 31, 32, 33 in that order, four fixed zeros, then
        ' RMoney10; only Check(16) and RMoney10 on gives "1000000001".
        If POS_Rec.Check(16) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        If POS_Rec.Check(38) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        If POS_Rec.Check(31) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        If POS_Rec.Check(32) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        If POS_Rec.Check(33) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        RMoney = RMoney & "0000"
        If RMoney10.Checked Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If
        'ACC_D===========================================================================
        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)
        '----------------------------------------------------------------------
        If NumRec = 0 Then
            If tNumCode < 4 Or Shift4 = False Then
                History_Check(80, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
            Else
                History_Check(75, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
            End If
            NumOrder.Text = Date.Now.ToString("HH:mm:ss")
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            If NCustomer = 1 Then
                LNumInv = NumInv.Text
                LNoInv = NoInv
                Read_NumB_StockF(-1, NumRec, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
                NumB = 0
                Update_History_Address(NumInv.Text, POS_Rec.Shortcut1)
            End If
        End If
        ' ACC_D gets its own header in the same way, after its number is read into ACC_D_NumB.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(CodeACC, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", CodeACC, NumInv.Text, NoInv, UUID)
        End If

        Dim DSold As Double
        Dim TotalNet As Double

        DSold = 0
        NumP = 1
        ' Held rows are merged before the loop so they are saved with the rest.
        Add_OldDG_To_DG1()
        If POS_Rec.Check(28) Then
            Ins_To_Flex2()
            SumNumbers(2, True)
        End If

        With DG1
            ' The amounts returned for each row are summed and rounded to Users_Digits, e.g. 10.25
            ' and 2.5 give 12.75, which is stored as SolRet; columns 19 to 21 are not passed.
            For s = 0 To .RowCount - 1
                TotalNet = Save_Items_To_Invoices(.Item(0, s).Value, .Item(1, s).Value, .Item(2, s).Value, .Item(3, s).Value, .Item(4, s).Value, .Item(5, s).Value, .Item(6, s).Value, .Item(7, s).Value, Val(.Item(8, s).Value), .Item(9, s).Value, Val(.Item(10, s).Value), Val(.Item(11, s).Value), Val(.Item(12, s).Value), Val(.Item(13, s).Value), Val(.Item(14, s).Value), Val(.Item(15, s).Value), .Item(16, s).Value, .Item(17, s).Value, .Item(18, s).Value, Val(.Item(22, s).Value), .Item(23, s).Value, Val(.Item(24, s).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney, SolM, RMoney, Send.Checked, 0, Total, Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode, SName.Text, False)
                DSold = Math.Round(DSold + TotalNet, Users_Digits)
            Next
        End With
        NumP = 1
        With DG2
            For s = 0 To .RowCount - 1
                ' A line with text in column 2 and no date gets the invoice date.
                If .Item(9, s).Value = "" And .Item(2, s).Value <> "" Then
                    .Item(9, s).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If

                ' Column 11 follows column 10: it holds this sale's UUID when column 10 has text
                ' and is blank otherwise.
                If Trim(.Item(10, s).Value) = "" Then
                    .Item(11, s).Value = ""
                End If

                If Trim(.Item(10, s).Value) <> "" Then
                    .Item(11, s).Value = UUID
                End If
                Save_Accounts_To_Vouchers(Val(.Item(0, s).Value), Val(.Item(1, s).Value), .Item(2, s).Value, .Item(3, s).Value, .Item(4, s).Value, .Item(5, s).Value, .Item(6, s).Value, .Item(7, s).Value, Val(.Item(8, s).Value), .Item(13, s).Value, NoInv, CodeInv, .Item(10, s).Value, .Item(11, s).Value, 0, CDate(.Item(9, s).Value), UUID, NumInv.Text, NoInv, SMoney, SolM, RMoney10.Checked, "", 0, "", CodeACC)
            Next
        End With
        NumP = 1
        If POS_Rec.Check(6) Then
            ' The mobile is added only when the note does not already contain it, so saving again
            ' does not repeat it.
            If Note.Text.IndexOf(CustomerMobile.Text) < 0 Then
                Note.Text = Note.Text & CustomerMobile.Text
            End If
        End If

        ' Links the ACC_D header to Stock_F: its NumInv takes NumRec, while the Stock_F update
        ' below stores NumQ in its NumRec.
        DataUpDate("ACC_D", "[NumRec] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = " & CodeACC & ", [NoInv] = '" & SqlText(NoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlText(NoInvE) & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SqlText(SMoney) & "', [SolM] = " & SolM & ", [NameD] = '" & SqlText(TPayE.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", NumInv.Text, NoInv, 0, False)
        Dim ssl As String
        ssl = ""
        ' With RMoney10 checked, SolPay is left out of the update and keeps its stored value.
        If RMoney10.Checked = False Then
            ssl = "[SolPay] = " & SolPay & ", "
        End If
        ' TPay is cut to its first 20 characters and then trimmed.
        DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & SqlText(NumOrder.Text) & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & SqlText(NoInv) & "', NoInvE = '" & SqlText(NoInvE) & "', SSend = '" & 0 & "', [Total] = " & Total & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & SolD & ", " & ssl & "[TPay] = '" & SqlText(Mid(TPay, 1, 20).Trim) & "', [SolRet] = " & DSold & ", [Payment] = " & Payment & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Discount & ", [Money] = '" & SqlText(SMoney) & "', [RMoney] = '" & SqlText(RMoney) & "', [SolM] = " & SolM & ", [TSaleE] = '" & SqlText(TSaleE.Text) & "', [NCustomer] = " & NCustomer & ", [Code] = '" & SqlText(SCode.Trim) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CCode] = '" & SqlText(CCode.Trim) & "', [Customer] = '" & SqlText(Customer.Text.Trim) & "', [NumCode] = " & NumCode.SelectedIndex & ", [TSale] = '" & SqlText(TSale.Text.Trim) & "', [TPayE] = '" & SqlText(TPayE.Text.Trim) & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & SqlText(Note.Text.Trim) & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', [Pay] = '" & SqlText(Pay) & "', [PayE] = '" & SqlText(PayE) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", NumInv.Text, NoInv, 0, False)
        LNumInv = NumInv.Text
        LNoInv = NoInv
        Majed()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Ok is what the caller reads as the result; IsRef True runs Ref(1) after a save that
    ''' completes.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        ' A runtime error, in SS_Save too, stops the save at SaveFailed: it is reported and Ok is
        ' False, so the caller does not take the sale as saved.
        On Error GoTo SaveFailed
        ' A True result from Check_Sync stops the save before anything is checked.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        Dim Mun As String
        ' Totals are recomputed first so the amounts checked and saved are current.
        SumNumbers(1, False)
        Ok = True
        If SCode = "" Then
            MsgBox(LMessage(157), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            BBarCode.Focus()
            Exit Sub
        End If
        ' An account with an Identity needs a Stock_I row with its UUID and Num -1. If there is
        ' none, FrmAMA01 is shown, and the save goes on only if Last_UUID_History then equals the
        ' account's UUID. Clearing it first stops a value from an earlier save from passing.
        If Users_Check(32) Then
            Mun = ""
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows(0)("Identity").ToString <> "" Then
                Mun = DS.Tables("ACC_A").Rows(0)("Identity").ToString
                Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_A").Rows(0)("UUID").ToString & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count = 0 Then
                    Dim FrmAMAO1 As New FrmAMA01
                    History_Check(185, SCode, "", SName.Text)
                    tNoInv = ""
                    tTPay = SCode
                    Ok = False
                    T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                    FrmAMAO1.RegistrationName.Text = SName.Text
                    FrmAMAO1.Tag = Mun
                    Last_UUID_History = ""

                    FrmAMAO1.ShowDialog(Me)
                    FrmAMAO1.Dispose()
                    If T_UUID = Last_UUID_History Then
                        Ok = True
                    End If
                End If
                DS.Tables("Stock_I").Clear()
            End If
            DS.Tables("ACC_A").Clear()
            ' The customer is checked the same way only if it has a code, the account had no
            ' Identity and the account check passed.
            If CCode <> "" And Mun = "" And Ok = True Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode) & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows(0)("Identity").ToString <> "" Then
                    Mun = DS.Tables("ACC_B").Rows(0)("Identity").ToString
                    Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_B").Rows(0)("UUID").ToString & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        Dim FrmAMAO2 As New FrmAMA01
                        History_Check(187, CCode, "", Customer.Text)
                        tNoInv = ""
                        tTPay = CCode
                        Ok = False
                        T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                        FrmAMAO2.RegistrationName.Text = Customer.Text
                        FrmAMAO2.Tag = Mun
                        Last_UUID_History = ""

                        FrmAMAO2.ShowDialog(Me)
                        FrmAMAO2.Dispose()
                        If T_UUID = Last_UUID_History Then
                            Ok = True
                        End If
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_B").Clear()
            End If
        End If
        If Ok = False Then
            BBarCode.Focus()
            Exit Sub
        End If
        Open_Net()

        ' Ok is reused as Is_Older's result: when False, PayTime and numbering are re-read from
        ' POS_Rec; the other case takes numbering from New_Inv_Rec.
        If tNumCode < 4 Or Shift4 = False Then
            Is_Older()
            If Ok = False Then
                Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
                Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
            End If
        Else
            Read_NumB_StockF(CodeInv, NoInv, New_Inv_Rec.NumInv, New_Inv_Rec.SInvQty, NumB, NumInv.Text)
        End If

        Is_Save(18) = True
        SS_Save()
        Close_Net()
        ' Set True again because Is_Older may have left it False.
        Ok = True
        If IsRef = True Then
            Ref(1)
        End If
        BBarCode.Focus()
        Exit Sub
SaveFailed:
        ' Closing here too means a failed save does not leave open the connection that Open_Net
        ' opened.
        Ok = False : Me.Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
