' Imports a comma-separated sales export into invoices, stock items and account vouchers.
' Consecutive rows with the same value in the first column form one invoice. When a new invoice
' number appears that is not yet in Stock_F under the NoInv prefix, blank Stock_F and ACC_D
' records are created. Each row of that invoice is then priced, split into net and VAT, and saved
' as an item. When the invoice number changes, and again after the last row, Save_Invoice posts
' the vouchers and fills both records. Totals, record numbers and the Ok flag live in module
' fields and carry over from row to row.
Imports System.IO

Module Module12
    ''' <summary>
    ''' One DataSet is shared by the ACC_A, Stock_F and Stock_A lookups, so each table is cleared
    ''' after use so the next read starts from zero rows.
    ''' </summary>
    Private DS As New DataSet

    Private UUID As String
    Private POS_Rec As POS_Recs
    Private CodeInv As Integer
    Private NumRec As Integer
    Private NumQ As Integer
    Private X As Integer
    Private NumB As Integer
    Private ACC_D_NumB As Integer
    ''' <summary>
    ''' True while the current invoice group was newly created and should be itemised and saved.
    ''' False makes every row of an invoice that already exists in Stock_F be skipped.
    ''' </summary>
    Private Ok As Boolean = False
    Private PayTime As Integer
    Private sFileReader As StreamReader
    ''' <summary>
    ''' Running sum of the values returned by Save_Items_To_Invoices for the current invoice; reset
    ''' when a new invoice starts and stored in the SolRet column of Stock_F.
    ''' </summary>
    Private SumRate As Double
    Private SolRet As Double
    ''' <summary>
    ''' Net (VAT-free) and VAT totals of the current invoice, built row by row in
    ''' Import_From_Text_File and posted by Save_Invoice.
    ''' </summary>
    Private STotal As Double
    Private MVAT As Double
    Private NoInv As String
    Private NoInvE As String
    Private S As String
    ''' <summary>
    ''' Ten-character flag string: five 0/1 characters taken from POS_Rec.Check(16), (38), (31),
    ''' (32) and (33), then "00001". For example, if all five checks are True it is "1111100001".
    ''' </summary>
    Private RMoney As String
    Private SName As String

    ''' <summary>
    ''' Removes single quotes and square brackets, then keeps at most L characters. For example,
    ''' "O'Brien [x]" with L = 5 becomes "OBrien x" and then "OBrie".
    ''' </summary>
    Private Function Replace_Sql(SString As String, L As Integer) As String
        SString = Replace(SString, "'", "")
        SString = Replace(SString, "[", "")
        SString = Replace(SString, "]", "")
        Return Mid(SString, 1, L)
    End Function

    ''' <summary>
    ''' Writes one finished invoice. It posts voucher lines through Save_Accounts_To_Vouchers, then
    ''' updates the ACC_D and Stock_F rows whose UUID was set when the invoice was first met. It
    ''' reads module fields (STotal, MVAT, SumRate, NoInv, UUID, NumB, ACC_D_NumB, PayTime), so it
    ''' must run before the caller resets them for the next invoice.
    ''' </summary>
    Private Sub Save_Invoice(NumInv As String, SDate As Date, NumOrder As String, SolNet As Double, Cash As Double, Bank As Double, Discount As Double, Status As String)
        On Error GoTo SaveFailed
        Dim SolM As String
        Dim SDaen, SMaden As Double
        Dim TPay As String = ""
        SolM = "Debit"
        NumP = 1
        ' Both totals are rounded to Users_Digits before posting, so the voucher amounts match
        ' what is stored in Stock_F.
        STotal = Math.Round(STotal, CInt(Users_Digits))
        MVAT = Math.Round(MVAT, CInt(Users_Digits))
        ' The cash customer gets SolNet on the SDaen side and the sales account (POS_Rec.Code1)
        ' gets STotal on the SMaden side. VAT and discount lines are added only when they are
        ' non-zero.
        SDaen = SolNet
        SMaden = 0
        Save_Accounts_To_Vouchers(SDaen, SMaden, Users_CCashCustomer, SName, "", "", LVoucher(41), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        SDaen = 0
        SMaden = STotal
        Save_Accounts_To_Vouchers(SDaen, SMaden, POS_Rec.Code1, POS_Rec.Name1, "", "", LVoucher(41), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        If MVAT <> 0 Then
            SDaen = 0
            SMaden = MVAT
            Save_Accounts_To_Vouchers(SDaen, SMaden, POS_Rec.Code7, POS_Rec.Name7, "", "", LVoucher(43), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        End If
        If Discount <> 0 Then
            SDaen = Discount
            SMaden = 0
            Save_Accounts_To_Vouchers(SDaen, SMaden, POS_Rec.Code2, POS_Rec.Name2, "", "", LVoucher(47), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        End If
        ' Each payment posts two lines: the till box or bank account on the SDaen side and the
        ' customer on the SMaden side. When both Cash and Bank are non-zero, the bank block runs
        ' last, so SolM ends as "Credit" and TPay holds the bank code and name.
        If Cash <> 0 Then
            SolM = "Cash"
            TPay = Users_CPOSBox & Users_NPOSBox
            SDaen = Cash
            SMaden = 0
            Save_Accounts_To_Vouchers(SDaen, SMaden, Users_CPOSBox, Users_NPOSBox, "", "", LVoucher(51), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
            SDaen = 0
            SMaden = Cash
            Save_Accounts_To_Vouchers(SDaen, SMaden, Users_CCashCustomer, SName, "", "", LVoucher(51), Users_LMoney, 1, "Invoice", NoInv, CodeInv, NumInv, UUID, 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        End If
        If Bank <> 0 Then
            SolM = "Credit"
            TPay = Users_CPOSBank & Users_NPOSBank
            SDaen = Bank
            SMaden = 0
            Save_Accounts_To_Vouchers(SDaen, SMaden, Users_CPOSBank, Users_NPOSBank, "", "", LVoucher(53), Users_LMoney, 1, "Invoice", NoInv, CodeInv, "", "", 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
            SDaen = 0
            SMaden = Bank
            Save_Accounts_To_Vouchers(SDaen, SMaden, Users_CCashCustomer, SName, "", "", LVoucher(53), Users_LMoney, 1, "Invoice", NoInv, CodeInv, NumInv, UUID, 0, SDate, UUID, NumInv, NoInv, Users_LMoney, 1, True, "", 0, "", 18)
        End If
        ' The ACC_D header stores the same figure on both sides. For example, SolNet 100, Discount
        ' 0, Cash 60 and Bank 40 give Maden = Daen = 200.
        SMaden = Math.Round(SolNet + Discount + Cash + Bank, CInt(Users_Digits))
        SumRate = Math.Round(SumRate, CInt(Users_Digits))
        SDaen = SMaden

        DataUpDate("ACC_D",
        "[Date] = '" & Format(SDate, S_Date) & "', " _
        & "[NumB] = " & ACC_D_NumB & ", " _
        & "[Code] = 18, " _
        & "[NoInv] = '" & NoInv & "', " _
        & "[SSendE] = '', " _
        & "[NoInvE] = '" & NoInvE & "', " _
        & "[NumInv] = " & NumRec & ", " _
        & "[Maden] = " & SMaden & ", " _
        & "[Daen] = " & SDaen & ", " _
        & "[Money] = '" & Users_LMoney & "', " _
        & "[SolM] = 1, " _
        & "[NameD] = '" & Replace(Users_PartName, "'", "''") & "', " _
        & "[Send] = " & Change_To_String(True) & ", " _
        & "[UserName] = '" & Users_UserName & "', " _
        & "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
         " Where [UUID] = '" & UUID & "'", NumInv, NoInv, 0, False)

        ' Fills the invoice header in Stock_F. TPay is cut to 20 characters, and PayTime gives the
        ' invoice's position within this import run.
        DataUpDate("Stock_F",
        "[Date] = '" & Format(SDate, S_Date) & "', " _
        & "[NumB] = " & NumB & ", " _
        & "[NumRec] = " & NumQ & ", " _
        & "[NumOrder] = '" & Replace(NumOrder, "'", "''") & "', " _
        & "[CodeInv] = " & CodeInv & ", " _
        & "[NoInv] = '" & NoInv & "', " _
        & "NoInvE = '" & NoInvE & "', " _
        & "SSend = '0', " _
        & "[Total] = " & STotal & ", " _
        & "[SolNet] = " & SolNet & ", " _
        & "[SolH] = " & Discount & ", " _
        & "[SolD] = " & Cash & ", " _
        & "[TPay] = '" & Mid(TPay, 1, 20).Trim & "', " _
        & "[SolRet] = " & SumRate & ", " _
        & "[Payment] = " & Bank & ", " _
        & "[MVAT] = " & MVAT & ", " _
        & "[Discount] = " & Discount & ", " _
        & "[Money] = '" & Users_LMoney & "', " _
        & "[RMoney] = '" & RMoney & "', " _
        & "[SolM] = 1, " _
        & "[NCustomer] = 2, " _
        & "[Code] = '" & Users_CCashCustomer & "', " _
        & "[Name] = '" & SName & "', " _
        & "[NumCode] = 1, " _
        & "[TSale] = '" & UnitPrice1(POS_Rec.MethodOfPrice1 + 1) & "', " _
        & "[TPayE] = '" & Replace(Users_PartName, "'", "''") & "', " _
        & "[PayTime] = " & PayTime & ", " _
        & "[Note] = '" & Status & "', " _
        & "[SalesMan] = 'Till', " _
        & "[Pay] = '0', " _
        & "[PayE] = '" & SolM & "', " _
        & "[Audit] = " & Change_To_String(False) & ", " _
        & "[Send] = " & Change_To_String(True) & ", " _
        & "[FPay] = '" & Format(SDate, S_Date) & "', " _
        & "[UserName] = '" & Users_UserName & "', " _
        & "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
        " Where [UUID] = '" & UUID & "'", NumInv, NoInv, 0, False)
        Exit Sub
' On any failure the message is shown and the rest of the invoice's updates are skipped; the
' caller still moves on to the next invoice.
SaveFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' The caller passes the path of the export file. The first line is treated as a header and
    ''' skipped. Each later line must have at least 14 comma-separated fields: 0 is the invoice
    ''' number, 1 is the date and time, 2 to 5 are the invoice amounts, 6 is the status, 7 is the
    ''' item code, 8 is the name, 9 is the quantity, 11 is the unit type, 12 is the unit price and
    ''' 13 is the amount including VAT.
    ''' </summary>
    Public Sub Import_From_Text_File(FileName As String)
        ' Any failing statement is skipped and the import continues, so a bad row or lookup does
        ' not stop the run.
        On Error Resume Next
        ' The import does nothing when Check_Sync(True) returns True.
        If Check_Sync(True) = True Then Exit Sub
        ' The whole file is read once only to count lines for the progress bar maximum.
        Dim Counter = System.IO.File.ReadAllLines(FileName).Length
        FrmMain.Bar1.Visible = True
        X = 1

        ' POS settings record 7 supplies the invoice prefixes (Shortcut1 and Shortcut2), the
        ' stock, the price method and the ledger accounts used throughout.
        Read_POS_Rec(0, "", 7, POS_Rec)
        sFileReader = File.OpenText(FileName)
        NoInv = POS_Rec.Shortcut1
        NoInvE = POS_Rec.Shortcut2
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Users_CCashCustomer & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            SName = Replace(DS.Tables("ACC_A").Rows(0)("Name").ToString, "'", "''")
        Else
            SName = ""
        End If
        ' CardG_Stock starts empty so the first data row is treated as a new invoice without
        ' flushing anything.
        CardG_Stock = ""
        CodeInv = 7
        RMoney = ""
        FrmMain.Bar1.Maximum = Counter
        DS.Tables("ACC_A").Clear()

        If POS_Rec.Check(16) = True Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        If POS_Rec.Check(38) = True Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        If POS_Rec.Check(31) = True Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        If POS_Rec.Check(32) = True Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        If POS_Rec.Check(33) = True Then
            RMoney = RMoney & "1"
        Else
            RMoney = RMoney & "0"
        End If

        ' The five flag characters above are followed by a fixed "00001".
        RMoney = RMoney & "00001"

        ' The header line is discarded.
        gStr = sFileReader.ReadLine()
        PayTime = 1
        ' Invoice and voucher batch numbers are read once here, then increased by one after each
        ' saved invoice instead of being read again.
        Read_NumB_StockF(CodeInv, NoInv, "", "", NumB, "")
        Read_NumB_ACC_D(18, "", "", "", ACC_D_NumB, 0, "")
        Do While Not sFileReader.EndOfStream

            Dim Line = sFileReader.ReadLine().Split(",")
            ' Short rows and cancelled rows are skipped without changing the current invoice.
            If Line.Length < 14 Then Continue Do
            If Line(6) = "CANCELLED" Then Continue Do
            ' A change in the first column closes the previous invoice. Only its last row's values
            ' reach Save_Invoice, because the CardG fields are overwritten on every row.
            If CardG_Stock <> Line(0) Then
                If CardG_Stock <> "" And Ok Then
                    Save_Invoice(CardG_Stock, CardG_Date1, CardG_Stock1, CardG_Total, CardG_Maden, CardG_Daen, CardG_SolM, CardG_Status)
                    PayTime += 1
                    NumB += 1
                    ACC_D_NumB += 1
                End If
                ' Duplicate check: an invoice number already stored under NoInv sets Ok to False,
                ' so re-importing the same file adds nothing for that invoice.
                Read_To_DataSet("Select * From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & Replace(Line(0), "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 0 Then
                    SumRate = 0
                    STotal = 0
                    MVAT = 0
                    NumP = 1
                    Ok = True
                    ' Creates the blank Stock_F and ACC_D records; their numbers become NumRec and
                    ' NumQ for the later updates by UUID.
                    NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, Line(0), NoInv, UUID)
                    NumQ = Add_Empty_Rec(25, "ACC_D", 18, Line(0), NoInv, UUID)
                Else
                    Ok = False
                End If
                DS.Tables("Stock_F").Clear()
            End If
            CardG_Stock = Line(0)
            ' Characters 1–10 of field 1 are used as the date. The eight characters from position
            ' 12 are passed to Save_Invoice as NumOrder.
            CardG_Date1 = Mid(Line(1), 1, 10)
            CardG_Stock1 = Mid(Line(1), 12, 8)
            CardG_Total = Val(Line(2))
            CardG_Maden = Val(Line(3))
            CardG_Daen = Val(Line(4))
            CardG_SolM = Val(Line(5))
            CardG_Status = Replace_Sql(Line(6), 255)
            CardG_Code = Replace_Sql(Line(7), 20)
            CardG_Name = Replace_Sql(Line(8), 50)
            CardG_Qty = Val(Line(9))
            CardG_Type = Replace_Sql(Line(11), 10)
            CardG_UPrice = Val(Line(12))
            CardG_Without = Val(Line(13))

            If Ok = True Then
                ' The item is matched by its main code, or by either alternate serial together
                ' with the matching unit type.
                Read_To_DataSet("Select * From [Stock_A] Where [Code] = '" & CardG_Code & "'" _
                                & " Or ([Serial1] = '" & CardG_Code & "' And [Type1] = '" & CardG_Type & "')" _
                                & " Or ([Serial2] = '" & CardG_Code & "' And [Type2] = '" & CardG_Type & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    CardG_Code = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    CardG_Name = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    CardG_NumNow = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    CardG_Group = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    ' S picks the column family for the matched unit: "0" when the type matches
                    ' Type1, "1" otherwise.
                    If CardG_Type = DS.Tables("Stock_A").Rows(0)("Type1").ToString Then
                        CardG_Mensure = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        S = "0"
                    Else
                        CardG_Mensure = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        S = "1"
                    End If

                    CostPrice = 0
                    ' The item's RMoney value 0–4 selects purchase column 2–6. For example, S =
                    ' "1" and RMoney "2" read Pur14. Any other value leaves CostPrice at 0.
                    If DS.Tables("Stock_A").Rows(0)("RMoney").ToString = "0" Then
                        CostPrice = DS.Tables("Stock_A").Rows(0)("Pur" & S & "2").ToString
                    Else
                        If DS.Tables("Stock_A").Rows(0)("RMoney").ToString = "1" Then
                            CostPrice = DS.Tables("Stock_A").Rows(0)("Pur" & S & "3").ToString
                        Else
                            If DS.Tables("Stock_A").Rows(0)("RMoney").ToString = "2" Then
                                CostPrice = DS.Tables("Stock_A").Rows(0)("Pur" & S & "4").ToString
                            Else
                                If DS.Tables("Stock_A").Rows(0)("RMoney").ToString = "3" Then
                                    CostPrice = DS.Tables("Stock_A").Rows(0)("Pur" & S & "5").ToString
                                Else
                                    If DS.Tables("Stock_A").Rows(0)("RMoney").ToString = "4" Then
                                        CostPrice = DS.Tables("Stock_A").Rows(0)("Pur" & S & "6").ToString
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' For an unknown item the row's own code is kept, used as the measure, and
                    ' given a VAT rate of 0.
                    CardG_Group = ""
                    CardG_Mensure = CardG_Code
                    CardG_NumNow = 0
                    CostPrice = 0
                End If
                DS.Tables("Stock_A").Clear()
                ' The amount including VAT is split into net and VAT using the item's rate. For
                ' example, 115 at 15% gives TypeE = 115 / 1.15 = 100 and RMoney = 15. With a rate
                ' of 0 the whole amount is net.
                CardG_TypeE = Math.Round(CardG_Without / (1 + CardG_NumNow / 100), CInt(Users_Digits))
                CardG_RMoney = Math.Round(CardG_Without - Val(CardG_TypeE), CInt(Users_Digits))
                STotal += Val(CardG_TypeE)
                MVAT += Val(CardG_RMoney)
                ' The VAT and net amounts are passed as numbers here, and the value returned is
                ' added into SumRate for the invoice header.
                SolRet = Save_Items_To_Invoices(POS_Rec.Stock, CardG_Group, CardG_Code, CardG_Name, CardG_Mensure, "", "", "", CardG_Qty, CardG_Type, 0, CardG_UPrice, CardG_NumNow, Val(CardG_RMoney), Val(CardG_TypeE), CardG_Without, "", "", "", CostPrice, "", 1, UUID, CardG_Date1, CodeInv, NoInv, CardG_Stock, Users_PartName, Users_LMoney, 1, RMoney, True, 0, CardG_Total, 0, CardG_SolM, 0, Users_CCashCustomer, SName, False)
                SumRate = Math.Round(SumRate + SolRet, CInt(Users_Digits))
            End If
            FrmMain.Bar1.Value = X
            X += 1
            ' Lets the form repaint the progress bar during long imports.
            Application.DoEvents()
        Loop
        ' The last invoice has no following number change, so it is saved here if it was new.
        If CardG_Stock <> "" And Ok Then Save_Invoice(CardG_Stock, CardG_Date1, CardG_Stock1, CardG_Total, CardG_Maden, CardG_Daen, CardG_SolM, CardG_Status)
        sFileReader.Close()
        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData

    End Sub

End Module
