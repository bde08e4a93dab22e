' Loads one stock invoice header from Stock_F into the form's controls and writes it back together
' with its item and voucher grids. Fill_Card first resets controls to defaults, then overwrites
' them from the stored row with the form's UUID, reads any contract link through Stock_I and
' Stock_L, recalculates totals and sets the edit state. Is_Older reports in Ok whether the typed
' invoice number belongs to no other record. SS_Save removes earlier balances and the contract
' link, creates empty Stock_F and ACC_D rows on first save, saves every row of DG1 and DG2, then
' updates ACC_D and Stock_F. NumRec, NumQ, NumB, LNumInv, CoD and CoUUID set by Fill_Card are read
' by SS_Save, so a load must come before a save.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module09

Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' MR True also resets the customer, payment, price and contract fields; False keeps them.
    ''' Under On Error Resume Next a failing step is skipped, so a missing Stock_L row at the
    ''' contract read leaves the contract fields as they were, and the database switch back still
    ''' runs.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' Starts from the invoice type's Shortcut1 and is replaced by the stored NoInv when a row
        ' is found.
        NoInv = Inv_Rec.Shortcut1

        ' dano stays False until the load finishes at the DS.Clear step.
        NumQ = 0 : LNumInv = "" : dano = False : NumInv.Text = "" : NumOrder.Text = "" : Note.Text = "" : CodeD = "" : NameD = ""
        ' The Audit default is the inverse of Inv_Rec.Check(28).
        SolPay.Text = 0 : SDate.Value = Now.Date : Audit.Checked = Not Inv_Rec.Check(28) : Send.Checked = Inv_Rec.Check(26)
        SP.Checked = Users_Check(19) : PayTime.Text = 0 : SSend.SelectedIndex = 0 : Discount.Text = 0 : PayE = "Cash" : NumB = 0
        SalesMan.Text = Users_UserName : SolH.Text = 0 : SolD.Text = 0 : SolOther.Text = 0 : RMoney10.Checked = Inv_Rec.Check(14)
        ' NumRec = 0 marks an unsaved invoice, and SS_Save creates a new Stock_F row on that
        ' value.
        NumRec = 0

        If MR Then
            TSaleE1.Checked = Inv_Rec.Check(15) : TSaleE2.Checked = Not Inv_Rec.Check(27) : NumCode = "" : SCode.Text = "" : SName.Text = ""
            CoN = 0 : ContType.Text = "" : ContractNo.Text = "" : NCustomer = "" : CCode.Text = ""
            Customer.Text = "" : TPayE.Text = Users_PartName : CCode.Text = Inv_Rec.CCode

            ' With Check(31) the payment index is 0 and the code defaults to Code4; otherwise
            ' index 5 is chosen.
            If Inv_Rec.Check(31) Then
                TPay.SelectedIndex = 0 : SCode.Text = Inv_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If

            SMoney.Text = Inv_Rec.Money : CoD = "" : TSale.SelectedIndex = Inv_Rec.MethodOfPrice1

            ' A nonzero Tag carries a contract number, with its type and number in
            ' AccessibleDescription and AccessibleName; otherwise CoUUID is cleared so no earlier
            ' contract UUID carries over.
            If Not Val(Tag) = 0 Then
                ContType.Text = AccessibleDescription : CoN = Val(Tag) : ContractNo.Text = AccessibleName
            Else
                CoUUID = ""
            End If
        End If

        ' In history mode every Stock_F row is read without the UUID filter, and only the first
        ' row is used below.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If


        ' The column mapping crosses over: NumQ takes the NumRec column (the ACC_D link) and
        ' NumRec takes the Number column (this record's key).
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString()
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString()
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString()
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString()
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString()
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString()
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString : SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0).Item("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString


            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString

            ' RMoney is the ten-character flag string built in SS_Save; its tenth character holds
            ' RMoney10, so "0000000001" checks the box.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If

            ' Only a two-character TSaleE is applied, and only the characters "1" and "0" change a
            ' box; any other length or character keeps the defaults.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                Else
                    If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "0" Then
                        TSaleE1.Checked = False
                    End If
                End If

                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                Else
                    If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then
                        TSaleE2.Checked = False
                    End If
                End If
            End If

            Text = TInvoices03(68) & " " & Inv_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no stored row, a number is requested through Read_NumB_StockF, and the title
            ' shows LCommand(2) in place of a stored NumB.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            Text = TInvoices03(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        If Not OpenHistory Then
            ' A Stock_I row with Num = -7 whose SDesc equals this UUID links the invoice to a
            ' contract: Note gives the contract's database name and I_UUID the Stock_L row.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)

            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString : CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString

                ' The connection moves to the contract's database only when it differs from
                ' DataName, and the Stock_L read must sit between this switch and the switch back
                ' below.
                If Not DataName = CoD Then : Check_DatabaseName(CoD, True) : End If

                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString : ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString

                If Not CoD = DataName Then : GeneralConnection(DataName, False) : End If
            End If
        End If

        ' Clearing DS empties the tables filled above so later reads start empty.
        DS.Clear() : dano = True

        ' Totals for both grids are recomputed when MR is True or Check(0) is off.
        If MR Or Not Inv_Rec.Check(0) Then
            Ref(1) : Call SumNumbers(1, False) : Ref(2) : Call SumNumbers(2, False)
        End If

        ' NewEdit is derived from the record number, date, RMoney10 and TPayE.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 6, RMoney10.Checked, TPayE.Text, True)

        ' Reset after loading so the loaded values do not count as user changes.
        IsChanged = False
        Call Majed()
    End Sub
    ''' <summary>
    ''' Ok is True when no Stock_F row has this NumInv in the same scope, or when the match is this
    ''' record. The scope is CodeInv when Inv_Rec.NumInv is empty, otherwise NoInv. Example: NumInv
    ''' "15" stored as Number 40 gives True for NumRec 40 and False for NumRec 0. Only the first
    ''' match is compared.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        If Inv_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Sql_Text(NumInv.Text) & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Sql_Text(NoInv) & "' And [NumInv] = '" & Sql_Text(NumInv.Text) & "'", "Stock_F", DS)
        End If

        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If

        DS.Tables("Stock_F").Clear()
    End Sub
    ''' <summary>
    ''' Doubles single quotes so text fits inside a quoted SQL literal: "O'Neil" becomes "O''Neil";
    ''' Nothing gives "".
    ''' </summary>
    Private Shared Function Sql_Text(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' The order matters: old balances and the contract link are removed first, missing records are
    ''' created, grid rows are saved, and only then are ACC_D and Stock_F updated with the final
    ''' values.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim OldRMoney As String = "", OldTSaleE As String = ""
        Call History_Check(76, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Cursor = Cursors.WaitCursor : Last_UUID_History = UUID

        ' The nine Inv_Rec checks 7, 30, 18, 19, 20, 22, 23, 24 and 25, followed by RMoney10, give
        ' ten characters; Fill_Card reads back position 10. OldTSaleE gets two characters in the
        ' same way.
        If Inv_Rec.Check(7) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(30) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(18) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(19) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(20) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(22) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(23) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(24) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If Inv_Rec.Check(25) Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If RMoney10.Checked Then : OldRMoney &= "1" : Else : OldRMoney &= "0" : End If
        If TSaleE1.Checked Then : OldTSaleE &= "1" : Else : OldTSaleE &= "0" : End If
        If TSaleE2.Checked Then : OldTSaleE &= "1" : Else : OldTSaleE &= "0" : End If

        ' Earlier balances for this UUID are removed and SolPay takes the returned amount. The
        ' contract link is then removed and saved again with current values at the
        ' Save_ContractLink call.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        Call RemoveContractLink(UUID, "")

        ' Example: SolPay 30 and SolD 20 give SolPay 50; with SolNet 100 the Balance is 50, both
        ' rounded to Users_Digits.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits) : Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' == ACC_E ==
        If Not LNumInv = NumInv.Text And Not LNumInv = "" Then
            ' When a loaded invoice's number has been changed, the ACC_E rows of Type 0 for this
            ' UUID take the new number as SNumDoc.
            Call DataUpDate("ACC_E", "[SNumDoc] = '" & Sql_Text(NumInv.Text) & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' == Stock_F ==  
        If NumRec = 0 Then
            ' An editable NumInv passes an empty number to Read_NumB_StockF; a read-only one keeps
            ' its current text.
            If Not NumInv.ReadOnly Then
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            End If

            Call History_Check(75, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            ' The new row's key becomes NumRec, so the next save skips this block and only
            ' updates.
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)

            ' Ins_To_Flex2 runs only when SolD is nonzero and Check(13) is set.
            If Not Val(SolD.Text) = 0 And Inv_Rec.Check(13) Then : Call Ins_To_Flex2() : End If
        End If

        ' An ACC_D record is created when none is linked yet (NumQ = 0) or when ACC_D_NumB is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(17, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 17, NumInv.Text, NoInv, UUID)
        End If

        ' Without a contract database the current DataName is used.
        If CoD = "" Then : CoD = DataName : End If

        Call Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        Dim SolRet As Double = 0, SSP As Double

        ' NumP is reset to 1 before each grid loop.
        NumP = 1

        With DG1
            ' Each DG1 row is saved, and the amounts it returns are summed into SolRet, rounded at
            ' every step; the total is stored in Stock_F's SolRet.
            For I As Integer = 0 To .RowCount - 1
                SSP = Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(9, I).Value, Val(.Item(10, I).Value), Val(.Item(11, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), Val(.Item(14, I).Value), Val(.Item(15, I).Value), .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value, Val(.Item(22, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, OldRMoney, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                SolRet = Math.Round(SolRet + SSP, Users_Digits)
            Next
        End With

        ' == Save ACC_VB ==
        NumP = 1

        With DG2
            For I As Integer = 0 To .RowCount - 1
                ' A row with column 2 set but no date in column 9 gets SDate as yyyy/MM/dd. Column
                ' 11 is the UUID when column 10 is non-blank and is empty otherwise.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then : .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd") : End If
                If Trim(.Item(10, I).Value) = "" Then : .Item(11, I).Value = "" : End If
                If Not Trim(.Item(10, I).Value) = "" Then : .Item(11, I).Value = UUID : End If
                Call Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 17)
            Next
        End With

        ' == Save ACC_D ==
        Call DataUpDate("ACC_D", "[NumRec] = '" & Sql_Text(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 17, [NoInv] = '" & Sql_Text(NoInv) & "', [SSendE] = '', [NoInvE] = '" & Sql_Text(Inv_Rec.Shortcut2) & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Sql_Text(TPayE.Text.Trim) & "', [Note] = '" & Sql_Text(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' == Save Stock_F ==
        Call DataUpDate("Stock_F", "[NumInv] = '" & Sql_Text(NumInv.Text.Trim) & "', " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumB] = " & NumB & ", " & "[NumRec] = " & NumQ & ", " & "[NumOrder] = '" & Sql_Text(NumOrder.Text) & "', " & "[SSendE] = '', " & "[CodeInv] = " & CodeInv & ", " & "[NoInv] = '" & Sql_Text(NoInv) & "', " & "[NoInvE] = '" & Sql_Text(Inv_Rec.Shortcut2) & "', " & "[Total] = " & Val(Total.Text) & ", " & "[SolNet] = " & Val(SolNet.Text) & ", " & "[SolH] = " & Val(SolH.Text) & ", " & "[SolOther] = " & Val(SolOther.Text) & ", " & "[SolD] = " & Val(SolD.Text) & ", " & "[SolRet] = " & SolRet & ", " & "[MVAT] = " & Val(MVAT.Text) & ", " & "[Discount] = " & Val(Discount.Text) & ", " & "[Money] = '" & Sql_Text(SMoney.Text) & "', " & "[RMoney] = '" & OldRMoney & "', " & "[TSaleE] = '" & OldTSaleE & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[Code] = '" & Sql_Text(SCode.Text.Trim) & "', " & "[Name] = '" & Sql_Text(SName.Text.Trim) & "', " & "[CCode] = '" & Sql_Text(CCode.Text.Trim) & "', " & "[Customer] = '" & Sql_Text(Customer.Text.Trim) & "', " & "[TSale] = '" & Sql_Text(TSale.Text.Trim) & "', " & "[TPay] = '" & Sql_Text(TPay.Text.Trim) & "', " & "[TPayE] = '" & Sql_Text(TPayE.Text.Trim) & "', " & "[PayTime] = " & Val(PayTime.Text) & ", " & "[Note] = '" & Sql_Text(Note.Text.Trim) & "', " & "[SalesMan] = '" & Sql_Text(SalesMan.Text.Trim) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(Send.Checked) & ", " & "[SSend] = '" & SSend.SelectedIndex & "', " & "[UserName] = '" & Sql_Text(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Becomes the number the next save compares against before renaming ACC_E rows.
        LNumInv = NumInv.Text

        ' After a save the title shows NumB in place of LCommand(2).
        Cursor = Cursors.Default : Text = TInvoices03(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
    End Sub
End Class
