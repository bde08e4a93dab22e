' Loads and saves one voucher header kept in Stock_F, together with a linked ACC_D record, the
' voucher lines in grid DG2 and an optional contract link. Fill_Card resets the form. It then
' fills the form from the Stock_F row whose UUID matches, or reserves a new number when no row
' exists. S_Save checks the required fields and calls Is_Older, which sets the shared Ok flag.
' Only when Ok stays True does it call SS_Save, which writes every table. NumRec, NumQ, NumB,
' CodeInv, NoInv, LNumInv, CoD and CoUUID are form-level state shared across these calls, so
' loading must happen before saving.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module03
Imports ACCOUNT.Module04
Imports ACCOUNT.Module09
Partial Public Class FrmVELLANO70
    Inherits Form

    ''' <summary>
    ''' MR True resets everything, including the header codes, customer, pay type, currency and
    ''' contract fields. MR False keeps those values and resets only the document fields before the
    ''' stored row is read.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        ' A failing statement is skipped and the next one runs. For example, a missing Stock_L row
        ' at the contract lookup leaves CoN and the contract boxes unchanged instead of stopping
        ' the load.
        On Error Resume Next
        NoInv = Hor_Rec.Shortcut1
        NumB = 0
        NumQ = 0
        NumRec = 0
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
        If MR = True Then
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
            ' A nonzero Tag presets a contract. AccessibleDescription supplies the contract type
            ' text, Tag the contract number and AccessibleName the contract number text.
            If Val(Tag) <> 0 Then
                ArNoInvContract.Text = AccessibleDescription
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName
            Else
                CoUUID = ""
            End If
        End If
        ' Outside history mode, only the row with this form's UUID is read. In history mode, every
        ' Stock_F row of the history dataset is read and row 0 is used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' When a row exists, it is an existing record, and its stored values replace the defaults
        ' set above.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString()
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString()
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString()
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString()
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString()
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString()
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString()
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString()
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString()
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString()
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString()
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString()
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString()
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString()
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString()
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString()
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString()
            TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString(), "E")
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString()
            WithOut = DS.Tables("Stock_F").Rows(0).Item("Total").ToString()
            Payment.Text = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString()
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString()
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString()
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString()
            SolNet.Text = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString()
            MVAT.Text = DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString()
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString()
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString()
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString()
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString()
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString()
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString()
            ' Balance is the net amount minus the paid amount, rounded to Users_Digits. For
            ' example, 1000 - 250 gives 750.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
            ' The stored Total excludes VAT. With Audit unchecked, VAT is added for display:
            ' WithOut 1000 and MVAT 150 show 1150. With Audit checked, 1000 is shown.
            If Audit.Checked = True Then
                Total.Text = Math.Round(WithOut, Users_Digits)
            Else
                Total.Text = Math.Round(WithOut + Val(MVAT.Text), Users_Digits)
            End If
            ' RMoney is a flag string written by SS_Save as nine zeros plus one character. Only
            ' its 10th character drives RMoney10.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString(), 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            ' TSaleE holds two characters, one for TSaleE1 and one for TSaleE2. A value of any
            ' other length, or a character other than 1 or 0, leaves the boxes as they were.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString()) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString(), 1, 1) = "1" Then
                    TSaleE1.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString(), 1, 1) = "0" Then
                    TSaleE1.Checked = False
                End If
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString(), 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString(), 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            Text = Hor_Rec.Shortcut2 & " " & TInvoices10(61) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString()
        Else
            ' With no stored row, the record is new. The title shows LCommand(2) instead of the
            ' stored user name and number.
            Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)
            Text = Hor_Rec.Shortcut2 & " " & TInvoices10(61) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' A contract link is a Stock_I row with SDesc equal to this UUID and Num -7. Its Note
        ' names the contract's database and its I_UUID points to the Stock_L contract row.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString()
                CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString()
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString()
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString())
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString()
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString()
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If
        ' Clearing the whole dataset stops rows from these reads from mixing into later queries
        ' that reuse DS.
        DS.Clear()
        ' dano is False while fields are filled programmatically and becomes True only once
        ' loading has finished.
        dano = True
        If MR = True Or Hor_Rec.Check(0) = False Then
            Ref()
            SumNumbers()
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 11, RMoney10.Checked, TPayE.Text, True)
        Code1.Text = Hor_Rec.Code1
        ' IsChanged is reset after all programmatic assignments, so the loaded values start out as
        ' unchanged.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no other Stock_F record already uses the typed document number within
    ''' its numbering scope. When Hor_Rec.NumInv is empty, types 33 and 36 share numbers with 0, 2,
    ''' 23 and 25; types 35 and 37 share with 1, 3, 7, 8, 24 and 26; any other CodeInv is checked
    ''' only against itself. Otherwise the scope is NoInv. Example: CodeInv 36 with number 105
    ''' already used by a CodeInv 2 row whose Number is 40, while NumRec is 0, gives Ok False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString() = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString() <> NumRec Then
            Ok = False
        End If
        DS.Tables("Stock_F").Clear()
    End Sub

    ''' <summary>
    ''' Writes the record. It creates the empty Stock_F and ACC_D rows when needed, rebuilds the
    ''' contract link, saves each grid line as a voucher and then updates both headers by UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim IsR As String = ""
        Dim I0 As String = ""
        NumP = 1
        ' IsR becomes ten characters, and its 10th carries RMoney10, matching the position
        ' Fill_Card reads back.
        IsR = "000000000"
        ' History code 109 is logged on every save. Code 108 is logged as well when the record is
        ' new.
        History_Check(109, NumInv.Text, Hor_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        If RMoney10.Checked = True Then
            IsR &= "1"
        Else
            IsR &= "0"
        End If
        If TSaleE1.Checked = True Then
            I0 &= "1"
        Else
            I0 &= "0"
        End If
        If TSaleE2.Checked = True Then
            I0 &= "1"
        Else
            I0 &= "0"
        End If
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        RemoveContractLink(UUID, "")
        ' SolD is added to the paid amount, for example 200 + 50 = 250. Balance is then SolNet
        ' minus 250.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        ' When a loaded record's number has changed, the Type 0 ACC_E rows tied to this UUID get
        ' the new number as SNumDoc.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' NumRec 0 marks a new record. A number is reserved, passing an empty number when the box
        ' is editable. An empty Stock_F row carrying this UUID is then added, because the update
        ' at the end targets the row by UUID.
        If NumRec = 0 Then
            If Not NumInv.ReadOnly Then
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(108, NumInv.Text, Hor_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            ' Ins_To_Flex2 runs only for new records, with a nonzero SolD and Hor_Rec.Check(6) on.
            If Val(SolD.Text) <> 0 And Hor_Rec.Check(6) Then Ins_To_Flex2()
        End If
        ' An ACC_D row is created when none is linked yet. Its record number goes into NumQ, which
        ' is stored as Stock_F.NumRec and read back into NumQ by Fill_Card.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(13, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 13, NumInv.Text, NoInv, UUID)
        End If
        ' Without a loaded contract database, the link is saved against the current database.
        If CoD = "" Then CoD = DataName
        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
        NumP = 1
        With DG2
            For I As Integer = 0 To .RowCount - 1
                ' A line with text in column 2 but no date gets the voucher date in dd/MM/yyyy.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "dd/MM/yyyy")
                ' Column 11 is cleared when column 10 is blank and is set to this UUID otherwise.
                If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), RMoney10.Checked, "", 0, "", 13)
            Next I
        End With
        ' ACC_D stores NumRec in its NumInv field, which links it back to the Stock_F record.
        ' User-typed text has its quotes doubled before being placed in the SQL.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim().Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 13, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Hor_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' Total is saved as WithOut, without VAT. TPay is converted with "A", the opposite
        ' direction of the "E" conversion used when loading.
        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim().Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & NumOrder.Text.Replace("'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Hor_Rec.Shortcut2 & "', [Total] = " & WithOut & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Payment] = " & Val(Payment.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & IsR & "', [TSaleE] = '" & I0 & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' LNumInv is updated so the next save detects a number change against the saved value.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default
        Text = Hor_Rec.Shortcut2 & " " & TInvoices10(61) & " / " & Users_UserName & " - " & NumB
    End Sub

    ''' <summary>
    ''' Validates and saves. Ok reports the outcome to the caller. A pending sync sets Ok False and
    ''' exits before any connection is opened, so Close_Net runs only after Open_Net.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        Open_Net()
        ' Totals are recomputed by SumNumbers before any check or save uses them.
        SumNumbers()
        ' Only the first failing check shows its message and moves focus to its field. Each
        ' failing check sets Ok False and skips the save.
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
            If Ok = True Then
                ' With Hor_Rec.Check(2) on, Is_Paid can still veto a save that passed the number
                ' check.
                If Hor_Rec.Check(2) = True Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
                If Ok = True Then
                    SS_Save()
                    MSolM = Val(SolM.Text)
                    Is_Save(31) = True
                    NumInv.Focus()
                    Ref()
                    IsChanged = False
                    Majed()
                End If
            Else
                ' A duplicate number shows message 95, and Read_NumB_StockF is called again with
                ' the typed number before focus returns to it.
                MsgBox(LMessage(95), vbExclamation, STitle)
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

End Class
