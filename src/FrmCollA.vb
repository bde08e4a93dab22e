''' <summary>
''' Merges matching invoices. It works on the Stock_F rows whose NoInv equals tNoInv and whose date
''' falls between F_Date and T_Date. Each row in turn becomes a target, and every other row with the
''' same date and the same Money, SolM, Code, CCode, TPayE, SalesMan, PayE, SP and Send values is
''' folded into it. CmdOk_Click seeds the form-level totals and match keys from the target row, then
''' calls Collecting, which moves or sums each other invoice's Stock_G lines and ACC_E entries into
''' the target, adds its amounts to the totals and deletes its records from eight tables. After a
''' merge CmdOk_Click writes the totals back and restarts the scan from the first row; otherwise it
''' moves on.
''' </summary>
Public Class FrmCollA
    ''' <summary>
    ''' DS holds the candidate Stock_F list from CmdOk_Click, which Collecting reads by row index i.
    ''' It also takes the short-lived lookups into the target's own Stock_G and ACC_E rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' DS1 holds the invoices being merged into the target and their ACC_D, ACC_E and Stock_G rows.
    ''' </summary>
    Dim DS1 As New DataSet
    Dim T_NumRec1 As Integer
    Dim tNumInv1 As String
    ''' <summary>
    ''' The F_ fields are running totals for the target's Stock_F row. CmdOk_Click seeds them from
    ''' the target, Collecting adds each merged invoice to them, and CmdOk_Click writes them back.
    ''' </summary>
    Dim F_Total As Double
    Dim F_SolNet As Double
    Dim F_SolH As Double
    Dim F_SolOther As Double
    Dim F_SolPay As Double
    Dim F_SolRet As Double
    Dim F_MVAT As Double
    Dim F_PayTime As Double
    Dim SP As Boolean
    Dim Send As Boolean
    Dim tNumRec As String
    Dim tNumRec1 As String
    ''' <summary>
    ''' Running Maden/Daen totals for the target's ACC_D row, seeded and written back in the same
    ''' way as the F_ fields.
    ''' </summary>
    Dim D_Maden As Double
    Dim D_Daen As Double
    Dim F_SolD As Double
    Dim F_Payment As Double
    ''' <summary>
    ''' SolM through PayE, together with SP and Send, are copied from the target row and form the
    ''' key that another invoice must match to be merged.
    ''' </summary>
    Dim SolM As Double
    Dim Money As String
    Dim SCode As String
    Dim CCode As String
    Dim TPayE As String
    Dim SalesMan As String
    Dim PayE As String

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, and turns Nothing into
    ''' an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    Private Function Collecting(ByVal i As Integer) As Boolean
        ' A runtime error stops the merge before the invoice being merged is deleted; it is
        ' reported and False is returned.
        On Error GoTo CollectFailed
        Dim W1 As String
        Collecting = False
        ' A candidate must share the target's NoInv and all the key fields but have a different
        ' UUID, so the target never matches itself.
        W1 = " Where [NoInv] = '" & SqlText(tNoInv) & "' And [UUID] <> '" & SqlText(T_UUID) & "' And [Money] = '" & SqlText(Money) & "' And [SolM] = " & SolM & " And [Code] = '" & SqlText(SCode) & "' And [CCode] = '" & SqlText(CCode) & "' And [TPayE] = '" & SqlText(TPayE) & "' And [SalesMan] = '" & SqlText(SalesMan) & "' And [PayE] = '" & SqlText(PayE) & "'"
        ' For DatabaseType 1, dates are written between # marks and booleans are written bare;
        ' other database types get them as quoted text.
        If DatabaseType = 1 Then
            ' The date comes from row i of the DS list, so the DS Stock_F table must still hold
            ' the list CmdOk_Click read for this target.
            Read_To_DataSet("SELECT * FROM [Stock_F]" & W1 & " And [Date] = #" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), R_Date) & "# And [SP] = " & SP & " And [Send] = " & Send & " Order By [Date], [NumB]", "Stock_F", DS1)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F]" & W1 & " And [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), R_Date) & "' And [SP] = '" & SP & "' And [Send] = '" & Send & "' Order By [Date], [NumB]", "Stock_F", DS1)
        End If
        For j As Integer = 0 To DS1.Tables("Stock_F").Rows.Count - 1
            ' Set as soon as one candidate is found. That True return is what makes CmdOk_Click
            ' write the totals and rescan.
            Collecting = True
            tNumInv1 = DS1.Tables("Stock_F").Rows(j).Item("UUID").ToString
            tNumRec1 = DS1.Tables("Stock_F").Rows(j).Item("NumInv").ToString
            ' The other invoice's number goes into tNumRec1. Changes to the other invoice's
            ' records pass tNumRec1 to DataUpDate and DataDelete, while changes to the target pass
            ' tNumRec.
            T_NumRec1 = DS1.Tables("Stock_F").Rows(j).Item("Number").ToString
            Read_To_DataSet("SELECT * FROM [ACC_D] Where UUID = '" & SqlText(tNumInv1) & "'", "ACC_D", DS1)
            Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & SqlText(tNumInv1) & "' Order By [Num]", "ACC_E", DS1)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & SqlText(tNumInv1) & "' Order By [Num]", "Stock_G", DS1)
            For k As Integer = 0 To DS1.Tables("Stock_G").Rows.Count - 1
                ' A target line counts as the same item only if stock, code, barcode, unit,
                ' colour, type, price, discount, VAT and the other listed columns are all equal.
                W1 = " Where [G_UUID] = '" & SqlText(T_UUID) & "' And [Stock] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Stock").ToString) & "'" & _
                    " And [Code] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Code").ToString) & "'" & _
                    " And [BarCode] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("BarCode").ToString) & "'" & _
                    " And [Mensure] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Mensure").ToString) & "'" & _
                    " And [Color] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Color").ToString) & "'" & _
                    " And [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Type").ToString) & "'" & _
                    " And [TypeE] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("TypeE").ToString) & "'" & _
                    " And [UPrice] = " & DS1.Tables("Stock_G").Rows(k).Item("UPrice").ToString & "" & _
                    " And [NumCode] = " & DS1.Tables("Stock_G").Rows(k).Item("NumCode").ToString & "" & _
                    " And [SolRet] = " & DS1.Tables("Stock_G").Rows(k).Item("SolRet").ToString & "" & _
                    " And [Discount] = " & DS1.Tables("Stock_G").Rows(k).Item("Discount").ToString & "" & _
                    " And [VAT] = " & DS1.Tables("Stock_G").Rows(k).Item("VAT").ToString & ""
                ' With option 11 on, Serial becomes part of the match. With it off, lines with
                ' different serials are merged and their Serial texts are combined below.
                If Users_Check(11) Then
                    W1 &= " And [Serial] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString) & "'"
                End If
                If DatabaseType = 1 Then
                    W1 &= " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(k).Item("Gather").ToString)
                Else
                    W1 &= " And Gather = '" & CBool(DS1.Tables("Stock_G").Rows(k).Item("Gather").ToString) & "'"
                End If
                Read_To_DataSet("SELECT * FROM [Stock_G]" & W1, "Stock_G", DS)
                ' When a matching line is found, Qty, Total and TVAT are summed into it. For
                ' example, a target line with Qty 2 and a merged line with Qty 3 becomes Qty 5,
                ' with Qty rounded to 3 decimals and money to Users_Digits.
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    CardG_Qty = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("Qty").ToString) + Val(DS.Tables("Stock_G").Rows(0).Item("Qty").ToString), 3)
                    CardG_Total = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("Total").ToString) + Val(DS.Tables("Stock_G").Rows(0).Item("Total").ToString), Users_Digits)
                    CardG_Maden = Math.Round(Val(DS1.Tables("Stock_G").Rows(k).Item("TVAT").ToString) + Val(DS.Tables("Stock_G").Rows(0).Item("TVAT").ToString), Users_Digits)
                    If Not Users_Check(11) Then
                        ' When option 11 is off, the Serial text is treated as "count*rest": the
                        ' counts before the first "*" are added, and the text after the target's
                        ' "*" is kept. For example, "3*12" plus "2*15" gives "5*12".
                        CardG_Daen = Val(Mid(DS.Tables("Stock_G").Rows(0).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(0).Item("Serial").ToString.IndexOf("*"))) + Val(Mid(DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString, 1, DS1.Tables("Stock_G").Rows(k).Item("Serial").ToString.IndexOf("*")))
                        CardG_NumNow = Val(Mid(DS.Tables("Stock_G").Rows(0).Item("Serial").ToString, DS.Tables("Stock_G").Rows(0).Item("Serial").ToString.IndexOf("*") + 2, 30))
                        CardG_Mensure = Math.Round(CardG_Daen, 3) & "*" & CardG_NumNow
                    End If
                    If Users_Check(11) Then
                        ' The update is narrowed by the target line's Num so that only the line
                        ' read above changes.
                        DataUpDate("Stock_G", "[Qty] = " & CardG_Qty & ", [Total] = " & CardG_Total & ", [TVAT] = " & CardG_Maden, W1 & " And [Num] = " & DS.Tables("Stock_G").Rows(0).Item("Num").ToString, tNumRec, tNoInv, 0, False)
                    Else
                        DataUpDate("Stock_G", "[Qty] = " & CardG_Qty & ", [Total] = " & CardG_Total & ", [TVAT] = " & CardG_Maden & ", [Serial] = '" & CardG_Mensure & "'", W1 & " And [Num] = " & DS.Tables("Stock_G").Rows(0).Item("Num").ToString, tNumRec, tNoInv, 0, False)
                    End If
                Else
                    ' When no target line matches, the line is moved to the target and renumbered
                    ' with NumP, the target's next free line number. With 4 lines already present,
                    ' moved lines become 5, 6 and so on.
                    DataUpDate("Stock_G", "[G_UUID] = '" & SqlText(T_UUID) & "', [Num] = " & NumP, " Where [G_UUID] = '" & SqlText(tNumInv1) & "' And [Num] = " & DS1.Tables("Stock_G").Rows(k).Item("Num").ToString, tNumRec1, tNoInv, 0, False)
                    ' Stock_D rows follow a moved line by CodeB and Type. Stock_D rows of a summed
                    ' line are not moved, so the delete below removes them.
                    DataUpDate("Stock_D", "[NumInv] = '" & SqlText(T_UUID) & "'", " Where [NumInv] = '" & SqlText(tNumInv1) & "' And CodeB = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Code").ToString) & "' And [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k).Item("Type").ToString) & "'", tNumRec1, tNoInv, 0, False)
                    NumP += 1
                End If
                ' Cleared after each lookup so that the Rows.Count and Rows(0) checks on the next
                ' line see only that line's result.
                DS.Tables("Stock_G").Clear()
            Next
            DS1.Tables("Stock_G").Clear()
            For m As Integer = 0 To DS1.Tables("ACC_E").Rows.Count - 1
                ' ACC_E entries match on Code and Num. Unlike Stock_G lines, a moved entry keeps
                ' its Num.
                W1 = " Where [E_UUID] = '" & SqlText(T_UUID) & "' And [Code] = '" & SqlText(DS1.Tables("ACC_E").Rows(m).Item("Code").ToString) & "' And [Num] = " & DS1.Tables("ACC_E").Rows(m).Item("Num").ToString
                Read_To_DataSet("SELECT * FROM [ACC_E]" & W1, "ACC_E", DS)
                If DS.Tables("ACC_E").Rows.Count > 0 Then
                    CardG_Maden = Math.Round(Val(DS1.Tables("ACC_E").Rows(m).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(0).Item("Maden").ToString), Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("ACC_E").Rows(m).Item("Daen").ToString) + Val(DS.Tables("ACC_E").Rows(0).Item("Daen").ToString), Users_Digits)
                    DataUpDate("ACC_E", "[Maden] = " & CardG_Maden & ", [Daen] = " & CardG_Daen, W1, tNumRec, tNoInv, 0, False)
                Else
                    DataUpDate("ACC_E", "[E_UUID] = '" & SqlText(T_UUID) & "'", " Where [E_UUID] = '" & SqlText(tNumInv1) & "' And [Num] = " & DS1.Tables("ACC_E").Rows(m).Item("Num").ToString, tNumRec1, tNoInv, 0, False)
                End If
                DS.Tables("ACC_E").Clear()
            Next
            DS1.Tables("ACC_E").Clear()
            ' The merged invoice's ACC_D amounts are added to the target's running Maden/Daen, so
            ' its first ACC_D row must exist.
            D_Daen = Math.Round(D_Daen + Val(DS1.Tables("ACC_D").Rows(0).Item("Daen").ToString), Users_Digits)
            D_Maden = Math.Round(D_Maden + Val(DS1.Tables("ACC_D").Rows(0).Item("Maden").ToString), Users_Digits)
            ' Counts one more invoice folded into the target.
            F_PayTime += 1
            ' Each header amount of the merged invoice is added to the target's running total. For
            ' example, Total 100 plus 50 gives F_Total 150, rounded to Users_Digits.
            F_SolH = Math.Round(F_SolH + Val(DS1.Tables("Stock_F").Rows(j).Item("SolH").ToString), Users_Digits)
            F_SolD = Math.Round(F_SolD + Val(DS1.Tables("Stock_F").Rows(j).Item("SolD").ToString), Users_Digits)
            F_MVAT = Math.Round(F_MVAT + Val(DS1.Tables("Stock_F").Rows(j).Item("MVAT").ToString), Users_Digits)
            F_Total = Math.Round(F_Total + Val(DS1.Tables("Stock_F").Rows(j).Item("Total").ToString), Users_Digits)
            F_SolNet = Math.Round(F_SolNet + Val(DS1.Tables("Stock_F").Rows(j).Item("SolNet").ToString), Users_Digits)
            F_SolPay = Math.Round(F_SolPay + Val(DS1.Tables("Stock_F").Rows(j).Item("SolPay").ToString), Users_Digits)
            F_SolRet = Math.Round(F_SolRet + Val(DS1.Tables("Stock_F").Rows(j).Item("SolRet").ToString), Users_Digits)
            F_Payment = Math.Round(F_Payment + Val(DS1.Tables("Stock_F").Rows(j).Item("Payment").ToString), Users_Digits)
            F_SolOther = Math.Round(F_SolOther + Val(DS1.Tables("Stock_F").Rows(j).Item("SolOther").ToString), Users_Digits)
            ' The deletes run only after all of this invoice's lines and entries have been moved
            ' or summed. Any rows still carrying its UUID are leftovers of summed lines.
            DataDelete("ACC_D", " Where [UUID] = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("ACC_E", " Where E_UUID = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_D", " Where NumInv = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_F", " Where [UUID] = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_G", " Where G_UUID = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_H", " Where H_UUID = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_I", " Where I_UUID = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            DataDelete("Stock_J", " Where NumInv = '" & SqlText(tNumInv1) & "'", tNumRec1, tNoInv, 0, False)
            ' The bar advances once per merged invoice, and DoEvents keeps the form repainting
            ' during the long run.
            Bar1.Value = Bar1.Value + 1
            System.Windows.Forms.Application.DoEvents()
        Next
        DS1.Clear()
        Exit Function
CollectFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        Collecting = False
    End Function

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        On Error Resume Next
        Dim i As Integer
        Dim Cont As Integer
        ' A True result from Check_Sync ends the handler before any data is touched.
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(34), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        History_Check(168, "", "", "")
        ' The buttons are disabled because the DoEvents calls inside the loop would otherwise let
        ' them be clicked mid-merge.
        CmdOk.Enabled = False
        CmdCancel.Enabled = False
        If DatabaseType = 1 Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NoInv] = '" & SqlText(tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NoInv] = '" & SqlText(tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
        End If
        Cont = DS.Tables("Stock_F").Rows.Count
        Bar1.Maximum = Cont
        i = 0
        ' The loop condition is re-read on every pass, because Cont and i are reset after each
        ' merge.
        Do Until i > Cont - 1
            T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString
            tNumRec = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
            T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
            Read_To_DataSet("SELECT * FROM [ACC_D] Where UUID = '" & SqlText(T_UUID) & "'", "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & SqlText(T_UUID) & "'", "Stock_G", DS)
            ' The target's line count plus one is the first Num given to lines moved in from other
            ' invoices.
            NumP = DS.Tables("Stock_G").Rows.Count + 1
            ' These assignments seed the running totals and match keys from target row i before
            ' Collecting adds to them.
            D_Daen = Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString)
            D_Maden = Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString)
            F_SolH = Val(DS.Tables("Stock_F").Rows(i).Item("SolH").ToString)
            F_SolD = Val(DS.Tables("Stock_F").Rows(i).Item("SolD").ToString)
            F_MVAT = Val(DS.Tables("Stock_F").Rows(i).Item("MVAT").ToString)
            F_Total = Val(DS.Tables("Stock_F").Rows(i).Item("Total").ToString)
            F_SolNet = Val(DS.Tables("Stock_F").Rows(i).Item("SolNet").ToString)
            F_SolPay = Val(DS.Tables("Stock_F").Rows(i).Item("SolPay").ToString)
            F_SolRet = Val(DS.Tables("Stock_F").Rows(i).Item("SolRet").ToString)
            F_Payment = Val(DS.Tables("Stock_F").Rows(i).Item("Payment").ToString)
            F_SolOther = Val(DS.Tables("Stock_F").Rows(i).Item("SolOther").ToString)
            PayE = DS.Tables("Stock_F").Rows(i).Item("PayE").ToString
            SolM = DS.Tables("Stock_F").Rows(i).Item("SolM").ToString
            SCode = DS.Tables("Stock_F").Rows(i).Item("Code").ToString
            CCode = DS.Tables("Stock_F").Rows(i).Item("CCode").ToString
            Money = DS.Tables("Stock_F").Rows(i).Item("Money").ToString
            TPayE = DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString
            SP = CBool(DS.Tables("Stock_F").Rows(i).Item("SP").ToString)
            Send = CBool(DS.Tables("Stock_F").Rows(i).Item("Send").ToString)
            SalesMan = DS.Tables("Stock_F").Rows(i).Item("SalesMan").ToString
            ' If the stored FPay already equals the chosen payment date, the existing PayTime
            ' count is kept. Otherwise the count restarts at 1 and the new FPay is saved. For
            ' example, with a new date and two merges, PayTime ends at 3.
            If Format(CDate(DS.Tables("Stock_F").Rows(i).Item("FPay").ToString), R_Date) = Format(FPay.Value, R_Date) Then
                F_PayTime = Val(DS.Tables("Stock_F").Rows(i).Item("PayTime").ToString)
            Else
                F_PayTime = 1
                DataUpDate("Stock_F", "[PayTime] = " & F_PayTime & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [UUID] = '" & SqlText(T_UUID) & "'", tNumRec, tNoInv, 0, False)
            End If
            ' These DS tables are emptied because Collecting reuses the same names for its
            ' lookups, which test Rows.Count and read Rows(0).
            DS.Tables("Stock_G").Clear()
            DS.Tables("ACC_D").Clear()
            ' After a merge, the totals are written to the target, its Discount is reset to 0, and
            ' the list is read again. Because the merged rows were deleted, the positions shift,
            ' so the scan restarts at row 0 with the bar reset.
            If Collecting(i) Then
                DataUpDate("ACC_D", "[Maden] = " & D_Maden & ", [Daen] = " & D_Daen, " Where [UUID] = '" & SqlText(T_UUID) & "'", tNumRec, tNoInv, 0, False)
                DataUpDate("Stock_F", "[Total] = " & F_Total & ", [SolNet] = " & F_SolNet & ", [SolH] = " & F_SolH & ", [SolOther] = " & F_SolOther & ", [SolD] = " & F_SolD & ", [SolPay] = " & F_SolPay & ", [SolRet] = " & F_SolRet & ", [MVAT] = " & F_MVAT & ", [Payment] = " & F_Payment & ", [PayTime] = " & F_PayTime & ", [FPay] = '" & Format(FPay.Value, S_Date) & "', Discount = 0", " Where [UUID] = '" & SqlText(T_UUID) & "'", tNumRec, tNoInv, 0, False)
                If DatabaseType = 1 Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NoInv] = '" & SqlText(tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NoInv] = '" & SqlText(tNoInv) & "' Order By [Date], [NumB]", "Stock_F", DS)
                End If
                Cont = DS.Tables("Stock_F").Rows.Count
                Bar1.Maximum = Cont
                Bar1.Value = 0
                i = 0
            Else
                ' With nothing to merge, the scan moves on to the next row.
                Bar1.Value = Bar1.Value + 1
                i = i + 1
                System.Windows.Forms.Application.DoEvents()
            End If
        Loop
        DS.Clear()
        Close_Net()
        Me.Cursor = Cursors.Default
        ' PassGo is set True only when the whole merge pass finishes; the form load sets it False.
        PassGo = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        Me.Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = TInvoices04(77)
        Label1.Text = TInvoices04(77)
        CmdOk.Text = LCommand(37)
        CmdCancel.Text = LCommand(9)
        Bar1.Value = 0
        ' PassGo starts False, so closing the form through Cancel leaves it False.
        PassGo = False
    End Sub
End Class
