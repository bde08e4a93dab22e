' Loads one stock invoice card into the form and writes it back to the database. Fill_Card resets
' the fields, reads the Stock_F header and any Stock_H upload row for the current UUID (or the
' history tables when OpenHistory is set), and follows a contract link through Stock_I and
' Stock_L. It then recalculates both grids and decides whether the card may be edited. Is_Older
' reports through the shared Ok flag whether the typed NumInv is free for this record. SS_Save
' builds the flag strings, creates the Stock_F and ACC_D rows on first save, writes every DG1 item
' and DG2 account row, then updates both header rows. NumRec = 0 marks a record not yet stored,
' which is what Fill_Card leaves when no Stock_F row exists.
Imports System.Text.Json.Nodes
Imports System.Text.Json
Imports SDKNETFrameWorkLib
Imports RestSharp
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.Udt
Imports UblLarsen.Ubl2.PeppolExtensions
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passes the current header totals and parties to Ins_To_Sum_Flex for DG2; SS_Save calls this
    ''' only on a first save with a nonzero SolD and Sum_Rec.Check(9) set.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Sum_Flex(DG2, Sum_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub

    ''' <summary>
    ''' MR True also resets party, customer and contract fields to Sum_Rec defaults; MR False keeps
    ''' them. Under On Error Resume Next a failing step is skipped and loading goes on with whatever
    ''' was already set.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' Defaults for a new card; each is overwritten below when a stored Stock_F row exists.
        NoInv = Sum_Rec.Shortcut1
        NumQ = 0
        NumRec = 0
        ' dano stays False until the tables are read and DS is cleared near the end.
        dano = False


        NumInv.Text = ""
        NumOrder.Text = ""
        Note.Text = ""
        CodeD = ""
        NameD = ""

        SolPay.Text = 0
        SDate.Value = Now.Date
        ' Audit defaults to the inverse of Sum_Rec.Check(15).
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
        If MR = True Then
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

            ' With Check(17), TPay starts at index 0 and SCode takes Sum_Rec.Code4; otherwise TPay
            ' starts at index 5.
            If Sum_Rec.Check(17) Then
                TPay.SelectedIndex = 0
                SCode.Text = Sum_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If
            SMoney.Text = Sum_Rec.Money

            CoD = ""
            ' A nonzero Tag carries a contract number, with AccessibleDescription and
            ' AccessibleName giving its type and number; a zero Tag clears CoUUID.
            If Not Val(Tag) = 0 Then
                ContType.Text = AccessibleDescription
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName
            Else
                CoUUID = ""
            End If

        End If

        ' Live reads filter by UUID, while history reads take whole tables and only row 0 is used
        ' below.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
            ' The extra H_UUID <> '' test keeps rows with an empty H_UUID from matching when UUID
            ' is empty.
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If

        ' A stored row exists: its Number becomes NumRec and its NumRec becomes NumQ, so SS_Save
        ' updates these records instead of creating new ones.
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
            ' The stored date string is converted implicitly into the picker's Date value.
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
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
            ' RMoney is a flag string whose tenth character holds RMoney10, the layout SS_Save
            ' writes; for example "1000000001" checks RMoney10.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            ' TSaleE is applied only when it is exactly two characters; "10" checks TSaleE1 and
            ' unchecks TSaleE2, and any other length keeps the defaults.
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

            Text = TInvoices08(61) & " " & Sum_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString

        Else
            ' No stored row: Read_NumB_StockF supplies the next numbers, and the title uses
            ' LCommand(2) instead of a stored NumB.
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            Text = TInvoices08(61) & " " & Sum_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            Dim A() As String
            ' InvTypeCode holds two parts joined by "|"; without a "|" A(1) fails, and that line
            ' is skipped, leaving InvTypeCode2 unchanged.
            A = DS.Tables("Stock_H").Rows(0).Item("InvTypeCode").ToString.Split("|")
            Uploaded.Text = DS.Tables("Stock_H").Rows(0).Item("Uploaded").ToString
            SUUDI.Text = DS.Tables("Stock_H").Rows(0).Item("SUUDI").ToString
            InvoiceHash.Text = DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString
            InvTypeCode1.Text = A(0)
            InvTypeCode2.Text = A(1)
            QRCode.Text = DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString
            DateUpload.Text = DS.Tables("Stock_H").Rows(0).Item("DateUpload").ToString
            TimeUpload.Text = DS.Tables("Stock_H").Rows(0).Item("TimeUpload").ToString
            PIH.Text = DS.Tables("Stock_H").Rows(0).Item("PIH").ToString
            ' Is_Upload feeds the edit decision at the end of this method.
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


        If OpenHistory = False Then
            ' A contract link is a Stock_I row with Num = -7 and SDesc equal to this invoice's
            ' UUID; its Note names the contract's database and I_UUID the contract's UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                ' When the contract lives in another database the connection is switched, Stock_L
                ' is read there, and GeneralConnection switches back to DataName, so the read must
                ' stay between the two switches.
                If Not DataName = CoD Then
                    Check_DatabaseName(CoD, True)
                End If
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                If Not CoD = DataName Then
                    GeneralConnection(DataName, False)
                End If
            End If

        End If
        ' Clearing every table keeps later reads from mixing with this card's rows.
        DS.Clear()
        dano = True


        ' Both grids are recomputed when resetting, or on a plain reload when Sum_Rec.Check(0) is
        ' off.
        If MR Or Not Sum_Rec.Check(0) Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If


        ' An uploaded invoice starts as not editable unless ELVIZA22 is set. Check_For_Edit then
        ' decides using this value.
        If Is_Upload And Not ELVIZA22 Then
            NewEdit = False
        End If
        ' Check_For_Edit makes the final decision from the record number, date, Tag, RMoney10 and
        ' TPayE.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, CStr(Tag), 11, RMoney10.Checked, TPayE.Text, True)
        ' Reset after loading so that the loaded values do not count as user changes.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok True when NumInv is unused or belongs to this record (Number = NumRec) and False
    ''' otherwise. With an empty Sum_Rec.NumInv, codes 23 and 25 search a shared group of invoice
    ''' codes, and 24 and 26 another group. In all other cases the search stays within the same
    ''' NoInv. For example, NumInv "105" stored as Number 40 while NumRec is 0 gives Ok False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        If Sum_Rec.NumInv = "" And (CodeInv = 23 Or CodeInv = 25) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        ElseIf Sum_Rec.NumInv = "" And (CodeInv = 24 Or CodeInv = 26) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        End If

        ' Only the first matching row is compared.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If

        ' Emptied so the next Stock_F read starts clean.
        DS.Tables("Stock_F").Clear()
    End Sub

    ''' <summary>
    ''' Saves the card. On a first save it allocates numbers and creates empty rows, then writes the
    ''' items, account lines and both header rows for this UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim NewRMoney As String = ""
        Dim NewT As String = ""
        Dim Bal1 As Double
        ' History code 100 is logged on every save; code 99 is logged only when a new record is
        ' created.
        History_Check(100, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)


        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1

        ' NewRMoney is always ten characters: Check(6) first, eight zeros, then RMoney10, matching
        ' what Fill_Card reads at position 10.
        If Sum_Rec.Check(6) Then
            NewRMoney = NewRMoney & "1"
        Else
            NewRMoney = NewRMoney & "0"
        End If

        NewRMoney = NewRMoney & "00000000"

        If RMoney10.Checked Then
            NewRMoney = NewRMoney & "1"
        Else
            NewRMoney = NewRMoney & "0"
        End If

        ' NewT is two characters, TSaleE1 then TSaleE2, matching the two-character check in
        ' Fill_Card.
        If TSaleE1.Checked Then
            NewT = NewT & "1"
        Else
            NewT = NewT & "0"
        End If

        If TSaleE2.Checked Then
            NewT = NewT & "1"
        Else
            NewT = NewT & "0"
        End If

        ' SolPay takes the amount returned by RemoveItemsAndAccountsBalance, then adds SolD and
        ' rounds to Users_Digits; a return of 50 with SolD 10 gives 60, and with SolNet 200 the
        ' Balance is 140.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        RemoveContractLink(UUID, "")
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)

        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' When the invoice number changed since loading, the ACC_E rows of type 0 for this UUID
        ' get the new SNumDoc.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' First save: with an editable NumInv an empty number is passed to Read_NumB_StockF,
        ' otherwise the current text; Add_Empty_Rec returns the new Stock_F Number.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            End If

            History_Check(99, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            If Val(SolD.Text) <> 0 And Sum_Rec.Check(9) = True Then
                Ins_To_Flex2()
            End If
        End If

        ' The ACC_D record is created when none is linked yet (NumQ = 0) or ACC_D_NumB is -1; NumQ
        ' is later stored in Stock_F.NumRec to tie the two.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(14, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 14, NumInv.Text, NoInv, UUID)
        End If

        ' With no linked contract database, the link is saved against the current database.
        If CoD = "" Then
            CoD = DataName
        End If

        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        ' Each DG1 row's columns 0 to 10 go to Save_Items_To_Invoices with the header totals; Bal1
        ' is not read afterwards.
        For I = 0 To DG1.RowCount - 1
            Bal1 = Save_Items_To_Invoices("", "", "", DG1(0, I).Value, "", DG1(1, I).Value, DG1(2, I).Value, "", Val(DG1(3, I).Value), DG1(4, I).Value, 0, Val(DG1(5, I).Value), Val(DG1(6, I).Value), Val(DG1(7, I).Value), Val(DG1(8, I).Value), Val(DG1(9, I).Value), DG1(10, I).Value, "", "", 0, "", 0, UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, NewRMoney, False, 0, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
        Next

        ' NumP is reset to 1 before the account lines are written.
        NumP = 1

        For I = 0 To DG2.RowCount - 1
            ' A line with a value in column 2 and no date in column 9 gets the invoice date as
            ' yyyy/MM/dd.
            If DG2(9, I).Value = "" And DG2(2, I).Value <> "" Then
                DG2(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
            End If
            ' Column 11 gets this UUID when column 10 is filled and is blanked otherwise.
            If Trim(DG2(10, I).Value) = "" Then
                DG2(11, I).Value = ""
            End If

            If Not Trim(DG2(10, I).Value) = "" Then
                DG2(11, I).Value = UUID
            End If

            Save_Accounts_To_Vouchers(Val(DG2(0, I).Value), Val(DG2(1, I).Value), DG2(2, I).Value, DG2(3, I).Value, DG2(4, I).Value, DG2(5, I).Value, DG2(6, I).Value, DG2(7, I).Value, Val(DG2(8, I).Value), DG2(13, I).Value, NoInv, CodeInv, DG2(10, I).Value, DG2(11, I).Value, 0, DG2(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 14)
        Next

        ' The ACC_D header takes the invoice text as NumRec and the Stock_F Number as NumInv,
        ' which links it back to the invoice.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 14, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Sum_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' The Stock_F header stores NumQ as NumRec, completing the link in both directions, along
        ' with the ten-character RMoney and two-character TSaleE strings.
        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & NumOrder.Text.Replace("'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Sum_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & NewRMoney & "', [TSaleE] = '" & NewT & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' Remembering the saved number lets the next save detect a renumbering and update ACC_E.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default
        Text = TInvoices08(61) & " " & Sum_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB

    End Sub

End Class
