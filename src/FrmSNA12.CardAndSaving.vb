' Loads one invoice card into the form and writes it back to the database. Fill_Card first resets
' the controls to defaults taken from Inv_Rec and the user settings. It then overwrites them from
' the Stock_F row for UUID, reads any contract link, and recomputes both grids. Is_Older sets Ok
' according to whether the typed invoice number already belongs to another record. SS_Save clears
' earlier balances, creates the Stock_F and ACC_D rows when NumRec or NumQ is zero, saves each DG1
' and DG2 row, then updates both header rows by UUID, relying on the form fields that Fill_Card
' set.
Imports System.Data.SqlClient
Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MR True also resets supplier, customer, contract, currency, payment and price-method fields
    ''' from Inv_Rec, while False keeps what those controls already hold.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing statement is skipped, so a missing column or row leaves the default assigned
        ' above in place.
        On Error Resume Next
        NoInv = Inv_Rec.Shortcut1
        NumQ = 0
        LNumInv = ""
        ' dano stays False while the controls are being filled and becomes True only after
        ' loading, just before totals are recomputed.
        dano = False
        NumInv.Text = ""
        NumOrder.Text = ""
        Note.Text = ""
        CodeD = ""
        NameD = ""
        SolPay.Text = 0
        SDate.Value = Now.Date
        Audit.Checked = Not Inv_Rec.Check(28)
        Send.Checked = Inv_Rec.Check(26)
        SP.Checked = Users_Check(19)
        PayTime.Text = 0
        SSend.SelectedIndex = 0
        Discount.Text = 0
        PayE = "Cash"
        NumB = 0
        SalesMan.Text = Users_UserName
        SolH.Text = 0
        SolD.Text = 0
        SolOther.Text = 0
        RMoney10.Checked = Inv_Rec.Check(14)
        NumRec = 0

        If MR = True Then
            TSaleE1.Checked = Inv_Rec.Check(15)
            TSaleE2.Checked = (Inv_Rec.Check(27) = False)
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
            CCode.Text = Inv_Rec.CCode
            ' With Check(31) set, TPay starts at index 0 with Code4 as the supplier code;
            ' otherwise it starts at index 5.
            If Inv_Rec.Check(31) Then
                TPay.SelectedIndex = 0
                SCode.Text = Inv_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If
            SMoney.Text = Inv_Rec.Money
            CoD = ""
            TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
            ' A nonzero numeric Tag is taken as the contract number CoN, with the contract type
            ' and number text carried in AccessibleDescription and AccessibleName, whereas an
            ' empty or zero Tag clears CoUUID instead.
            If Val(Tag) Then
                ContType.Text = AccessibleDescription
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName

            Else
                CoUUID = ""
            End If
        End If

        ' Normal mode reads only the row for this UUID, while history mode reads the whole Stock_F
        ' table of the history dataset and uses its first row.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
            ' The names cross here: Stock_F's NumRec column holds the ACC_D record number (written
            ' from NumQ in SS_Save), and its Number column is this record's own number.
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0)("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0)("NumOrder").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString)
            TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0)("TPay").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0)("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0)("Send").ToString
            ' RMoney is the ten-character 0/1 string built in SS_Save, and its tenth character is
            ' RMoney10, e.g. "0000000001" checks it.
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            ' TSaleE is decoded only when it has exactly two characters; a character other than
            ' "0" or "1" leaves that checkbox as set earlier.
            If Len(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                Else
                    If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 1, 1) = "0" Then
                        TSaleE1.Checked = False
                    End If
                End If

                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                Else
                    If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "0" Then
                        TSaleE2.Checked = False
                    End If
                End If
            End If

            Text = TInvoices02(68) & " " & Inv_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString

        Else
            ' With no stored row the invoice is new, so the title shows LCommand(2) and the
            ' current user instead of stored values.
            Read_NumB_StockF(CodeInv, CStr(NoInv), Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)

            Text = TInvoices02(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)

        End If

        If OpenHistory = False Then
            ' The link row is the Stock_I row whose SDesc is this UUID and whose Num is -7, with
            ' its Note holding the contract's database name and its I_UUID the contract's UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                ' The connection switches to the contract's database before Stock_L is read and
                ' returns to DataName afterwards, so this order must be kept.
                If DataName <> CoD Then
                    Check_DatabaseName(CoD, True)
                End If
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                ' If Stock_L has no row, Rows(0) raises an error that is skipped, and the contract
                ' fields keep their earlier values.
                CoN = DS.Tables("Stock_L").Rows(0)("Number").ToString

                ContType.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                If CoD <> DataName Then
                    GeneralConnection(DataName, False)
                End If
            End If
        End If

        ' Emptying every table here means later reads into DS start from empty tables.
        DS.Clear()

        dano = True
        If MR = True Or Inv_Rec.Check(0) = False Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If
        ' IsChanged is reset after all controls are filled, so it reflects only changes made after
        ' loading.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 4, RMoney10.Checked, TPayE.Text, True)
        IsChanged = False
        Garsarex()
    End Sub

    ''' <summary>
    ''' Ok becomes True when no record uses NumInv.Text or when the first match is this record, e.g.
    ''' number held by record 40 with NumRec 40 gives True, and with NumRec 0 gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' With no numbering set in Inv_Rec.NumInv, the check covers the CodeInv kinds 0, 2, 23,
        ' 25, 33 and 36 together; otherwise it is limited to records with the same NoInv.
        If Inv_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & SqlText(NumInv.Text) & "'", "Stock_F", DS)

        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & SqlText(CStr(NoInv)) & "' And [NumInv] = '" & SqlText(NumInv.Text) & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) = NumRec Then
                Ok = True
            Else
                If CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) <> NumRec Then
                    Ok = False
                End If
            End If
        End If

        DS.Tables("Stock_F").Clear()

    End Sub

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b, and returns "" for Nothing.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    Private Sub SS_Save()
        On Error Resume Next
        Dim SRMoney As String = "", STSaleE As String = ""
        Dim ItemNet As Double

        History_Check(72, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Me.Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' Builds the ten flags in a fixed order from Check 7, 30, 18, 19, 20, 22, 23, 24 and 25,
        ' with RMoney10 last, so position ten matches Fill_Card's decoding; e.g. only Check(7) and
        ' RMoney10 gives "1000000001".
        If Inv_Rec.Check(7) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(30) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(18) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(19) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(20) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(22) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(23) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(24) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If Inv_Rec.Check(25) = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If RMoney10.Checked = True Then SRMoney = SRMoney & "1" Else SRMoney = SRMoney & "0"
        If TSaleE1.Checked = True Then STSaleE = STSaleE & "1" Else STSaleE = STSaleE & "0"
        If TSaleE2.Checked = True Then STSaleE = STSaleE & "1" Else STSaleE = STSaleE & "0"

        ' The returned value replaces SolPay and SolD is then added, e.g. 300 returned and SolD 50
        ' gives 350, and with SolNet 1000 the balance is 650, both rounded to Users_Digits.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)

        ' The existing contract link is removed before Save_ContractLink writes the current one,
        ' so a re-save leaves a single link.
        RemoveContractLink(UUID, "")

        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' When a previously saved invoice gets a new number, the type 0 ACC_E rows pointing at
        ' this UUID get the new SNumDoc; LNumInv "" marks an unsaved invoice and is skipped.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & SqlText(NumInv.Text) & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' NumRec 0 means no Stock_F row exists yet, so one is added under UUID, and the UPDATE at
        ' the end has a row to change.
        If NumRec = 0 Then
            ' An editable number box passes an empty number to the numbering call, while a
            ' read-only one passes the current text.
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(71, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            ' This runs before the DG2 loop below, which then saves every DG2 row.
            If Val(SolD.Text) <> 0 And Inv_Rec.Check(13) = True Then
                Ins_To_Flex2()
            End If
        End If

        ' The ACC_D header is created with code 16 when none is known, and its record number NumQ
        ' is stored in Stock_F's NumRec column below.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(16, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 16, NumInv.Text, NoInv, UUID)
        End If

        ' With no contract database recorded, the link is saved against the current database.
        If CoD = "" Then
            CoD = DataName
        End If

        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        NumP = 1
        With DG1

            For R As Integer = 0 To .RowCount - 1
                ' Grid columns 0 to 18 and 22 to 24 are passed for each row, together with the
                ' invoice header values repeated for every row.
                ItemNet = Save_Items_To_Invoices(CStr(.Item(0, R).Value), CStr(.Item(1, R).Value), CStr(.Item(2, R).Value), CStr(.Item(3, R).Value), CStr(.Item(4, R).Value),
                                       CStr(.Item(5, R).Value), CStr(.Item(6, R).Value), CStr(.Item(7, R).Value), Val(.Item(8, R).Value), CStr(.Item(9, R).Value),
                                       Val(.Item(10, R).Value), Val(.Item(11, R).Value), Val(.Item(12, R).Value), Val(.Item(13, R).Value), Val(.Item(14, R).Value),
                                       Val(.Item(15, R).Value), CStr(.Item(16, R).Value), CStr(.Item(17, R).Value), CStr(.Item(18, R).Value),
                                       Val(.Item(22, R).Value), CStr(.Item(23, R).Value), Val(.Item(24, R).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, SRMoney, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
            Next


        End With
        NumP = 1
        With DG2

            For R As Integer = 0 To .RowCount - 1
                ' An empty date on a row with a value in column 2 takes the invoice date; a row
                ' with both empty reaches CDate with an empty string, the error is skipped, and so
                ' is that row's save.
                If .Item(9, R).Value = "" And .Item(2, R).Value <> "" Then
                    .Item(9, R).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If
                ' Column 11 follows column 10, holding this UUID when column 10 has text and empty
                ' otherwise.
                If Trim(.Item(10, R).Value) = "" Then .Item(11, R).Value = ""
                If Trim(.Item(10, R).Value) <> "" Then .Item(11, R).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, R).Value), Val(.Item(1, R).Value),
                                          CStr(.Item(2, R).Value), CStr(.Item(3, R).Value), CStr(.Item(4, R).Value),
                                          CStr(.Item(5, R).Value), CStr(.Item(6, R).Value), CStr(.Item(7, R).Value),
                                          Val(.Item(8, R).Value), CStr(.Item(13, R).Value), NoInv, CodeInv, CStr(.Item(10, R).Value),
                                          CStr(.Item(11, R).Value), 0, CDate(.Item(9, R).Value), UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text,
                                          RMoney10.Checked, "", 0, "", 16)
            Next
        End With
        ' The ACC_D header gets the Maden, Daen and Betwen totals and stores NumRec in its NumInv
        ' column, linking it back to the Stock_F record.
        DataUpDate("ACC_D", "[NumRec] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 16, [NoInv] = '" & SqlText(CStr(NoInv)) & "', [SSendE] = '', [NoInvE] = '" & SqlText(Inv_Rec.Shortcut2) & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SqlText(TPayE.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' The Stock_F row gets every header field, including the RMoney and TSaleE strings that
        ' Fill_Card decodes on the next load.
        DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & SqlText(NumOrder.Text) & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & SqlText(CStr(NoInv)) & "', [NoInvE] = '" & SqlText(Inv_Rec.Shortcut2) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SRMoney & "', [TSaleE] = '" & STSaleE & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SqlText(SCode.Text.Trim) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CCode] = '" & SqlText(CCode.Text.Trim) & "', [Customer] = '" & SqlText(Customer.Text.Trim) & "', [TSale] = '" & SqlText(TSale.Text.Trim) & "', [TPay] = '" & SqlText(TPay.Text.Trim) & "', [TPayE] = '" & SqlText(TPayE.Text.Trim) & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & SqlText(Note.Text.Trim) & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Recording the saved number lets the next save detect a renumbering.
        LNumInv = NumInv.Text

        Me.Cursor = Cursors.Default

        Text = TInvoices02(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
    End Sub

End Class
