' Loads one stock invoice into the form and writes it back to the database. Fill_Card first resets
' the fields to defaults taken from Inv_Rec and the user settings. It then overlays the Stock_F
' row found by UUID, plus any contract link held in Stock_I and Stock_L, and refreshes both grids
' and their totals. Is_Older sets Ok according to whether the typed invoice number already belongs
' to another Stock_F record. SS_Save removes the previous balances, creates empty Stock_F and
' ACC_D rows for a new invoice, saves each row of DG1 and DG2, and finally updates both header
' rows by UUID. The procedures share NumRec, NumQ, NumB, LNumInv, CoD, CoUUID and the DS dataset,
' and each of them skips any failing statement.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridViewCellEventArgs
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

#Region "System Function"


    ''' <summary>
    ''' MR True also resets the supplier, customer, contract and price-method fields; MR False keeps
    ''' them and resets only the per-invoice values.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing statement is skipped, so an unreadable column leaves the default assigned
        ' below in place.
        On Error Resume Next

        ' Defaults are set first so that they stay visible when no stored Stock_F row exists for
        ' UUID.
        NoInv = Inv_Rec.Shortcut1
        NumQ = 0
        LNumInv = ""
        dano = False
        NumInv.Text = ""
        NumOrder.Text = ""
        Note.Text = ""
        CodeD = ""
        NameD = ""
        SolPay.Text = 0
        SDate.Value = Now.Date
        ' Audit is the inverse of Inv_Rec.Check(28), while Send copies Check(26) directly.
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
            TSaleE2.Checked = Not Inv_Rec.Check(27)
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
            ' With Check(31) set, TPay starts at index 0 and SCode is prefilled from
            ' Inv_Rec.Code4; otherwise TPay starts at index 5 and SCode stays blank.
            If Inv_Rec.Check(31) = True Then
                TPay.SelectedIndex = 0
                SCode.Text = Inv_Rec.Code4
            Else
                TPay.SelectedIndex = 5
            End If
            SMoney.Text = Inv_Rec.Money
            CoD = ""
            TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
            ' A non-zero Me.Tag is read as the contract number. AccessibleDescription supplies the
            ' contract type text and AccessibleName the contract number shown.
            If Val(Me.Tag) <> 0 Then
                ArNoInvContract.Text = Me.AccessibleDescription
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Me.Tag)
                ContractNo.Text = Me.AccessibleName
            Else
                ' Without a contract in Tag, CoUUID is cleared so that SS_Save links no earlier
                ' contract.
                CoUUID = "" : End If
        End If

        ' In history mode the query has no UUID filter, so the first row of the history Stock_F
        ' table is the one loaded.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' A stored row overrides every default set above.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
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
            ' CDate parses the stored text; if parsing fails, the line is skipped and today's date
            ' remains.
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString)
            TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0)("TSale").ToString, "E")
            TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0)("TPay").ToString, "E")
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0)("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            ' These check boxes take the stored text, for example "True"; text that is not Boolean
            ' raises an error, and the previous value stays.
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0)("Send").ToString
            ' The tenth character of RMoney holds the RMoney10 flag written by SS_Save, so
            ' "0000000001" checks the box.
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else : RMoney10.Checked = False : End If
            ' TSaleE must be exactly two characters, the first for TSaleE1 and the second for
            ' TSaleE2. Any other length, or a character other than "0" or "1", keeps the default.
            If Len(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 1, 1) = "0" Then
                    TSaleE1.Checked = False
                End If
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            Me.Text = Inv_Rec.Shortcut2 & " " & TInvoices03(68) & " / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' No stored row means an unsaved invoice, so numbering comes from Read_NumB_StockF and
            ' the title shows the current user.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Inv_Rec.Shortcut2 & " " & TInvoices03(68) & " / " & Users_UserName & " - " & LCommand(2)
        End If

        If OpenHistory = False Then
            ' A Stock_I row with Num = -7 and SDesc = UUID marks a contract link. Its Note holds
            ' the contract's database name and its I_UUID the contract record's UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                ' When the contract is stored in a database other than DataName,
                ' Check_DatabaseName is called before Stock_L is read, and
                ' GeneralConnection(DataName) restores the original connection afterwards.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                ' If Stock_L has no matching row, this line and those after it that index Rows(0)
                ' fail and are skipped.
                CoN = DS.Tables("Stock_L").Rows(0)("Number").ToString
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0)("NoInv").ToString)
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If

        ' Emptying every table keeps rows from this load out of the later reads that reuse DS.
        DS.Clear()

        ' dano stays False while fields are filled and becomes True only before the grids are
        ' refreshed.
        dano = True
        ' Grids and totals are rebuilt for a full reset, or whenever Inv_Rec.Check(0) is off.
        If MR = True Or Inv_Rec.Check(0) = False Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 6, RMoney10.Checked, TPayE.Text, True)
        ' The load itself must not count as an unsaved change.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no other record uses NumInv.Text. For example, if "15" already belongs
    ''' to record Number 42 while NumRec is 0, Ok becomes False; if NumRec is 42, Ok becomes True.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        ' Without an Inv_Rec.NumInv setting, numbers must be unique within CodeInv; otherwise they
        ' must be unique within NoInv.
        If Inv_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & EscapeSqlText(NumInv.Text) & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & EscapeSqlText(NumInv.Text) & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) = NumRec Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) <> NumRec Then
            Ok = False
        End If
        ' The rows are cleared so the next query that fills Stock_F starts empty.
        DS.Tables("Stock_F").Clear()
    End Sub
    Private Sub SS_Save()
        On Error Resume Next
        Dim RMoney As String = ""
        Dim TSaleE As String = ""
        Dim Price As Double
        Dim SSS As Double
        Dim i As Integer

        ' History code 76 is logged on every save; code 75 is logged below only when a new record
        ' is created.
        History_Check(76, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        Me.Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' RMoney becomes a ten-character flag string. Positions 1 to 9 come from Inv_Rec.Check 7,
        ' 30, 18, 19, 20, 22, 23, 24 and 25, and position 10 from RMoney10, which Fill_Card reads
        ' back. For example, Check(7) on, the other eight checks off and RMoney10 checked give
        ' "1000000001".
        If Inv_Rec.Check(7) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(30) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(18) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(19) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(20) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(22) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(23) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(24) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If Inv_Rec.Check(25) = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        If RMoney10.Checked = True Then
            RMoney = RMoney & "1"
        Else : RMoney = RMoney & "0"
        End If
        ' TSaleE stores TSaleE1 then TSaleE2, so "10" means the first is checked and the second is
        ' not.
        If TSaleE1.Checked = True Then
            TSaleE = TSaleE & "1"
        Else : TSaleE = TSaleE & "0"
        End If
        If TSaleE2.Checked = True Then
            TSaleE = TSaleE & "1"
        Else : TSaleE = TSaleE & "0"
        End If

        ' Balances from the previous save are removed before the rows are rewritten, so a re-save
        ' does not count them twice. The call returns the new SolPay.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        ' The old contract link is dropped here and recreated by Save_ContractLink once the record
        ' exists.
        RemoveContractLink(UUID, "")
        ' SolD is added to SolPay, and Balance is the remainder of SolNet. For example, SolNet
        ' 100, SolPay 30 and SolD 20 give SolPay 50 and Balance 50.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        ' If the invoice number changed since it was loaded, the ACC_E rows of this document take
        ' the new number as SNumDoc.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & EscapeSqlText(NumInv.Text) & "'", " Where [Type] = " & 0 & " And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If
        ' A record that was never saved gets its numbering now. An editable NumInv passes an empty
        ' number, and a read-only one passes the number it shows.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(75, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            ' Add_Empty_Rec returns the new Number, and the Stock_F update at the end fills this
            ' row by UUID.
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            If Val(SolD.Text) <> 0 And Inv_Rec.Check(13) = True Then Ins_To_Flex2()
        End If
        ' The ACC_D voucher row is created when NumQ is still 0 or ACC_D_NumB is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(17, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 17, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD means the contract link is stored under the current database name.
        If CoD = "" Then CoD = DataName
        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        ' SSS adds up the values returned by Save_Items_To_Invoices, rounded at each step to
        ' Users_Digits, and is saved as SolRet.
        SSS = 0
        ' NumP restarts at 1 before each grid is saved.
        NumP = 1
        With DG1
            For i = 0 To .RowCount - 1
                Price = Save_Items_To_Invoices(.Item(0, i).Value, .Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(9, i).Value, Val(.Item(10, i).Value), Val(.Item(11, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value), Val(.Item(14, i).Value), Val(.Item(15, i).Value), .Item(16, i).Value, .Item(17, i).Value, .Item(18, i).Value, Val(.Item(22, i).Value), .Item(23, i).Value, Val(.Item(24, i).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                SSS = Math.Round(SSS + Price, Users_Digits)
            Next
        End With
        NumP = 1
        With DG2
            For i = 0 To .RowCount - 1
                ' A DG2 row that has column 2 filled but no date takes the invoice date in
                ' dd/MM/yyyy form.
                If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then .Item(9, i).Value = Format(SDate.Value, "dd/MM/yyyy")
                ' Column 11 holds UUID only while column 10 has text; otherwise it is blanked.
                If Trim(.Item(10, i).Value) = "" Then .Item(11, i).Value = ""
                If Trim(.Item(10, i).Value) <> "" Then .Item(11, i).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, NoInv, CodeInv, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value, UUID, NumInv.Text, NoInv, SMoney.Text, CDbl(SolM.Text), RMoney10.Checked, "", 0, "", 17)
            Next
        End With
        ' The ACC_D header is written after its rows, with NumInv pointing to the Stock_F record
        ' number and Send taken from RMoney10.
        DataUpDate("ACC_D", "[NumRec] = '" & EscapeSqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 17, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Inv_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & EscapeSqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & EscapeSqlText(TPayE.Text.Trim) & "', [Note] = '" & EscapeSqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' The Stock_F header is written last, storing NumQ as NumRec so that Fill_Card can find
        ' the voucher again.
        DataUpDate("Stock_F", "[NumInv] = '" & EscapeSqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & EscapeSqlText(NumOrder.Text) & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Inv_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [SolRet] = " & SSS & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & EscapeSqlText(SMoney.Text) & "', [RMoney] = '" & RMoney & "', [TSaleE] = '" & TSaleE & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & EscapeSqlText(SCode.Text.Trim) & "', [Name] = '" & EscapeSqlText(SName.Text.Trim) & "', [CCode] = '" & EscapeSqlText(CCode.Text.Trim) & "', [Customer] = '" & EscapeSqlText(Customer.Text.Trim) & "', [TSale] = '" & Convert_TSale(TSale.Text, "A") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A") & "', [TPayE] = '" & EscapeSqlText(TPayE.Text.Trim) & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & EscapeSqlText(Note.Text.Trim) & "', [SalesMan] = '" & EscapeSqlText(SalesMan.Text.Trim) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' The saved number becomes the reference for the rename check on the next save.
        LNumInv = NumInv.Text
        Me.Cursor = Cursors.Default
        Me.Text = Inv_Rec.Shortcut2 & " " & TInvoices03(68) & " / " & Users_UserName & " - " & NumB
    End Sub
    ''' <summary>
    ''' Doubles each single quote so that text can sit inside a quoted SQL literal, turning O'Neil
    ''' into O''Neil.
    ''' </summary>
    Private Function EscapeSqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

#End Region
End Class
