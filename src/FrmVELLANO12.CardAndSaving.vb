' Loads, checks and saves one stock invoice card on FrmVELLANO12, keyed by the form's UUID.
' Fill_Card resets the controls and then fills them from the Stock_F header row and from any
' contract link stored in Stock_I and Stock_L. It then refreshes both grids. Is_Older sets Ok to
' say whether the typed invoice number is free for this record. SS_Save writes everything back: it
' creates empty Stock_F and ACC_D rows for a new card, saves DG1 rows as item lines and DG2 rows
' as voucher lines, then updates both header rows by UUID. Fields such as NumRec, NumQ, NumB,
' LNumInv, CoD and CoUUID carry state from Fill_Card into SS_Save.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Analog.Touch.Converters
Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the card to defaults, then loads the saved record whose UUID matches the form. MR
    ''' also resets the supplier, customer, contract and payment-type fields; when MR is False those
    ''' controls keep their values unless a saved row overwrites them. Under On Error Resume Next a
    ''' failing statement is skipped and the next one runs, so a missing column or row leaves that
    ''' control at its default.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' NoInv starts from the invoice type's Shortcut1 and LNumInv starts empty; both are
        ' replaced when a saved row exists. dano stays False until the load finishes.
        NoInv = Inv_Rec.Shortcut1 : NumQ = 0 : LNumInv = "" : dano = False
        NumInv.Text = "" : NumOrder.Text = "" : Note.Text = "" : CodeD = "" : NameD = ""
        ' Defaults come from Inv_Rec flags and the user's settings; note that Audit takes the
        ' inverse of Check(28).
        SolPay.Text = 0 : SDate.Value = Now.Date : Audit.Checked = Not Inv_Rec.Check(28) : Send.Checked = Inv_Rec.Check(26) : SP.Checked = Users_Check(19)
        PayTime.Text = 0 : SSend.SelectedIndex = 0 : Discount.Text = 0
        PayE = "Cash" : NumB = 0 : SalesMan.Text = Users_UserName
        SolH.Text = 0 : SolD.Text = 0 : SolOther.Text = 0
        RMoney10.Checked = Inv_Rec.Check(14) : NumRec = 0
        If MR Then
            TSaleE1.Checked = Inv_Rec.Check(15) : TSaleE2.Checked = Not Inv_Rec.Check(27) : NumCode = "" : SCode.Text = "" : SName.Text = ""
            CoN = 0 : ContType.Text = "" : ContractNo.Text = ""
            NCustomer = "" : CCode.Text = "" : Customer.Text = "" : TPayE.Text = Users_PartName
            CCode.Text = Inv_Rec.CCode
            ' Both statements after Then belong to the true branch: with Check(31) the payment
            ' type is index 0 and SCode takes Code4, otherwise the payment type is index 5.
            If Inv_Rec.Check(31) Then TPay.SelectedIndex = 0 : SCode.Text = Inv_Rec.Code4 Else TPay.SelectedIndex = 5
            SMoney.Text = Inv_Rec.Money : CoD = "" : TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
            ' A nonzero Tag carries a contract number into the card. Its type text comes from
            ' AccessibleDescription and its number from AccessibleName, and ContType takes the
            ' same index as ArNoInvContract so the two lists stay aligned.
            If Val(Tag) <> 0 Then
                ArNoInvContract.Text = AccessibleDescription : ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Tag) : ContractNo.Text = AccessibleName
            Else
                ' Without a contract in Tag, CoUUID is cleared; it is set again only if a stored
                ' link is found further down.
                CoUUID = ""
            End If
        End If
        ' In history mode the whole Stock_F table is read with no UUID filter, and only its first
        ' row is used.
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS) Else Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' NumQ takes the saved NumRec column, which is the ACC_D record number written by
            ' SS_Save; NumRec takes the row's own Number.
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString : PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString : MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString : NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString : SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString : CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString : TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString : SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            ' TSale and TPay are stored in a code form and converted with "E" for display; SS_Save
            ' converts them back with "A".
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E") : TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E") : PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0).Item("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString : SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString : SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString : Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString : Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' RMoney is the ten-character flag string built in SS_Save, and only its tenth
            ' character belongs to this card, e.g. "0000000001" checks the box. A shorter string
            ' gives an empty Mid result, so the box ends unchecked.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then RMoney10.Checked = True Else RMoney10.Checked = False
            ' TSaleE is read only when it has exactly two characters; a character other than 0 or
            ' 1 leaves that box as it was before the load.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "1" Then TSaleE1.Checked = True Else If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "0" Then TSaleE1.Checked = False
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then TSaleE2.Checked = True Else If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then TSaleE2.Checked = False
            End If
            Text = Inv_Rec.Shortcut2 & " " & TInvoices02(68) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no saved row the card is new: Read_NumB_StockF supplies NumB and the next
            ' number into NumInv.Text, and the title shows the current user.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            Text = Inv_Rec.Shortcut2 & " " & TInvoices02(68) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        If Not OpenHistory Then
            ' A contract link is a Stock_I row whose SDesc is this invoice's UUID and whose Num is
            ' -7. Its Note holds the contract's database name and its I_UUID holds the contract's
            ' UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString : CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                ' When the contract lives in another database, Check_DatabaseName is called before
                ' Stock_L is read, and GeneralConnection is called afterwards with DataName.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                ' The contract type is matched in ArNoInvContract by prefix with FindString on the
                ' stored NoInv, and ContType follows the same index.
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString : ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString) : ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString : ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If
        ' DS is cleared before the grids are refreshed, and dano becomes True only from this
        ' point.
        DS.Clear() : dano = True
        ' Both grids are reloaded and summed when MR is set or Check(0) is off.
        If MR Or Not Inv_Rec.Check(0) Then
            Ref(1) : SumNumbers(1, False)
            Ref(2) : SumNumbers(2, False)
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 4, RMoney10.Checked, TPayE.Text, True)
        ' IsChanged is cleared only after all controls and grids are filled.
        IsChanged = False : Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok to True when NumInv.Text is free for this record and to False when another Stock_F
    ''' row already uses it. With no NumInv setting on the invoice type, the number is shared by
    ''' CodeInv 0, 2, 23, 25, 33 and 36; otherwise it is checked only within NoInv.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Inv_Rec.NumInv = "" Then Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS) Else Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        ' Only the first matching row is compared. A new card (NumRec 0) against an existing row
        ' with Number 15 gives Ok False, while a match on the card's own Number gives True.
        If DS.Tables("Stock_F").Rows.Count = 0 Then Ok = True Else If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then Ok = True Else If DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then Ok = False
        DS.Tables("Stock_F").Clear()
    End Sub
    ''' <summary>
    ''' Writes the card back in a fixed order. First come the flag strings and the removal of
    ''' earlier balances and the contract link. Then empty header rows are created for a new card,
    ''' the item and voucher lines are written, and finally the ACC_D and Stock_F headers are
    ''' updated by UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim TRMoney As String = "", TSaleE As String = "" : Dim xSolM As Double = 0
        History_Check(72, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor : Last_UUID_History = UUID
        ' TRMoney collects ten 0/1 flags. The first nine come from Inv_Rec checks 7, 30, 18, 19,
        ' 20, 22, 23, 24 and 25 in that order; the tenth comes from RMoney10, which Fill_Card
        ' reads back by position.
        If Inv_Rec.Check(7) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(30) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(18) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(19) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(20) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(22) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(23) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(24) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If Inv_Rec.Check(25) Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        If RMoney10.Checked Then TRMoney = TRMoney & "1" Else TRMoney = TRMoney & "0"
        ' TSaleE is always two characters here, matching the length test in Fill_Card.
        If TSaleE1.Checked Then TSaleE = TSaleE & "1" Else TSaleE = TSaleE & "0"
        If TSaleE2.Checked Then TSaleE = TSaleE & "1" Else TSaleE = TSaleE & "0"
        ' The value returned by RemoveItemsAndAccountsBalance replaces SolPay before the lines are
        ' rewritten. The stored contract link is removed next, so Save_ContractLink can write it
        ' again below.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        RemoveContractLink(UUID, "")
        ' SolD is added to the paid amount, and the balance is what remains of SolNet, both
        ' rounded to Users_Digits: SolNet 100, SolPay 30 and SolD 20 give SolPay 50 and Balance
        ' 50.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        ' If the number changed since the last load or save, ACC_E rows of Type 0 that point at
        ' this UUID get the new number. LNumInv is empty on a new card, so this step is skipped
        ' there.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(NumInv.Text, "'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' NumRec 0 means the card has never been saved: an editable NumInv gets a fresh number,
        ' while a read-only one keeps its text. The empty Stock_F row must exist before the update
        ' at the end, which finds it by UUID.
        If NumRec = 0 Then
            If Not NumInv.ReadOnly Then Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "") Else Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            History_Check(71, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            NumRec = CType(Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID), Integer)
            If Val(SolD.Text) <> 0 And Inv_Rec.Check(13) Then Ins_To_Flex2()
        End If
        ' An ACC_D header is created when none is linked yet (NumQ 0) or when ACC_D_NumB is -1.
        ' Its record number becomes NumQ, which is saved in Stock_F.NumRec and read back by
        ' Fill_Card.
        If NumQ = 0 Or ACC_D_NumB = -1 Then Read_NumB_ACC_D(16, "", "", "", ACC_D_NumB, 0, "") : NumQ = CType(Add_Empty_Rec(25, "ACC_D", 16, NumInv.Text, NoInv, UUID), Integer)
        ' Without a loaded contract database, the link is stored against the current DataName.
        If CoD = "" Then CoD = DataName
        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
        NumP = 1
        With DG1
            ' Each DG1 row is saved as an item line from columns 0 to 18 and 22 to 24 plus the
            ' header values; columns 19 to 21 are not passed.
            For n As Integer = 0 To DG1.RowCount - 1
                xSolM = Save_Items_To_Invoices(.Item(0, n).Value, .Item(1, n).Value, .Item(2, n).Value, .Item(3, n).Value, .Item(4, n).Value, .Item(5, n).Value, .Item(6, n).Value, .Item(7, n).Value, Val(.Item(8, n).Value), .Item(9, n).Value, Val(.Item(10, n).Value), Val(.Item(11, n).Value), Val(.Item(12, n).Value), Val(.Item(13, n).Value), Val(.Item(14, n).Value), Val(.Item(15, n).Value), .Item(16, n).Value, .Item(17, n).Value, .Item(18, n).Value, Val(.Item(22, n).Value), .Item(23, n).Value, Val(.Item(24, n).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, TRMoney, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
            Next
        End With
        NumP = 1
        With DG2
            For n As Integer = 0 To DG2.RowCount - 1
                ' A DG2 row with text in column 2 but no date gets the invoice date as dd/MM/yyyy,
                ' which the CType to Date below converts. Column 11 holds this UUID only when
                ' column 10 is not blank.
                If .Item(9, n).Value = "" And .Item(2, n).Value <> "" Then .Item(9, n).Value = Format(SDate.Value, "dd/MM/yyyy")
                If Trim(.Item(10, n).Value) = "" Then .Item(11, n).Value = ""
                If Trim(.Item(10, n).Value) <> "" Then .Item(11, n).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, n).Value), Val(.Item(1, n).Value), .Item(2, n).Value, .Item(3, n).Value, .Item(4, n).Value, .Item(5, n).Value, .Item(6, n).Value, .Item(7, n).Value, Val(.Item(8, n).Value), .Item(13, n).Value, NoInv, CodeInv, .Item(10, n).Value, .Item(11, n).Value, 0, CType(.Item(9, n).Value, Date), UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 16)
            Next
        End With
        ' The ACC_D header cross-links to this card: its NumRec column stores the invoice number
        ' text, and its NumInv column stores the Stock_F record number. Text values have their
        ' single quotes doubled for the SQL string.
        DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 16, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Inv_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Date.Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' The Stock_F row created at the new-card step is filled here, including NumRec = NumQ,
        ' the RMoney and TSaleE strings, and TSale and TPay converted with "A".
        DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & Replace(NumOrder.Text, "'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Inv_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [RMoney] = '" & TRMoney & "', [TSaleE] = '" & TSaleE & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & Replace(SCode.Text.Trim, "'", "''") & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', [Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', [TSale] = '" & Convert_TSale(TSale.Text, "A") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A") & "', [TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Date.Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' LNumInv now holds the saved number, so the next save can detect a renumbering.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default : Text = Inv_Rec.Shortcut2 & " " & TInvoices02(68) & " / " & Users_UserName & " - " & NumB
    End Sub
End Class
