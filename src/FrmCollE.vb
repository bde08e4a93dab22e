' Merges invoices in Stock_F that share a NoInv, a date and the same header values into one kept
' invoice. CmdOk_Click loads the invoices in the F_Date to T_Date range and takes each row in turn
' as the kept invoice. It copies that row's match keys and totals, plus its ACC_D amounts, into
' form fields, then calls Collecting. Collecting folds every matching invoice's Stock_G lines and
' ACC_E entries into the kept invoice, adds its totals to those fields and deletes its rows from
' every table. Collecting relies on CmdOk_Click having set those fields for row i first. After any
' merge the list is reloaded and the walk restarts at row zero, so the run ends only after a full
' pass merges nothing.
Imports System.Data.SqlClient
Public Class FrmCollE
    ''' <summary>
    ''' DS holds the invoice list plus scratch lookups against the kept invoice; DS1 holds the
    ''' matching invoices and their detail rows while Collecting runs.
    ''' </summary>
    Dim DS, DS1 As New DataSet
    Dim T_NumRec1 As Integer
    Dim tNumInv1 As String
    ''' <summary>
    ''' Header totals of the kept invoice: seeded from its Stock_F row in CmdOk_Click, increased per
    ''' merged invoice in Collecting, and written back only when Collecting returns True.
    ''' </summary>
    Dim F_Total, F_SolNet, F_SolH, F_SolOther As Double
    Dim F_SolPay, F_SolRet, F_MVAT, F_PayTime As Double
    Dim SP, Send As Boolean
    Dim tNumRec, tNumRec1 As String
    ''' <summary>
    ''' D_Maden and D_Daen accumulate the ACC_D amounts of the kept invoice and every invoice merged
    ''' into it.
    ''' </summary>
    Dim D_Maden, D_Daen, F_SolD As Double
    Dim F_Payment, SolM As Double
    ''' <summary>
    ''' Match keys copied from the kept invoice; Collecting only picks invoices whose Stock_F
    ''' columns equal all of them.
    ''' </summary>
    Dim Money, SCode, CCode, TPayE, SalesMan, PayE As String

    Private Function SqlText(ByVal value As String) As String
        ' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. a'b becomes
        ' a''b; Nothing becomes an empty string.
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Merges every invoice matching the kept invoice T_UUID into it and deletes the merged
    ''' invoices. Returns True if at least one was merged. A runtime error stops the merge before
    ''' the invoice being merged is deleted; it is reported and False is returned.
    ''' </summary>
    Private Function Collecting(ByVal i As Integer) As Boolean
        ' Any runtime error jumps to CollectFailed; updates and deletes already sent before the
        ' error are not undone.
        On Error GoTo CollectFailed
        Dim Temp_Collect As Boolean = False
        ' Candidates share NoInv and every copied header value but exclude the kept invoice by
        ' UUID; SolM is numeric, so it is concatenated without quotes.
        Dim Temp_Where As String = " Where [NoInv] = '" & SqlText(MdlConnection.tNoInv) & "' And [UUID] <> '" & SqlText(MdlConnection.T_UUID) & "' And [Money] = '" & SqlText(Money) & "' And [SolM] = " & SolM &
                                   " And [Code] = '" & SqlText(SCode) & "' And [CCode] = '" & SqlText(CCode) &
                                   "' And [TPayE] = '" & SqlText(TPayE) & "' And [SalesMan] = '" & SqlText(SalesMan) & "' And [PayE] = '" & SqlText(PayE) & "'"
        ' DatabaseType 1 uses #date# literals and bare booleans, other types quote both; the date
        ' comes from row i of the list, so candidates fall on the kept invoice's exact date.
        If MdlConnection.DatabaseType = 1 Then
            Read_To_DataSet("SELECT * FROM [Stock_F]" & Temp_Where & " And [Date] = #" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), MdlConnection.R_Date) & "#" &
                      " And [SP] = " & SP & " And [Send] = " & Send & " Order By [Date], [NumB]", "Stock_F", DS1)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F]" & Temp_Where & " And [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), MdlConnection.R_Date) & "'" &
                      " And [SP] = '" & SP & "' And [Send] = '" & Send & "' Order By [Date], [NumB]", "Stock_F", DS1)
        End If

        ' Each candidate is fully merged and deleted before the next one is handled; entering the
        ' loop at all sets the result to True.
        For j As Integer = 0 To DS1.Tables("Stock_F").Rows.Count - 1
            'SALES STOCK------------------
            Temp_Collect = True
            tNumInv1 = DS1.Tables("Stock_F").Rows(j).Item("UUID").ToString()
            tNumRec1 = DS1.Tables("Stock_F").Rows(j).Item("NumInv").ToString()
            ' Number is a text value here, implicitly converted to Integer.
            T_NumRec1 = DS1.Tables("Stock_F").Rows(j).Item("Number").ToString()

            ' The candidate's ACC_D row is read now but used after its lines are moved; Rows(0)
            ' later requires it to exist, otherwise the error handler takes over.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where UUID = '" & SqlText(tNumInv1) & "'", "ACC_D", DS1)

            Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & SqlText(tNumInv1) & "' Order By [Num]", "ACC_E", DS1)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & SqlText(tNumInv1) & "' Order By [Num]", "Stock_G", DS1)


            For k As Integer = 0 To DS1.Tables("Stock_G").Rows.Count - 1
                ' Temp_Where is reused to find a kept-invoice line with the same item, unit and
                ' pricing; UPrice, NumCode, SolRet, Discount and VAT are compared as bare numbers.
                Temp_Where = " Where [G_UUID] = '" & SqlText(MdlConnection.T_UUID) & "' And [Stock] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Stock").ToString()) & "'" &
                    " And [Code] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Code").ToString()) & "' And [BarCode] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("BarCode").ToString()) & "'" &
                    " And [Mensure] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Mensure").ToString()) & "' And [Color] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Color").ToString()) & "'" &
                    " And [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Type").ToString()) & "' And [TypeE] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("TypeE").ToString()) & "'" &
                    " And [UPrice] = " & DS1.Tables("Stock_G").Rows(k).Item("UPrice").ToString &
                    " And [NumCode] = " & DS1.Tables("Stock_G").Rows(k).Item("NumCode").ToString &
                    " And [SolRet] = " & DS1.Tables("Stock_G").Rows(k).Item("SolRet").ToString &
                    " And [Discount] = " & DS1.Tables("Stock_G").Rows(k).Item("Discount").ToString &
                    " And [VAT] = " & DS1.Tables("Stock_G").Rows(k).Item("VAT").ToString
                ' Users_Check(11) decides whether Serial is part of the line key; when it is
                ' False, Serial holds "count*number" text that is merged below instead.
                If MdlConnection.Users_Check(11) = True Then
                    Temp_Where = Temp_Where & " And [Serial] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString()) & "'"
                End If

                If MdlConnection.DatabaseType = 1 Then
                    ' The Gather flag is written as a bare boolean for DatabaseType 1 and quoted
                    ' otherwise, matching the header filter.
                    Temp_Where = Temp_Where & " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(k).Item("Gather").ToString())
                Else
                    Temp_Where = Temp_Where & " And Gather = '" & CBool(DS1.Tables("Stock_G").Rows(k).Item("Gather").ToString()) & "'"
                End If


                Read_To_DataSet("SELECT * FROM [Stock_G]" & Temp_Where, "Stock_G", DS)
                ' This count is reliable only because CmdOk_Click cleared DS Stock_G before
                ' calling, and the table is cleared again after each line.
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    ' A matching line absorbs the candidate line: Qty is rounded to 3 decimals,
                    ' Total and TVAT to Users_Digits, e.g. 2.5 + 1.25 gives Qty 3.75.
                    CardG_Qty = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("Qty").ToString()) + Val(DS.Tables("Stock_G").Rows(0).Item("Qty").ToString), 3)
                    CardG_Total = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("Total").ToString()) + Val(DS.Tables("Stock_G").Rows(0).Item("Total").ToString), Users_Digits)
                    CardG_Maden = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("TVAT").ToString()) + Val(DS.Tables("Stock_G").Rows(0).Item("TVAT").ToString), Users_Digits)
                    If MdlConnection.Users_Check(11) = False Then
                        ' The parts of both Serials before "*" are added and the kept line's part
                        ' after "*" is kept, e.g. kept "3*12" and candidate "2*12" give "5*12"; a
                        ' Serial without "*" gives Mid a negative length and raises.
                        CardG_Daen = Val(Mid(DS.Tables("Stock_G").Rows(0).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(0).Item("Serial").ToString.IndexOf("*"))) +
                                    Val(Mid(DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString, 1, DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString.IndexOf("*")))
                        CardG_NumNow = Val(Mid(DS.Tables("Stock_G").Rows(0).Item("Serial").ToString, DS.Tables("Stock_G").Rows(0).Item("Serial").ToString.IndexOf("*") + 2, 30))
                        CardG_Mensure = Math.Round(CardG_Daen, 3) & "*" & CardG_NumNow
                    End If


                    If MdlConnection.Users_Check(11) = True Then
                        ' Adding the matched row's Num to the filter limits the update to that
                        ' single line.
                        DataUpDate("Stock_G", "[Qty] = " & CardG_Qty &
                                          ", [Total] = " & CardG_Total &
                                          ", [TVAT] = " & CardG_Maden, Temp_Where & " And [Num] = " & DS.Tables("Stock_G").Rows(0).Item("Num").ToString &
                                          "", tNumRec, MdlConnection.tNoInv, 0, False)
                    Else
                        DataUpDate("Stock_G", "[Qty] = " & CardG_Qty &
                                          ", [Total] = " & CardG_Total &
                                          ", [TVAT] = " & CardG_Maden &
                                          ", [Serial] = '" & CardG_Mensure & "'", Temp_Where & " And [Num] = " & DS.Tables("Stock_G").Rows(0).Item("Num").ToString &
                                          "", tNumRec, MdlConnection.tNoInv, 0, False)
                    End If
                Else
                    ' With no match, the candidate line is moved to the kept invoice under the
                    ' next free Num, e.g. a kept invoice with 4 lines gives NumP 5 for the first
                    ' moved line.
                    DataUpDate("Stock_G", "[G_UUID] = '" & SqlText(MdlConnection.T_UUID) & "', [Num] = " & NumP, " Where [G_UUID] = '" & SqlText(tNumInv1) & "' And [Num] = " & DS1.Tables("Stock_G").Rows(k).Item("Num").ToString, tNumRec1, MdlConnection.tNoInv, 0, False)
                    ' The candidate's Stock_D rows for the same code and type follow the moved
                    ' line to the kept invoice.
                    DataUpDate("Stock_D", "[NumInv] = '" & SqlText(MdlConnection.T_UUID) & "'", " Where [NumInv] = '" & SqlText(tNumInv1) & "' And CodeB = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Code").ToString) & "' And" &
                                                                " [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Type").ToString) & "'", tNumRec1, MdlConnection.tNoInv, 0, False)
                    NumP += 1
                End If
                ' Empties the lookup table so the next line's count check at the top starts from
                ' zero rows.
                DS.Tables("Stock_G").Clear()
            Next k
            DS1.Tables("Stock_G").Clear()

            ' ACC_E entries match on Code and Num of the kept invoice; matches add Maden and Daen,
            ' others are re-pointed by E_UUID and keep their Num, unlike moved Stock_G lines.
            For K = 0 To DS1.Tables("ACC_E").Rows.Count - 1
                Temp_Where = " Where [E_UUID] = '" & SqlText(MdlConnection.T_UUID) & "' And [Code] = '" & SqlText(DS1.Tables("ACC_E").Rows(K).Item("Code").ToString) & "' And" &
                             " [Num] = " & DS1.Tables("ACC_E").Rows(K).Item("Num").ToString

                Read_To_DataSet("SELECT * FROM [ACC_E]" & Temp_Where, "ACC_E", DS)
                If DS.Tables("ACC_E").Rows.Count > 0 Then
                    CardG_Maden = Math.Round(Val(DS1.Tables("ACC_E").Rows(K).Item("Maden").ToString()) + Val(DS.Tables("ACC_E").Rows(0).Item("Maden").ToString), MdlConnection.Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("ACC_E").Rows(K).Item("Daen").ToString()) + Val(DS.Tables("ACC_E").Rows(0).Item("Daen").ToString), MdlConnection.Users_Digits)

                    DataUpDate("ACC_E", "[Maden] = " & CardG_Maden &
                                        ", [Daen] = " & CardG_Daen, Temp_Where, tNumRec, MdlConnection.tNoInv, 0, False)
                Else
                    DataUpDate("ACC_E", "[E_UUID] = '" & SqlText(MdlConnection.T_UUID) & "'", " Where [E_UUID] = '" & SqlText(tNumInv1) & "' And [Num] = " & DS1.Tables("ACC_E").Rows(K).Item("Num").ToString, tNumRec1, MdlConnection.tNoInv, 0, False)
                End If
                DS.Tables("ACC_E").Clear()
            Next K
            DS1.Tables("ACC_E").Clear()

            ' The candidate's ACC_D amounts go into D_Daen and D_Maden; CmdOk_Click writes the
            ' sums to the kept invoice's ACC_D row.
            D_Daen = Math.Round(D_Daen + Val(DS1.Tables("ACC_D").Rows(0).Item("Daen").ToString), MdlConnection.Users_Digits)
            D_Maden = Math.Round(D_Maden + Val(DS1.Tables("ACC_D").Rows(0).Item("Maden").ToString), MdlConnection.Users_Digits)

            ' PayTime grows by one for each merged invoice.
            F_PayTime += 1
            F_SolH = Math.Round(F_SolH + Val(DS1.Tables("Stock_F").Rows(j).Item("SolH").ToString), MdlConnection.Users_Digits)
            F_SolD = Math.Round(F_SolD + Val(DS1.Tables("Stock_F").Rows(j).Item("SolD").ToString), MdlConnection.Users_Digits)
            F_MVAT = Math.Round(F_MVAT + Val(DS1.Tables("Stock_F").Rows(j).Item("MVAT").ToString), MdlConnection.Users_Digits)
            F_Total = Math.Round(F_Total + Val(DS1.Tables("Stock_F").Rows(j).Item("Total").ToString), MdlConnection.Users_Digits)
            F_SolNet = Math.Round(F_SolNet + Val(DS1.Tables("Stock_F").Rows(j).Item("SolNet").ToString), MdlConnection.Users_Digits)
            F_SolPay = Math.Round(F_SolPay + Val(DS1.Tables("Stock_F").Rows(j).Item("SolPay").ToString), MdlConnection.Users_Digits)
            F_SolRet = Math.Round(F_SolRet + Val(DS1.Tables("Stock_F").Rows(j).Item("SolRet").ToString), MdlConnection.Users_Digits)
            F_Payment = Math.Round(F_Payment + Val(DS1.Tables("Stock_F").Rows(j).Item("Payment").ToString), MdlConnection.Users_Digits)
            F_SolOther = Math.Round(F_SolOther + Val(DS1.Tables("Stock_F").Rows(j).Item("SolOther").ToString), MdlConnection.Users_Digits)

            ' Rows already moved now carry the kept UUID, so these deletes only remove the
            ' candidate's header, its summed lines and its other detail tables.
            DataDelete("ACC_D", " Where [UUID] = '" & SqlText(tNumInv1) & "'",
                       tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("ACC_E", " Where E_UUID = '" & SqlText(tNumInv1) & "'",
                    tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_D", " Where NumInv = '" & SqlText(tNumInv1) & "'",
                           tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_F", " Where [UUID] = '" & SqlText(tNumInv1) & "'",
                           tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_G", " Where G_UUID = '" & SqlText(tNumInv1) & "'",
                       tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_H", " Where H_UUID = '" & SqlText(tNumInv1) & "'",
                       tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_I", " Where I_UUID = '" & SqlText(tNumInv1) & "'",
                       tNumRec1, MdlConnection.tNoInv, 0, False)
            DataDelete("Stock_J", " Where NumInv = '" & SqlText(tNumInv1) & "'",
                       tNumRec1, MdlConnection.tNoInv, 0, False)

            ' DoEvents lets the progress bar repaint during long merges.
            Bar1.Value = Bar1.Value + 1
            Application.DoEvents()
        Next j

        ' Empties every table in DS1 before returning.
        DS1.Clear()
        Return Temp_Collect
CollectFailed:
        ' Reports the error and returns False, so CmdOk_Click advances to the next invoice instead
        ' of writing totals back.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        Return False
    End Function
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' With Resume Next, a failing statement is skipped and the loop carries on.
        On Error Resume Next
        ' A True result from Check_Sync(True) stops the run before anything is read or changed.
        If Check_Sync(True) = True Then
            Exit Sub
        End If
        ' A No answer leaves the data untouched.
        If MsgBox(LMessage(34), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        History_Check(168, "", "", "")
        CmdOk.Enabled = False
        CmdCancel.Enabled = False

        If MdlConnection.DatabaseType = 1 Then
            ' Loads every invoice of tNoInv between F_Date and T_Date, ordered by date and NumB;
            ' the same query is repeated after each merge.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(MdlConnection.F_Date, MdlConnection.R_Date) & "# And [Date] <= #" & Format(MdlConnection.T_Date, MdlConnection.R_Date) & "#" & " And [NoInv] = '" & SqlText(MdlConnection.tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(MdlConnection.F_Date, MdlConnection.R_Date) & "' And [Date] <= '" & Format(MdlConnection.T_Date, MdlConnection.R_Date) & "'" & " And [NoInv] = '" & SqlText(MdlConnection.tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
        End If
        Dim cc As Integer = DS.Tables("Stock_F").Rows.Count
        Bar1.Maximum = cc
        Dim i As Integer = 0
        ' cc and i are both reset inside the loop, so the bound is checked against the current
        ' list each time.
        Do Until i > cc - 1
            MdlConnection.T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString()
            tNumRec = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString()
            MdlConnection.T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString()

            Read_To_DataSet("SELECT * FROM [ACC_D] Where UUID = '" & SqlText(MdlConnection.T_UUID) & "'", "ACC_D", DS)

            Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & SqlText(MdlConnection.T_UUID) & "'", "Stock_G", DS)
            ' NumP starts one past the kept invoice's line count, so lines moved in by Collecting
            ' are numbered after the existing ones.
            NumP = DS.Tables("Stock_G").Rows.Count + 1

            ' Only the first ACC_D row of the kept invoice seeds the sums.
            D_Daen = Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString())
            D_Maden = Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString())

            F_SolH = Val(DS.Tables("Stock_F").Rows(i).Item("SolH").ToString())
            F_SolD = Val(DS.Tables("Stock_F").Rows(i).Item("SolD").ToString())
            F_MVAT = Val(DS.Tables("Stock_F").Rows(i).Item("MVAT").ToString())
            F_Total = Val(DS.Tables("Stock_F").Rows(i).Item("Total").ToString())
            F_SolNet = Val(DS.Tables("Stock_F").Rows(i).Item("SolNet").ToString())
            F_SolPay = Val(DS.Tables("Stock_F").Rows(i).Item("SolPay").ToString())
            F_SolRet = Val(DS.Tables("Stock_F").Rows(i).Item("SolRet").ToString())
            F_Payment = Val(DS.Tables("Stock_F").Rows(i).Item("Payment").ToString())
            F_SolOther = Val(DS.Tables("Stock_F").Rows(i).Item("SolOther").ToString())
            PayE = DS.Tables("Stock_F").Rows(i).Item("PayE").ToString()

            ' SolM, SP and Send are converted from text to Double and Boolean, since Collecting
            ' concatenates them into its filter.
            SolM = DS.Tables("Stock_F").Rows(i).Item("SolM").ToString()
            SCode = DS.Tables("Stock_F").Rows(i).Item("Code").ToString()
            CCode = DS.Tables("Stock_F").Rows(i).Item("CCode").ToString()
            Money = DS.Tables("Stock_F").Rows(i).Item("Money").ToString()
            TPayE = DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString()
            SP = DS.Tables("Stock_F").Rows(i).Item("SP").ToString()
            Send = DS.Tables("Stock_F").Rows(i).Item("Send").ToString()
            SalesMan = DS.Tables("Stock_F").Rows(i).Item("SalesMan").ToString()

            ' PayTime is kept only when the invoice's stored FPay falls on FPay's date. Otherwise it
            ' is reset to 1 and FPay is stored on the invoice.
            If Format(CDate(DS.Tables("Stock_F").Rows(i).Item("FPay").ToString), MdlConnection.R_Date) = Format(FPay.Value, MdlConnection.R_Date) Then
                F_PayTime = Val(DS.Tables("Stock_F").Rows(i).Item("PayTime").ToString())
            Else
                F_PayTime = 1
                DataUpDate("Stock_F", "[PayTime] = " & F_PayTime & ", [FPay] = '" & Format(FPay.Value, MdlConnection.S_Date) & "'",
                               " Where [UUID] = '" & SqlText(MdlConnection.T_UUID) & "'", tNumRec, MdlConnection.tNoInv, 0, False)
            End If

            ' Clearing Stock_G here keeps the kept invoice's own lines, read above, from being
            ' counted as a match in Collecting's first lookup.
            DS.Tables("Stock_G").Clear()
            DS.Tables("ACC_D").Clear()
            ' After a merge, the summed ACC_D amounts and header totals are written back, Discount
            ' is set to 0 and FPay is stored.
            If Collecting(i) = True Then
                DataUpDate("ACC_D", "[Maden] = " & D_Maden &
                                     ", [Daen] = " & D_Daen, " Where [UUID] = '" & SqlText(MdlConnection.T_UUID) & "'",
                                    tNumRec, MdlConnection.tNoInv, 0, False)
                DataUpDate("Stock_F", "[Total] = " & F_Total &
                                      ", [SolNet] = " & F_SolNet &
                                      ", [SolH] = " & F_SolH &
                                      ", [SolOther] = " & F_SolOther &
                                      ", [SolD] = " & F_SolD &
                                      ", [SolPay] = " & F_SolPay &
                                      ", [SolRet] = " & F_SolRet &
                                      ", [MVAT] = " & F_MVAT &
                                      ", [Payment] = " & F_Payment &
                                      ", [PayTime] = " & F_PayTime &
                                      ", [FPay] = '" & Format(FPay.Value, MdlConnection.S_Date) & "', Discount = 0",
                                       " Where [UUID] = '" & SqlText(MdlConnection.T_UUID) & "'",
                                       tNumRec, MdlConnection.tNoInv, 0, False)
                ' The list is reloaded because merged invoices were deleted, which shifts every
                ' row index after them.
                If MdlConnection.DatabaseType = 1 Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(MdlConnection.F_Date, MdlConnection.R_Date) & "# And [Date] <= #" & Format(MdlConnection.T_Date, MdlConnection.R_Date) & "#" & " And [NoInv] = '" & SqlText(MdlConnection.tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(MdlConnection.F_Date, MdlConnection.R_Date) & "' And [Date] <= '" & Format(MdlConnection.T_Date, MdlConnection.R_Date) & "'" & " And [NoInv] = '" & SqlText(MdlConnection.tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
                End If
                cc = DS.Tables("Stock_F").Rows.Count
                Bar1.Maximum = cc
                Bar1.Value = 0
                ' Restarting at 0 re-checks the earlier invoices against the new list; each merge
                ' deletes at least one invoice, so the list shrinks until a pass merges nothing.
                ' E.g. 5 invoices where rows 1 and 3 match row 0 reload as 3, and row 0 then finds
                ' no candidates.
                i = 0
            Else
                ' No merge for this invoice, so the walk moves on by one row.
                Bar1.Value = Bar1.Value + 1
                i += 1
                Application.DoEvents()
            End If
        Loop
        ' PassGo is set True only on reaching this point, while Me_Load sets it False.
        DS.Clear()
        Close_Net()
        Me.Cursor = Cursors.Default
        MdlConnection.PassGo = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        Me.Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Closing here leaves PassGo False because no merge ran.
        Me.Close()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions come from the TInvoices04 and LCommand tables rather than fixed text.
        Me.Text = TInvoices04(77)
        Label1.Text = TInvoices04(77)
        CmdOk.Text = LCommand(37)
        CmdCancel.Text = LCommand(9)
        Bar1.Value = 0
        MdlConnection.PassGo = False
    End Sub
End Class
