' Loads one stock voucher into this form, checks that its document number is not taken by another
' voucher, and writes it back with its linked account entries. Fill_Card resets the fields and
' then fills them from the Stock_F row that matches UUID, or from the history dataset when
' OpenHistory is set. It also restores any contract link stored in Stock_I and Stock_L. S_Save
' validates the input, calls Is_Older to test whether the number is unique, and then SS_Save
' writes ACC_D, Stock_F and one voucher line per DG2 row. All of them share module state such as
' UUID, NumRec, NumQ, NumB, CodeInv, NoInv and Ok.
Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MR set to True also resets the stock code, customer, payment type and contract fields to
    ''' Hor_Rec defaults; MR set to False keeps them. On Error Resume Next means a failing line,
    ''' such as a null column assigned to a checkbox or a missing Stock_L row, is skipped and
    ''' loading goes on with the next line.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)

        On Error Resume Next

        NoInv = Hor_Rec.Shortcut1

        NumB = 0
        NumQ = 0
        NumRec = 0

        ' dano stays False while the fields are being filled and is set to True only after the
        ' load finishes.
        dano = False

        NumInv.Text = ""
        NumOrder.Text = ""

        Note.Text = ""

        CodeD = ""
        NameD = ""

        SolPay.Text = 0
        Payment.Text = Hor_Rec.VAT
        MVAT.Text = 0

        Total.Text = 0

        SDate.Value = Now.Date

        Audit.Checked = Not Hor_Rec.Check(12)
        SP.Checked = Users_Check(19)

        PayTime.Text = 0
        Discount.Text = 0

        PayE = "Cash"

        WithOut = 0

        SalesMan.Text = Users_UserName

        SolH.Text = 0
        SolD.Text = 0
        SolOther.Text = 0

        LNumInv = ""

        RMoney10.Checked = Hor_Rec.Check(7)

        SolNet.Text = 0

        If MR Then

            TSaleE1.Checked = Hor_Rec.Check(8)
            TSaleE2.Checked = Not Hor_Rec.Check(11)

            NumCode = ""
            SCode.Text = ""
            SName.Text = ""

            CoN = 0

            ContType.Text = ""
            ContractNo.Text = ""

            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""

            TPayE.Text = Users_PartName
            CCode.Text = Hor_Rec.CCode

            If Hor_Rec.Check(14) Then
                TPay.SelectedIndex = 0
                SCode.Text = Hor_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If

            SMoney.Text = Hor_Rec.Money
            CoD = ""
            NumCode1 = ""

            ' A non-zero numeric form Tag supplies a preset contract: its number comes from Tag,
            ' its type from AccessibleDescription and its number text from AccessibleName.
            If Val(Tag) <> 0 Then

                ContType.Text = AccessibleDescription
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName

            Else

                CoUUID = ""

            End If

        End If

        ' In normal mode only the row with this UUID is read. In history mode the whole history
        ' Stock_F table is read, and only its first row is used below.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If

        ' Having a row means an existing voucher is being edited. Note that NumQ takes the NumRec
        ' column and NumRec takes the Number column.
        If DS.Tables("Stock_F").Rows.Count > 0 Then

            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString

            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString

            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString

            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString

            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString

            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString

            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString

            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString

            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString

            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString

            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString

            WithOut = DS.Tables("Stock_F").Rows(0).Item("Total").ToString
            Payment.Text = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString

            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString

            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolNet.Text = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString

            MVAT.Text = DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString

            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString

            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString

            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString

            ' Balance is net minus paid, rounded to Users_Digits. For example, SolNet 150 and
            ' SolPay 100 give 50.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

            ' When Audit is checked, Total is the stored amount alone. Otherwise MVAT is added, so
            ' 100 with MVAT 15 shows 115.
            If Audit.Checked Then
                Total.Text = Math.Round(WithOut, Users_Digits)
            Else
                Total.Text = Math.Round(WithOut + Val(MVAT.Text), Users_Digits)
            End If

            ' Only the 10th character of RMoney is read here; SS_Save writes nine zeros followed
            ' by this flag.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If

            ' TSaleE holds two flag characters, one per checkbox; "10" checks TSaleE1 and clears
            ' TSaleE2. Values of any other length leave the defaults set above.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then

                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "0" Then
                    TSaleE1.Checked = False
                End If

                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If

            End If

            Text = TInvoices10(61) & " " & Hor_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString

        Else

            ' No row was found, so this is a new voucher. Read_NumB_StockF receives the counters
            ' and the current invoice-number text.
            Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)

            Text = TInvoices10(61) & " " & Hor_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)

        End If

        If OpenHistory = False Then

            ' The contract link is stored as a Stock_I row whose SDesc equals this voucher's UUID
            ' and whose Num is -7. Its Note holds the database name and its I_UUID holds the
            ' contract's UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)

            If DS.Tables("Stock_I").Rows.Count > 0 Then

                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString

                ' The connection is switched to the contract's database before Stock_L is read,
                ' and switched back afterwards when the two names differ.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)

                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)

                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString

                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString

                If CoD <> DataName Then GeneralConnection(DataName, False)

            End If

        End If

        ' Clear empties every table in DS, so later queries do not see rows left from this load.
        DS.Clear()

        dano = True

        ' Totals are recalculated for a full reset, or whenever Hor_Rec.Check(0) is off.
        If MR Or Hor_Rec.Check(0) = False Then
            Ref()
            SumNumbers()
        End If

        ' Check_For_Edit receives the record number, date, Tag, send flag and payment text, and
        ' its result replaces NewEdit.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 11, RMoney10.Checked, TPayE.Text, True)
        Code1.Text = Hor_Rec.Code1

        ' IsChanged is cleared after loading, so the values just filled in do not count as user
        ' edits.
        IsChanged = False

        Majed()

    End Sub

    ''' <summary>
    ''' Sets Ok to True when no other Stock_F row already uses the number in NumInv.Text within the
    ''' matching group. The group depends on the setup: CodeInv 33 or 36 checks against codes 0, 2,
    ''' 23, 25, 33 and 36; CodeInv 35 or 37 checks against codes 1, 3, 7, 8, 24, 26, 35 and 37; any
    ''' other code checks only against itself; and a non-empty Hor_Rec.NumInv checks by NoInv
    ''' instead.
    ''' </summary>
    Private Sub Is_Older()

        On Error Resume Next

        If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
            Read_To_DataSet("Select [Number] From [Stock_F]" &
                                 " Where ([CodeInv] = 0" &
                                    " Or [CodeInv] = 2" &
                                    " Or [CodeInv] = 23" &
                                    " Or [CodeInv] = 25" &
                                    " Or [CodeInv] = 33" &
                                    " Or [CodeInv] = 36) And" &
                                 " [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
            Read_To_DataSet("Select [Number] From [Stock_F]" &
                                 " Where ([CodeInv] = 1" &
                                    " Or [CodeInv] = 3" &
                                    " Or [CodeInv] = 7" &
                                    " Or [CodeInv] = 8" &
                                    " Or [CodeInv] = 24" &
                                    " Or [CodeInv] = 26" &
                                    " Or [CodeInv] = 35" &
                                    " Or [CodeInv] = 37) And" &
                                 " [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F]" &
                                " Where [CodeInv] = " & CodeInv & " And" &
                                  " [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F]" &
                                " Where [NoInv] = '" & NoInv & "' And" &
                                  " [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        End If

        ' Only the first matching row is compared. If it is this record (its Number equals
        ' NumRec), the number counts as free, so re-saving an existing voucher passes.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If

        ' Clearing the table leaves DS empty for the next query that reuses the Stock_F name.
        DS.Tables("Stock_F").Clear()

    End Sub

    ''' <summary>
    ''' Writes the voucher and must run after S_Save has validated the input. Order matters: old
    ''' balance entries and the contract link are removed first, new rows are created if needed, and
    ''' then the voucher lines and both header rows are rewritten by UUID.
    ''' </summary>
    Private Sub SS_Save()

        On Error Resume Next

        Dim RMoneyN As String = ""
        Dim TSaleEN As String = ""

        NumP = 1
        ' Nine zero characters come before the RMoney10 flag, so Fill_Card finds that flag at
        ' position 10.
        RMoneyN = "000000000"

        History_Check(109, NumInv.Text, Hor_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        If RMoney10.Checked Then
            RMoneyN = RMoneyN & "1"
        Else
            RMoneyN = RMoneyN & "0"
        End If

        If TSaleE1.Checked Then
            TSaleEN = TSaleEN & "1"
        Else
            TSaleEN = TSaleEN & "0"
        End If

        If TSaleE2.Checked Then
            TSaleEN = TSaleEN & "1"
        Else
            TSaleEN = TSaleEN & "0"
        End If

        ' The value RemoveItemsAndAccountsBalance returns replaces SolPay before SolD is added to
        ' it below. With a result of 40 and SolD of 60, SolPay becomes 100.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)

        RemoveContractLink(UUID, "")

        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)

        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' If the number was changed on an already-saved voucher, the ACC_E rows of type 0 that
        ' belong to this UUID are updated to carry the new number.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' NumRec 0 marks an unsaved voucher. When NumInv is editable, the number lookup gets an
        ' empty string; otherwise it gets the shown number. After that, an empty Stock_F row is
        ' created under this UUID and its record number is kept.
        If NumRec = 0 Then

            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)
            End If

            History_Check(108, NumInv.Text, Hor_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)

            If Val(SolD.Text) <> 0 And Hor_Rec.Check(6) Then Ins_To_Flex2()

        End If

        ' The ACC_D header row is created once; it is created again only when NumQ is 0 or
        ' ACC_D_NumB is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(13, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 13, NumInv.Text, NoInv, UUID)
        End If

        ' With no contract database recorded, the link is saved against the current database.
        If CoD = "" Then CoD = DataName

        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        NumP = 1

        With DG2
            For I As Integer = 0 To .RowCount - 1
                ' A line that has column 2 filled but no date in column 9 gets the voucher date in
                ' yyyy/MM/dd form.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                ' Column 11 holds this voucher's UUID only when column 10 is not blank; otherwise
                ' it is cleared.
                If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), RMoney10.Checked, "", 0, "", 13)
            Next
        End With

        ' The ACC_D header is updated by UUID with the number, date, counters, the Maden, Daen and
        ' Betwen values, the currency and the send flag.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 13, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Hor_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & NumOrder.Text.Replace("'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Hor_Rec.Shortcut2 & "', [Total] = " & WithOut & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Payment] = " & Val(Payment.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & RMoneyN & "', [TSaleE] = '" & TSaleEN & "', [SolM] = " & Val(SolM.Text) & ", " &
                   "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Remembering the saved number lets the next save detect a rename through the LNumInv
        ' comparison.
        LNumInv = NumInv.Text

        Cursor = Cursors.Default
        Text = TInvoices10(61) & " " & Hor_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB

    End Sub

    ''' <summary>
    ''' If Check_Sync(True) returns True, nothing is done except setting Ok to False. Otherwise the
    ''' checks run in order (number, code, Code1, then customer when Hor_Rec.Check(18) is on), and
    ''' the first failure shows a message, focuses its field and stops. Callers read Ok to learn the
    ''' result.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)

        On Error Resume Next

        If Check_Sync(True) Then

            Ok = False

        Else

            ' Open_Net is paired with the Close_Net at the end; with On Error Resume Next,
            ' Close_Net is still reached after errors inside.
            Open_Net()

            ' Totals are recalculated before validation and saving, so the stored amounts match
            ' the grid.
            SumNumbers()

            If NumInv.Text = "" Then
                MsgBox(LMessage(149), vbExclamation, STitle)
                NumInv.Focus()
                Ok = False
            ElseIf NumCode = "" Then
                MsgBox(LMessage(150), vbExclamation, STitle)
                Ok = False
                SCode.Focus()
            ElseIf NumCode1 = "" Then
                MsgBox(LMessage(150), vbExclamation, STitle)
                Ok = False
                Code1.Focus()
            ElseIf NCustomer = "" And Hor_Rec.Check(18) Then
                MsgBox(LMessage(134), vbExclamation, STitle)
                Ok = False
                CCode.Focus()
            Else

                Is_Older()

                If Ok Then

                    ' With Hor_Rec.Check(2) on, Is_Paid decides whether saving may go ahead.
                    If Hor_Rec.Check(2) Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")

                    If Ok Then

                        SS_Save()

                        MSolM = Val(SolM.Text)
                        ' MSolM keeps the saved value, and Is_Save(31) records that a save
                        ' happened.
                        Is_Save(31) = True

                        NumInv.Focus()

                        Ref()

                        IsChanged = False

                        Majed()

                    End If

                Else

                    ' The number is already used, so Read_NumB_StockF is called again to fetch a
                    ' fresh one, and focus returns to the number field.
                    MsgBox(LMessage(95), vbExclamation, STitle)

                    Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)
                    NumInv.Focus()

                    Ok = False

                End If

            End If

            Close_Net()

        End If

    End Sub

End Class
