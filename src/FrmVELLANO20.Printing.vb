' Builds and prints a point-of-sale bill from the form's current sale, alongside the buttons
' around it. Bill_Print loads header and customer details into the shared POS_Printer object,
' copies the filled rows of DG1 into TDG1, recalculates each row's amount and cost there, and may
' list component rows under an item. It then raises the print counter CPay, stores it on the sale
' and prints through PrintPage handlers. The other handlers read and set the same form-level state
' that Bill_Print uses (SCode, CCode, UUID, Pay, DS), and CmdPrint3 sends a filled DS to a Crystal
' report instead.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports ZXing
Imports ZXing.Common

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Cashier asks for an extra cashier copy, printed only when Order is False and
    ''' POS_Rec.Check(21) is on. Order picks the second printer and the PayTime number. CPrint is
    ''' the count of invoice copies: with 0 no invoice prints, but CPay is still raised and saved.
    ''' </summary>
    Private Sub Bill_Print(ByVal Cashier As Boolean, ByVal Order As Boolean, ByVal CPrint As Byte)
        ' A failing statement stops the bill and the error is shown to the user.
        On Error GoTo ErrBill

        Dim Tb As String = ""
        Dim a As Integer, r As Integer
        Dim PrintDoc As New PrintDocument
        POS_Printer.QRCode = QRCode
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = SalesMan.Text

        ' An order, or NCustomer = 1, goes to PrinterName2 with PayTime.Text as the number. Every
        ' other bill goes to PrinterName1 with NumInv.Text.
        If Order Or NCustomer = 1 Then
            If CodeInv = 7 Or tNumCode = 4 Then POS_Printer.NoInv = "* " & TInvoices04(58) & " *" Else POS_Printer.NoInv = "* " & TInvoices04(59) & " *"
            POS_Printer.NumInv = PayTime.Text
            PrintDoc.PrinterSettings.PrinterName = POS_Printer.PrinterName2
        Else
            If CodeInv = 7 Or tNumCode = 4 Then POS_Printer.NoInv = "* " & TInvoices04(60) & " *" Else POS_Printer.NoInv = "* " & TInvoices04(61) & " *"
            POS_Printer.NumInv = NumInv.Text
            PrintDoc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        End If

        POS_Printer.SDate = Format(SDate.Value, "dd/MM/yyyy")
        POS_Printer.STime = NumOrder.Text

        ' When PayE is none of the three values, PayType keeps whatever the previous bill left in
        ' it.
        If PayE = "Cash" Then POS_Printer.PayType = TInvoices04(62) Else If PayE = "Credit" Then POS_Printer.PayType = TInvoices04(63) Else If PayE = "Debit" Then POS_Printer.PayType = TInvoices04(64)

        POS_Printer.TPay = TPay
        POS_Printer.LNumInv = TSaleE.Text

        POS_Printer.Notes = Note.Text

        ' These are reset so that a cash-customer bill, which skips the lookup below, doesn't
        ' print the previous customer's details.
        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""

        If Customer.Text <> "" Then POS_Printer.CName = Customer.Text Else POS_Printer.CName = SName.Text

        ' CCode takes precedence and is read from ACC_B. Otherwise SCode is read from ACC_A,
        ' unless it is the cash customer, which jumps straight to PrintO with only the name set.
        If CCode <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
            Tb = "ACC_B"
        Else
            If SCode <> Users_CCashCustomer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Tb = "ACC_A"
            Else
                GoTo PrintO
            End If
        End If

        If DS.Tables(Tb).Rows.Count > 0 Then
            ' With both codes the line reads SCode & " - " & SName. With one code only that code
            ' is shown.
            If SCode <> Users_CCashCustomer And CCode <> "" Then
                POS_Printer.CCode = SCode & " - " & SName.Text
            ElseIf SCode <> Users_CCashCustomer Then
                POS_Printer.CCode = SCode
            ElseIf CCode <> "" Then
                POS_Printer.CCode = CCode
            End If

            POS_Printer.CName = DS.Tables(Tb).Rows(0)("Name").ToString

            POS_Printer.CVAT = DS.Tables(Tb).Rows(0)("Identity").ToString

            POS_Printer.CPhone = DS.Tables(Tb).Rows(0)("Phone1").ToString
            ' The three phones are joined with " - " and blank ones are skipped. For example,
            ' Phone1 "", Phone2 "111" and Phone3 "222" give "111 - 222". The addresses below
            ' follow the same rule.
            If POS_Printer.CPhone <> "" And DS.Tables(Tb).Rows(0)("Phone2").ToString <> "" Then POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables(Tb).Rows(0)("Phone2").ToString Else If POS_Printer.CPhone = "" And DS.Tables(Tb).Rows(0)("Phone2").ToString <> "" Then POS_Printer.CPhone = DS.Tables(Tb).Rows(0)("Phone2").ToString
            If POS_Printer.CPhone <> "" And DS.Tables(Tb).Rows(0)("Phone3").ToString <> "" Then POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables(Tb).Rows(0)("Phone3").ToString Else If POS_Printer.CPhone = "" And DS.Tables(Tb).Rows(0)("Phone3").ToString <> "" Then POS_Printer.CPhone = DS.Tables(Tb).Rows(0)("Phone3").ToString

            POS_Printer.CAddress = DS.Tables(Tb).Rows(0)("Addr1").ToString
            If POS_Printer.CAddress <> "" And DS.Tables(Tb).Rows(0)("Addr2").ToString <> "" Then POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Tb).Rows(0)("Addr2").ToString Else If POS_Printer.CAddress = "" And DS.Tables(Tb).Rows(0)("Addr2").ToString <> "" Then POS_Printer.CAddress = DS.Tables(Tb).Rows(0)("Addr2").ToString
            If POS_Printer.CAddress <> "" And DS.Tables(Tb).Rows(0)("Addr3").ToString <> "" Then POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Tb).Rows(0)("Addr3").ToString Else If POS_Printer.CAddress = "" And DS.Tables(Tb).Rows(0)("Addr3").ToString <> "" Then POS_Printer.CAddress = DS.Tables(Tb).Rows(0)("Addr3").ToString
            If POS_Printer.CAddress <> "" And DS.Tables(Tb).Rows(0)("Addr4").ToString <> "" Then POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Tb).Rows(0)("Addr4").ToString Else If POS_Printer.CAddress = "" And DS.Tables(Tb).Rows(0)("Addr4").ToString <> "" Then POS_Printer.CAddress = DS.Tables(Tb).Rows(0)("Addr4").ToString
        End If

        ' Emptying the table keeps this lookup's row out of the next read into the shared DS.
        DS.Tables(Tb).Clear()

PrintO:

        '< Load Tempory Table >
        With TDG1
            ' RowCount is read once when the loop starts, so removing row 0 that many times
            ' empties the grid.
            For a = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            For a = 0 To DG1.RowCount - 1
                ' Only rows with a code in column 2 are copied. Columns are copied by index, so
                ' TDG1 needs at least as many columns as DG1.
                If DG1(2, a).Value <> "" Then
                    .RowCount += 1
                    For r = 0 To DG1.ColumnCount - 1
                        .Item(r, .RowCount - 1).Value = DG1(r, a).Value
                    Next
                End If
            Next
        End With

        TempDG = TDG1
        With TempDG
            ' r is kept by hand because component rows inserted below raise the row count, which
            ' is why a While loop is used instead of For.
            r = .RowCount

            a = 0
            Dim tSubTot As Double
            Dim CostT As Double
            POS_Printer.TotalAM = 0
            ' Column 11 is the amount and column 15 the cost. The percentage in column 10 is taken
            ' off, and the one in column 12 is added or divided out. For example, with amount 100,
            ' column 10 = 10 and column 12 = 15, the subtract-then-add branch gives 90 and then
            ' 103.5.
            Do While a <= r - 1
                If .Item(2, a).Value <> "" Then
                    tSubTot = Val(.Item(11, a).Value)
                    CostT = Val(.Item(15, a).Value)
                    ' When Audit is disabled, two more cases divide column 12 out of the amount.
                    ' For example, 115 with column 12 = 15 becomes 115 / 1.15 = 100.
                    If Audit.Enabled Then
                        If Audit.Checked And Not POS_Rec.Check(22) And POS_Rec.Check(16) Then
                            tSubTot = Math.Round(tSubTot + (tSubTot * Val(.Item(12, a).Value) / 100), Users_Digits)
                        ElseIf Audit.Checked And POS_Rec.Check(22) And POS_Rec.Check(16) Then
                            tSubTot = Math.Round(tSubTot - (tSubTot * Val(.Item(10, a).Value) / 100), Users_Digits)
                            tSubTot = Math.Round(tSubTot + (tSubTot * Val(.Item(12, a).Value) / 100), Users_Digits)
                        ElseIf Val(.Item(10, a).Value) > 0 Then
                            tSubTot = Math.Round(tSubTot - (tSubTot * Val(.Item(10, a).Value) / 100), Users_Digits)
                        End If
                        ' With Audit checked and Check(16) off, the cost is taken from column 14
                        ' instead of column 15.
                        If Audit.Checked And Not POS_Rec.Check(16) Then
                            CostT = Val(.Item(14, a).Value)
                        End If
                    Else
                        If Audit.Checked And Not POS_Rec.Check(22) And POS_Rec.Check(16) Then
                            tSubTot = Math.Round(tSubTot + (tSubTot * Val(.Item(12, a).Value) / 100), Users_Digits)
                        ElseIf Audit.Checked And POS_Rec.Check(22) And POS_Rec.Check(16) Then
                            tSubTot = Math.Round(tSubTot - (tSubTot * Val(.Item(10, a).Value) / 100), Users_Digits)
                            tSubTot = Math.Round(tSubTot + (tSubTot * Val(.Item(12, a).Value) / 100), Users_Digits)
                        ElseIf Not Audit.Checked And POS_Rec.Check(22) And Not POS_Rec.Check(16) And Val(.Item(12, a).Value) <> 0 Then
                            tSubTot = Math.Round(tSubTot - (tSubTot * Val(.Item(10, a).Value) / 100), Users_Digits)
                            tSubTot = Math.Round(tSubTot / ((Val(.Item(12, a).Value) / 100) + 1), Users_Digits)
                        ElseIf Not Audit.Checked And Not POS_Rec.Check(22) And Not POS_Rec.Check(16) And Val(.Item(12, a).Value) <> 0 Then
                            tSubTot = Math.Round(tSubTot / ((Val(.Item(12, a).Value) / 100) + 1), Users_Digits)
                        ElseIf Val(.Item(10, a).Value) > 0 Then
                            tSubTot = Math.Round(tSubTot - (tSubTot * Val(.Item(10, a).Value) / 100), Users_Digits)
                        End If
                        If Not POS_Rec.Check(16) Then CostT = Val(.Item(14, a).Value)
                    End If
                    .Item(11, a).Value = tSubTot
                    .Item(15, a).Value = CostT

                    ' TotalAM adds up the cost of every filled row and is rounded once after the
                    ' loop.
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + CostT

                    ' When Check(7) is on and column 23 is "X", the mark is cleared and the
                    ' Stock_C rows linked to the item's UUID are inserted right after it. Each
                    ' inserted row carries "X", a code, a name and a quantity.
                    If POS_Rec.Check(7) And .Item(23, a).Value = "X" Then
                        If .Item(23, a).Value = "X" Then .Item(23, a).Value = ""
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, a).Value), "'", "''") & "'", "StockAB", DS)
                        ' Rows(0) of StockAB is assumed to exist. If it doesn't, the error jumps
                        ' to ErrBill and nothing prints.
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(DS.Tables("StockAB").Rows(0)("UUID").ToString, "'", "''") & "' And [NumCode] > 0", "Stock_C", DS)

                        For n As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
                            ' Both a and r move on with each insert, so the loop steps past the
                            ' inserted rows, and they are not recalculated or added to TotalAM.
                            a += 1 : r += 1
                            .Rows.Insert(a, New Object() {})
                            .Item(23, a).Value = "X"
                            .Item(2, a).Value = DS.Tables("Stock_C").Rows(n)("Code").ToString
                            .Item(3, a).Value = DS.Tables("Stock_C").Rows(n)("Name").ToString
                            .Item(8, a).Value = DS.Tables("Stock_C").Rows(n)("Qty").ToString
                        Next
                        ' This clears every table in the shared DS, not only the two read here.
                        DS.Clear()
                    Else
                        ' The "X" mark is removed from rows that are not expanded.
                        If .Item(23, a).Value = "X" Then .Item(23, a).Value = ""
                    End If

                End If
                a += 1
            Loop
            POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
            POS_Printer.Total = Total
            POS_Printer.Discount = SolH.Text
            ' TotalAD is the total after the discount in SolH. For example, Total 200 and SolH 15
            ' give 185.
            POS_Printer.TotalAD = Math.Round(Total - Val(SolH.Text), Users_Digits)
            POS_Printer.Others = SolOther.Text
            POS_Printer.VAT = POS_Rec.VAT
            POS_Printer.TVAT = MVAT.Text
            POS_Printer.TAmount = SolNet.Text
            POS_Printer.Credit = Payment
            POS_Printer.Balance = tMensure
            ' Debit is the net amount minus what was paid (SolPay).
            POS_Printer.Debit = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
            POS_Printer.Pay = Pay
            POS_Printer.PayE = PayE

            POS_Printer.Cash = tColor

            POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString

            ' CPay goes up on every call, orders included, but it is written to Stock_F only for a
            ' non-order sale that has a UUID.
            CPay += 1
            POS_Printer.SumPrinter = CPay

            POS_Printer.Order = Order

            ' The three other tax amounts are taken out of the VAT figure. For example, MVAT 30
            ' with OMVAT1 = 5 prints 25.
            POS_Printer.TVAT = Math.Round(Val(POS_Printer.TVAT) - OMVAT1 - OMVAT2 - OMVAT3, Users_Digits)
            POS_Printer.TOVAT1 = POS_Rec.OtherTAX1
            POS_Printer.OVAT1 = OMVAT1
            POS_Printer.TOVAT2 = POS_Rec.OtherTAX2
            POS_Printer.OVAT2 = OMVAT2
            POS_Printer.TOVAT3 = POS_Rec.OtherTAX3
            POS_Printer.OVAT3 = OMVAT3

            If UUID <> "" And Order = False Then UpDateData("Stock_F", "[CPay] = " & CPay, " Where [UUID] = '" & Replace(UUID, "'", "''") & "'")

            ' With no printer name set, FrmPriceE with Tag 1 lets the user pick one from List1.
            ' Cancelling exits without printing, after CPay has already been raised and stored.
            If PrintDoc.PrinterSettings.PrinterName = "" Then
                Dim Frm As New FrmPriceE
                Frm.Tag = 1
                If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then PrintDoc.PrinterSettings.PrinterName = Frm.List1.Text Else Frm.Dispose() : Exit Sub
                Frm.Dispose()
            End If

            If Cashier And Not Order And POS_Rec.Check(21) Then
                ' Each handler is added just before its Print and removed right after, so every
                ' job has exactly one handler. Leaving it attached would make the invoice jobs
                ' also run the cashier layout.
                AddHandler PrintDoc.PrintPage, AddressOf Cashier_PrintPage_Handler
                PrintDoc.Print()
                RemoveHandler PrintDoc.PrintPage, AddressOf Cashier_PrintPage_Handler
            End If

            For a = 1 To CPrint
                AddHandler PrintDoc.PrintPage, AddressOf Invoice_PrintPage_Handler
                PrintDoc.Print()
                RemoveHandler PrintDoc.PrintPage, AddressOf Invoice_PrintPage_Handler
            Next
        End With
        Exit Sub

ErrBill:
        ' The statements before the failing one have already run, so fields already set on
        ' POS_Printer and the stored CPay are kept.
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdPrint1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint1.Click
        ' SolD is passed as the cash amount, the balance is zero, and one invoice copy prints with
        ' no cashier copy.
        tColor = SolD
        tMensure = 0
        Bill_Print(False, False, 1)
        BBarCode.Focus()
    End Sub

    Private Sub CmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCalc.Click
        Calculator.ShowDialog(Me)
    End Sub

    Private Sub CmdRound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRound.Click
        ' The net is Total plus VAT minus the discount, plus SolOther when Check(30) is on.
        If POS_Rec.Check(30) Then SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) Else SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
        ' Pay is the gap to the nearest multiple of Rounder. For example, with net 47.30 and
        ' Rounder 0.5, 94.6 rounds to 95, which gives 47.5 and Pay = 0.2. Math.Round uses banker's
        ' rounding, so 94.5 would become 94.
        If Val(POS_Rec.Rounder) > 0 Then Pay = Math.Round(Math.Round(Val(SolNet.Text) / Val(POS_Rec.Rounder)) * Val(POS_Rec.Rounder) - Val(SolNet.Text), Users_Digits)
        ' When Rounder is 0 or less, Pay keeps its earlier value and is still added here.
        If POS_Rec.Check(30) Then SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits) Else SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
    End Sub

    Private Sub CmdCashDrawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCashDrawer.Click
        OpenCashdrawer()
    End Sub

    Private Sub CmdCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCustomer.Click
        ' The picker runs only with permission 51. A dialog result of 1 (OK) or 6 (Yes) accepts
        ' the selected row, whose column 1 becomes SCode and column 2 the name.
        If Users_EmpChk(51) Then
            Dim Frm As New FrmALE02
            tCode = "" : tName = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
                SName.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
                ' The ACC_A record then refreshes the name, sales type, discount and salesman
                ' (only when KindR isn't blank). Rased and SRasedE go into the tooltip only with
                ' permission 56.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
                    Discount = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                    If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                    If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                End If
                DS.Tables("ACC_A").Clear()
                ToolTip1.SetToolTip(Label5, Label5.Tag)
            End If
            Frm.Dispose()
        End If
    End Sub

    Private Sub CmdPrint3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint3.Click
        ' With Resume Next, a failing statement, such as reading Rows(0) of a table with no rows,
        ' is skipped and the rest still runs.
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        ' Create_BarCode receives the sale's header values and totals together with QRCode.
        Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "dd/MM/yyyy"), NumOrder.Text, NumInv.Text, SolNet.Text, Total, POS_Rec.VAT, MVAT.Text, True, True, QRCode)

        ' Contact details come from ACC_B when CCode is set, and each blank one falls back to
        ' ACC_A.
        EmailTo = "" : NumbersTo = {""}
        If CCode <> "" Then
            EmailTo = DS.Tables("ACC_B").Rows(0)("Addr5").ToString
            NumbersTo = {DS.Tables("ACC_B").Rows(0)("Phone3").ToString}
        End If

        If EmailTo = "" Then EmailTo = DS.Tables("ACC_A").Rows(0)("EMail").ToString
        If NumbersTo(0) = "" Then NumbersTo = {DS.Tables("ACC_A").Rows(0)("Phone3").ToString}
        ' The report gets DS holding the five tables read above, and DS is cleared afterwards so
        ' the next use starts empty.
        ClassReportE.Print_Crystal(DS, 276, True)
        DS.Clear()
    End Sub

End Class
