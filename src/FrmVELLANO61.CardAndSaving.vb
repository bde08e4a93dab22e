' Loads, checks and saves a sales document held in this form. Fill_Card resets the fields, then
' fills them from the Stock_F and Stock_H rows matched by UUID (or from the history tables when
' OpenHistory is set), plus any contract link found through Stock_I and Stock_L. Is_Older sets the
' shared Ok flag by looking for another Stock_F row with the same invoice number. SS_Save adds
' empty Stock_F and ACC_D records when NumRec or NumQ is zero, writes item rows from DG1 and
' account rows from DG2, then updates both headers by UUID. Form-level fields such as UUID,
' NumRec, NumQ, NoInv, CodeInv and LNumInv carry state between these methods.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

#Region "SALES MODULE"
    ''' <summary>
    ''' Hands DG2, Sum_Rec and the header values to Ins_To_Sum_Flex; numeric boxes go through Val,
    ''' so an empty or non-numeric box is passed as 0. SS_Save calls it only for a new record with
    ''' nonzero SolD when Sum_Rec.Check(9) is set.
    ''' </summary>
    Private Sub Ins_To_Flex2()

        Ins_To_Sum_Flex(DG2, Sum_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)

    End Sub

#End Region

    ''' <summary>
    ''' With MR True the supplier, customer, contract and payment-type fields are also reset from
    ''' Sum_Rec and the form's Tag; with MR False they keep their values. Any stored Stock_F row
    ''' then overwrites the defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)

        ' On Error Resume Next makes any failing statement, such as reading row 0 of an empty
        ' Stock_L table, skip to the next line and leave the earlier value in place.
        On Error Resume Next
        NoInv = Sum_Rec.Shortcut1
        NumQ = 0
        NumRec = 0
        dano = False
        NumInv.Text = ""
        NumOrder.Text = ""
        Note.Text = ""
        CodeD = ""
        NameD = ""

        SolPay.Text = 0
        SDate.Value = Now.Date
        ' These defaults come from Sum_Rec and user flags; a loaded Stock_F row replaces Audit, SP
        ' and RMoney10 below.
        Audit.Checked = Not Sum_Rec.Check(15)
        SP.Checked = Users_Check(19)
        PayTime.Text = 0
        Discount.Text = 0
        PayE = "Cash"
        NumB = 0
        SalesMan.Text = Users_UserName

        SolH.Text = 0
        SolD.Text = 0
        SolOther.Text = 0
        RMoney10.Checked = Sum_Rec.Check(10)
        LNumInv = ""

        If MR Then
            TSaleE1.Checked = Sum_Rec.Check(11)
            TSaleE2.Checked = Not Sum_Rec.Check(14)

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
            CCode.Text = Sum_Rec.CCode
            ' Check(17) selects payment index 0 and fills SCode from Sum_Rec.Code4; otherwise
            ' index 5 is selected and SCode stays blank.
            If Sum_Rec.Check(17) Then
                TPay.SelectedIndex = 0
                SCode.Text = Sum_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If

            SMoney.Text = Sum_Rec.Money
            CoD = ""

            ' A nonzero Tag puts AccessibleDescription into ArNoInvContract, copies its index to
            ' ContType, stores Val(Tag) in CoN and AccessibleName in ContractNo. With Tag 0 only
            ' CoUUID is cleared.
            If Val(Tag) <> 0 Then
                ArNoInvContract.Text = AccessibleDescription
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName
            Else
                CoUUID = ""
            End If

        End If

        If Not OpenHistory Then
            ' Quotes in UUID are doubled before it goes into the SQL text; the Stock_H query also
            ' excludes rows whose H_UUID is empty.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID.Replace("'", "''") & "'", "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID.Replace("'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            ' History tables are read without a UUID filter, so the fields below show row 0 of
            ' each table.
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If

        ' NumRec gets the record Number and NumQ the stored NumRec; SS_Save adds new Stock_F or
        ' ACC_D records when these stay 0.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            ' LNumInv keeps the loaded number so SS_Save can tell whether the invoice was
            ' renumbered.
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
            TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString

            ' Only the 10th character of RMoney is read, the position SS_Save writes from
            ' RMoney10. Example: "1000000001" checks RMoney10.
            If Mid$(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If

            ' TSaleE is used only when exactly two characters long, as SS_Save writes it. The
            ' first character drives TSaleE1 and the second TSaleE2; a character other than 0 or 1
            ' leaves that box as set above. Example: "10" checks TSaleE1 and clears TSaleE2.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then
                If Mid$(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                ElseIf Mid$(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "0" Then
                    TSaleE1.Checked = False
                End If

                If Mid$(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid$(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If

            Text = Sum_Rec.Shortcut2 & " " & TInvoices08(61) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else


            ' With no stored row, Read_NumB_StockF gets NumB and the current NumInv text, and the
            ' caption shows LCommand(2) in place of a stored NumB.
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            Text = Sum_Rec.Shortcut2 & " " & TInvoices08(61) & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' InvTypeCode is split at "|" into the two type boxes; "A|B" gives "A" and "B".
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            Dim arrayStr() As String
            arrayStr = DS.Tables("Stock_H").Rows(0).Item("InvTypeCode").ToString.Split("|")
            Uploaded.Text = DS.Tables("Stock_H").Rows(0).Item("Uploaded").ToString
            SUUDI.Text = DS.Tables("Stock_H").Rows(0).Item("SUUDI").ToString
            InvoiceHash.Text = DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString
            InvTypeCode1.Text = arrayStr(0)
            InvTypeCode2.Text = arrayStr(1)
            QRCode.Text = DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString
            DateUpload.Text = DS.Tables("Stock_H").Rows(0).Item("DateUpload").ToString
            TimeUpload.Text = DS.Tables("Stock_H").Rows(0).Item("TimeUpload").ToString
            PIH.Text = DS.Tables("Stock_H").Rows(0).Item("PIH").ToString
            ' Is_Upload records that a Stock_H row exists and is used below to force NewEdit to
            ' False.
            Is_Upload = True
        Else
            Uploaded.Text = ""
            SUUDI.Text = ""
            InvoiceHash.Text = ""
            InvTypeCode1.Text = ""
            InvTypeCode2.Text = ""
            QRCode.Text = ""
            DateUpload.Text = ""
            TimeUpload.Text = ""
            PIH.Text = ""
            Is_Upload = False
        End If

        If Not OpenHistory Then
            ' The Stock_I row with Num = -7 and SDesc equal to this UUID holds the contract link:
            ' Note gives a database name compared with DataName and I_UUID the Stock_L UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID.Replace("'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                ' When CoD differs from DataName, Check_DatabaseName runs before the Stock_L read
                ' and GeneralConnection(DataName) after it.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID.Replace("'", "''") & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString)
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)

            End If
        End If

        ' Clearing DS empties the rows of every table read above before the next read.
        DS.Clear()

        dano = True

        ' Ref then SumNumbers runs for index 1 and then index 2 when MR is set or Sum_Rec.Check(0)
        ' is off.
        If MR Or Not Sum_Rec.Check(0) Then
            Ref(1)
            SumNumbers(1, False)

            Ref(2)

            SumNumbers(2, False)
        End If

        ' An uploaded invoice goes into Check_For_Edit as not editable unless ELVIZA22 is set.
        If Is_Upload And Not ELVIZA22 Then NewEdit = False

        ' Check_For_Edit receives the current NewEdit, including the False forced above; IsChanged
        ' is reset only after every field is filled.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 11, RMoney10.Checked, TPayE.Text, True)
        IsChanged = False

        Majed()

    End Sub

    ''' <summary>
    ''' Sets Ok True when no Stock_F row has this NumInv or the first match is this record, and
    ''' False otherwise. With an empty Sum_Rec.NumInv and CodeInv 23 or 25, or 24 or 26, the search
    ''' covers a fixed set of CodeInv values; in every other case it is limited to rows with the
    ''' same NoInv.
    ''' </summary>
    Private Sub Is_Older()

        On Error Resume Next

        If Sum_Rec.NumInv = "" And (CodeInv = 23 Or CodeInv = 25) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Sum_Rec.NumInv = "" And (CodeInv = 24 Or CodeInv = 26) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv.Replace("'", "''") & "' And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        End If

        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only row 0 is compared, so when several rows share the number and the first one is
            ' this record, Ok is True.
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If

        DS.Tables("Stock_F").Clear()

    End Sub

    ''' <summary>
    ''' RemoveItemsAndAccountsBalance and RemoveContractLink run first on this UUID, missing header
    ''' records are added next, then the contract link and grid rows are written, and both headers
    ''' are updated last by UUID, so the updates find the rows Add_Empty_Rec inserted.
    ''' </summary>
    Private Sub SS_Save()

        On Error Resume Next

        Dim DSize As Double
        Dim RMoney, SEmoney As String

        RMoney = ""
        SEmoney = ""

        History_Check(100, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Me.Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1

        ' RMoney is built as ten characters: position 1 from Sum_Rec.Check(6), eight zeros,
        ' position 10 from RMoney10. Example: Check(6) off and RMoney10 on give "0000000001".
        If Sum_Rec.Check(6) Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        RMoney = RMoney & "00000000"

        If RMoney10.Checked Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        ' SEmoney holds TSaleE1 then TSaleE2; with only TSaleE2 checked it is "01", which
        ' Fill_Card splits back into the two boxes.
        If TSaleE1.Checked Then
            SEmoney = SEmoney & "1"
        Else
            SEmoney = SEmoney & "0"
        End If

        If TSaleE2.Checked Then
            SEmoney = SEmoney & "1"
        Else
            SEmoney = SEmoney & "0"
        End If

        ' SolPay becomes the value returned by RemoveItemsAndAccountsBalance plus SolD, and
        ' Balance is SolNet minus SolPay, both rounded to Users_Digits. Example: return 100, SolD
        ' 15 and SolNet 200 give SolPay 115 and Balance 85.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        RemoveContractLink(UUID, "")

        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' When a loaded invoice was renumbered, ACC_E rows of type 0 for this UUID get the new
        ' number in SNumDoc; an empty LNumInv skips this.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)

        ' NumRec 0 means no Stock_F header is stored yet. Read_NumB_StockF gets an empty number
        ' when NumInv is editable and the current text when it is read-only, then Add_Empty_Rec
        ' adds the row and its number goes into NumRec.
        If NumRec = 0 Then

            If Not NumInv.ReadOnly Then
                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(99, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            If Val(SolD.Text) <> 0 And Sum_Rec.Check(9) Then Ins_To_Flex2()

        End If

        ' When NumQ is 0 or ACC_D_NumB is -1, an ACC_D record with code 14 is numbered and added;
        ' NumQ is written to Stock_F.NumRec below, and Fill_Card reads it back.
        If NumQ = 0 Or ACC_D_NumB = -1 Then

            Read_NumB_ACC_D(14, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 14, NumInv.Text, NoInv, UUID)

        End If

        ' With no contract database stored, the current DataName is saved with the link.
        If CoD = "" Then CoD = DataName

        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' Each DG1 row is saved from columns 0 to 10 in fixed positions; columns 3 and 5
                ' to 9 pass through Val, so empty cells become 0. The header totals, RMoney,
                ' supplier and invoice identity go with every row.
                DSize = Save_Items_To_Invoices("", "", "", .Item(0, I).Value, "", .Item(1, I).Value, .Item(2, I).Value, "", Val(.Item(3, I).Value), .Item(4, I).Value, 0, Val(.Item(5, I).Value), Val(.Item(6, I).Value), Val(.Item(7, I).Value), Val(.Item(8, I).Value), Val(.Item(9, I).Value), .Item(10, I).Value, "", "", 0, "", 0, UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney, False, 0, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
            Next
        End With

        NumP = 1

        With DG2
            For I As Integer = 0 To .RowCount - 1

                ' A row with column 2 filled but no date in column 9 gets the invoice date as
                ' dd/MM/yyyy.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "dd/MM/yyyy")

                ' Column 11 follows column 10: blank when column 10 is blank, otherwise this
                ' invoice's UUID.
                If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""

                If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID

                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 14)

            Next

        End With

        ' ACC_D and Stock_F are updated by UUID, not by record number; Boolean flags go through
        ' Change_To_String and text values have their quotes doubled.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 14, [NoInv] = '" & NoInv.Replace("'", "''") & "', [SSendE] = '', [NoInvE] = '" & Sum_Rec.Shortcut2.Replace("'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)

        ' Stock_F stores NumQ in NumRec and the RMoney and SEmoney strings built above, which
        ' Fill_Card parses when the record is opened again.
        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & NumOrder.Text.Replace("'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & Sum_Rec.Shortcut2.Replace("'", "''") & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & RMoney & "', [TSaleE] = '" & SEmoney & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A").Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)

        ' LNumInv now matches the saved number, so a later save without renumbering skips the
        ' ACC_E update.
        LNumInv = NumInv.Text

        Me.Cursor = Cursors.Default
        Text = Sum_Rec.Shortcut2 & " " & TInvoices08(61) & " / " & Users_UserName & " - " & NumB

    End Sub

End Class
