' Builds and prints sale receipts and customer reports from the sale form. Bill_Print fills the
' shared POS_Printer object with header, customer and total fields taken from form controls and
' database lookups. It copies the filled grid lines into TDG1, recalculates each line amount under
' the audit and tax settings, and expands marked items into their component lines. It then prints
' through PrintPage handlers. CmdRound sets the rounding adjustment Pay, which Bill_Print later
' passes to the printer object, and CmdCustomer sets the SCode and SName that the customer lookup
' in Bill_Print uses.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

#Region "Definitions"

#End Region

#Region "Print"

    ''' <summary>
    ''' Order, or NCustomer = 1, gives the order layout, numbered from PayTime and sent to
    ''' PrinterName2. Otherwise the invoice layout is numbered from NumInv and sent to PrinterName1.
    ''' CPrint is the number of invoice copies, so 0 prints none. Cashier adds one cashier copy, but
    ''' only for a non-order bill when POS_Rec.Check(21) is set.
    ''' </summary>
    Private Sub Bill_Print(ByVal Cashier As Boolean, ByVal Order As Boolean, ByVal CPrint As Byte)

        ' A failing statement stops the bill and the error is shown to the user.
        On Error GoTo ErrBill

        Dim Dtype As String = ""
        Dim i, X, Rw As Integer

        Dim Doc As Printing.PrintDocument = New Printing.PrintDocument

        POS_Printer.QRCode = QRCode
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = SalesMan.Text

        If Order = True Or NCustomer = 1 Then
            ' CodeInv = 7 or tNumCode = 4 selects the other title of each title pair.
            If CodeInv = 7 Or tNumCode = 4 Then
                POS_Printer.NoInv = "* " & TInvoices04(58) & " *"
            Else
                POS_Printer.NoInv = "* " & TInvoices04(59) & " *"
            End If
            POS_Printer.NumInv = PayTime.Text
            Doc.PrinterSettings.PrinterName = POS_Printer.PrinterName2
        Else
            If CodeInv = 7 Or tNumCode = 4 Then
                POS_Printer.NoInv = "* " & TInvoices04(60) & " *"
            Else
                POS_Printer.NoInv = "* " & TInvoices04(61) & " *"
            End If
            POS_Printer.NumInv = NumInv.Text
            Doc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        End If

        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = NumOrder.Text

        ' A PayE value other than these three leaves PayType as it already was.
        If PayE = "Cash" Then
            POS_Printer.PayType = TInvoices04(62)
        ElseIf PayE = "Credit" Then
            POS_Printer.PayType = TInvoices04(63)
        ElseIf PayE = "Debit" Then
            POS_Printer.PayType = TInvoices04(64)
        End If

        POS_Printer.TPay = TPay
        POS_Printer.LNumInv = TSaleE.Text

        POS_Printer.Notes = Note.Text

        ' Contact fields are reset so that a failed or skipped lookup does not print the previous
        ' bill's details.
        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""

        If Customer.Text <> "" Then
            POS_Printer.CName = Customer.Text
        Else
            POS_Printer.CName = SName.Text
        End If

        ' A card code (ACC_B) takes precedence over the sale account (ACC_A). The cash customer
        ' with no card code jumps to X1, which skips both the lookup and the table clear, because
        ' Dtype is still empty there.
        If CCode <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
            Dtype = "ACC_B"
        Else
            If SCode = Users_CCashCustomer Then GoTo X1 Else Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            Dtype = "ACC_A"
        End If

        If DS.Tables(Dtype).Rows.Count > 0 Then
            ' With both codes the printed code is "SCode - SName". A non-cash account alone prints
            ' SCode, and the cash customer with a card prints CCode.
            If SCode <> Users_CCashCustomer And CCode <> "" Then
                POS_Printer.CCode = SCode & " - " & SName.Text
            Else
                If SCode <> Users_CCashCustomer Then
                    POS_Printer.CCode = SCode
                Else
                    If CCode <> "" Then
                        POS_Printer.CCode = CCode
                    End If
                End If
            End If
            POS_Printer.CName = DS.Tables(Dtype).Rows(0).Item("Name").ToString
            POS_Printer.CVAT = DS.Tables(Dtype).Rows(0).Item("Identity").ToString

            ' Phones are joined with " - ", and blank parts are skipped without leaving a stray
            ' separator. For example, Phone1 "", Phone2 "B" and Phone3 "C" give "B - C".
            POS_Printer.CPhone = DS.Tables(Dtype).Rows(0).Item("Phone1").ToString
            If POS_Printer.CPhone <> "" And DS.Tables(Dtype).Rows(0).Item("Phone2").ToString <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables(Dtype).Rows(0).Item("Phone2").ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables(Dtype).Rows(0).Item("Phone2").ToString <> "" Then
                POS_Printer.CPhone = DS.Tables(Dtype).Rows(0).Item("Phone2").ToString
            End If
            If POS_Printer.CPhone <> "" And DS.Tables(Dtype).Rows(0).Item("Phone3").ToString <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables(Dtype).Rows(0).Item("Phone3").ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables(Dtype).Rows(0).Item("Phone3").ToString <> "" Then
                POS_Printer.CPhone = DS.Tables(Dtype).Rows(0).Item("Phone3").ToString
            End If

            ' The four address lines are joined by the same rule as the phones.
            POS_Printer.CAddress = DS.Tables(Dtype).Rows(0).Item("Addr1").ToString
            If POS_Printer.CAddress <> "" And DS.Tables(Dtype).Rows(0).Item("Addr2").ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Dtype).Rows(0).Item("Addr2").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables(Dtype).Rows(0).Item("Addr2").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables(Dtype).Rows(0).Item("Addr2").ToString
            End If

            If POS_Printer.CAddress <> "" And DS.Tables(Dtype).Rows(0).Item("Addr3").ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Dtype).Rows(0).Item("Addr3").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables(Dtype).Rows(0).Item("Addr3").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables(Dtype).Rows(0).Item("Addr3").ToString
            End If

            If POS_Printer.CAddress <> "" And DS.Tables(Dtype).Rows(0).Item("Addr4").ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables(Dtype).Rows(0).Item("Addr4").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables(Dtype).Rows(0).Item("Addr4").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables(Dtype).Rows(0).Item("Addr4").ToString
            End If

        End If
        ' The lookup table is emptied so that the next Read_To_DataSet into DS starts without
        ' stale rows.
        DS.Tables(Dtype).Clear()

' TDG1 is emptied by removing row 0 once per existing row. Then every DG1 row with a value in
' column 2 is copied across, one column at a time.
X1:     With TDG1
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            For i = 0 To DG1.RowCount - 1
                If DG1.Item(2, i).Value <> "" Then
                    .RowCount += 1
                    For X = 0 To DG1.ColumnCount - 1
                        .Item(X, .RowCount - 1).Value = DG1.Item(X, i).Value
                    Next
                End If
            Next
        End With

        TempDG = TDG1

        With TempDG
            Rw = .RowCount
            i = 0

            POS_Printer.TotalAM = 0
            ' A Do loop is used because inserting component rows below advances both i and Rw
            ' while the loop is running.
            Do While Not i > (Rw - 1)
                If .Item(2, i).Value <> "" Then
                    Dim tAMT As Double = Val(.Item(11, i).Value)
                    Dim tNAMT As Double = Val(.Item(15, i).Value)

                    ' With Audit enabled, the amount in column 11 is raised by the column 12
                    ' percentage or lowered by the column 10 percentage. For example, Audit
                    ' checked with Check(22) and Check(16) set turns 100 with 10 and 15 into 90,
                    ' and then into 103.5.
                    If Audit.Enabled = True Then
                        If Audit.Checked = True And POS_Rec.Check(22) = False And POS_Rec.Check(16) = True Then
                            tAMT = Math.Round(tAMT + ((tAMT * Val(.Item(12, i).Value)) / 100), Users_Digits)
                        ElseIf Audit.Checked = True And POS_Rec.Check(22) = True And POS_Rec.Check(16) = True Then
                            tAMT = Math.Round(tAMT - ((tAMT * Val(.Item(10, i).Value)) / 100), Users_Digits)
                            tAMT = Math.Round(tAMT + ((tAMT * Val(.Item(12, i).Value)) / 100), Users_Digits)
                        Else
                            If Val(.Item(10, i).Value) > 0 Then
                                tAMT = Math.Round(tAMT - ((tAMT * Val(.Item(10, i).Value)) / 100), Users_Digits)
                            End If
                        End If
                        If Audit.Checked = True And POS_Rec.Check(16) = False Then
                            tNAMT = Val(.Item(14, i).Value)
                        End If
                    Else
                        ' Audit disabled allows two more cases. When Audit is unchecked, Check(16)
                        ' is off and column 12 is non-zero, the column 12 percentage is backed out
                        ' by division, so 115 with 15 gives 100, after first removing the column
                        ' 10 percentage if Check(22) is set.
                        If Audit.Checked = True And POS_Rec.Check(22) = False And POS_Rec.Check(16) = True Then
                            tAMT = Math.Round(tAMT + ((tAMT * Val(.Item(12, i).Value)) / 100), Users_Digits)
                        ElseIf Audit.Checked = True And POS_Rec.Check(22) = True And POS_Rec.Check(16) = True Then
                            tAMT = Math.Round(tAMT - ((tAMT * Val(.Item(10, i).Value)) / 100), Users_Digits)
                            tAMT = Math.Round(tAMT + ((tAMT * Val(.Item(12, i).Value)) / 100), Users_Digits)
                        ElseIf Audit.Checked = False And POS_Rec.Check(22) = True And POS_Rec.Check(16) = False And Val(.Item(12, i).Value) <> 0 Then
                            tAMT = Math.Round(tAMT - ((tAMT * Val(.Item(10, i).Value)) / 100), Users_Digits)
                            tAMT = Math.Round(tAMT / (1 + (Val(.Item(12, i).Value) / 100)), Users_Digits)
                        ElseIf Audit.Checked = False And POS_Rec.Check(22) = False And POS_Rec.Check(16) = False And Val(.Item(12, i).Value) <> 0 Then
                            tAMT = Math.Round(tAMT / (1 + (Val(.Item(12, i).Value) / 100)), Users_Digits)
                        Else
                            If Val(.Item(10, i).Value) > 0 Then
                                tAMT = Math.Round(tAMT - ((tAMT * Val(.Item(10, i).Value)) / 100), Users_Digits)
                            End If
                        End If
                        ' When Check(16) is off, the net amount is taken from column 14 instead of
                        ' column 15.
                        If POS_Rec.Check(16) = False Then
                            tNAMT = Val(.Item(14, i).Value)
                        End If
                    End If
                    .Item(11, i).Value = tAMT
                    .Item(15, i).Value = tNAMT
                    ' TotalAM collects the net amount of each recalculated line. It is rounded
                    ' only after the loop ends.
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + tNAMT

                    ' When Check(7) is set, an item flagged "X" in column 23 loses its flag. Its
                    ' component rows (Stock_C rows linked by the item's UUID, with NumCode above
                    ' 0) are then inserted directly below it, each with code, name, quantity and
                    ' the "X" flag. A missing StockAB row raises an error and goes to ErrBill.
                    If POS_Rec.Check(7) = True And .Item(23, i).Value = "X" Then
                        If .Item(23, i).Value = "X" Then .Item(23, i).Value = ""
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, i).Value, "'", "''") & "'", "StockAB", DS)
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(DS.Tables("StockAB").Rows(0).Item("UUID").ToString, "'", "''") & "' And [NumCode] > 0", "Stock_C", DS)
                        For X = 0 To DS.Tables("Stock_C").Rows.Count - 1
                            ' i moves onto each inserted row, and the i + 1 at the loop end then
                            ' steps past them. Component rows are therefore never recalculated and
                            ' keep their "X".
                            i = i + 1
                            Rw = Rw + 1
                            .Rows.Insert(i)
                            .Item(23, i).Value = "X"
                            .Item(2, i).Value = DS.Tables("Stock_C").Rows(X).Item("Code").ToString
                            .Item(3, i).Value = DS.Tables("Stock_C").Rows(X).Item("Name").ToString
                            .Item(8, i).Value = DS.Tables("Stock_C").Rows(X).Item("Qty").ToString
                        Next
                        ' Clears every table in DS, including both lookup tables.
                        DS.Clear()
                    ' Without Check(7), the "X" flag is simply cleared.
                    ElseIf .Item(23, i).Value = "X" Then
                        .Item(23, i).Value = ""
                    End If
                End If
                i = i + 1
            Loop
        End With

        POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
        POS_Printer.Total = Total

        POS_Printer.Discount = SolH.Text
        ' TotalAD is the total less the discount in SolH, rounded to Users_Digits.
        POS_Printer.TotalAD = Math.Round(Total - Val(SolH.Text), Users_Digits)

        POS_Printer.Others = SolOther.Text

        POS_Printer.VAT = POS_Rec.VAT
        POS_Printer.TVAT = MVAT.Text
        POS_Printer.TAmount = SolNet.Text
        POS_Printer.Credit = Payment
        POS_Printer.Balance = tMensure
        ' Debit is what remains unpaid. For example, a net of 50 with SolPay 30 gives 20.
        POS_Printer.Debit = Math.Round((Val(SolNet.Text) - SolPay), Users_Digits)
        POS_Printer.Pay = Pay
        POS_Printer.PayE = PayE
        POS_Printer.Cash = tColor
        POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString
        ' CPay counts the prints of this bill. For a saved non-order bill it is written back to
        ' Stock_F before printing, so it is stored even if the printer choice below is cancelled.
        CPay = CPay + 1
        POS_Printer.SumPrinter = CPay

        POS_Printer.Order = Order

        ' The three other taxes are taken out of the printed VAT so that they can be shown on
        ' their own. For example, MVAT 20 with OMVAT1 2, OMVAT2 1 and OMVAT3 0 prints 17.
        POS_Printer.TVAT = Math.Round((Val(POS_Printer.TVAT) - OMVAT1 - OMVAT2 - OMVAT3), Users_Digits)

        POS_Printer.TOVAT1 = POS_Rec.OtherTAX1
        POS_Printer.OVAT1 = OMVAT1
        POS_Printer.TOVAT2 = POS_Rec.OtherTAX2
        POS_Printer.OVAT2 = OMVAT2
        POS_Printer.TOVAT3 = POS_Rec.OtherTAX3
        POS_Printer.OVAT3 = OMVAT3

        If UUID <> "" And Order = False Then
            UpDateData("Stock_F", "[CPay] = " & CPay, " Where [UUID] = '" & Replace(UUID, "'", "''") & "'")
        End If

        ' With no printer configured, the user picks one in FrmPriceA opened with Tag 1.
        ' Cancelling ends the routine without printing.
        If Doc.PrinterSettings.PrinterName = "" Then
            Dim FRM As FrmPriceA
            FRM = New FrmPriceA
            FRM.Tag = 1
            If FRM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Doc.PrinterSettings.PrinterName = FRM.List1.Text
                FRM.Dispose()
            Else
                FRM.Dispose()
                Exit Sub
            End If
        End If

        ' Each handler is attached only for its own Print call and then removed. This way each
        ' page event reaches exactly one handler, and the invoice loop does not pile up duplicate
        ' handlers.
        If Cashier = True And Order = False And POS_Rec.Check(21) = True Then
            AddHandler Doc.PrintPage, AddressOf Cashier_PrintPage_Handler
            Doc.Print()
            RemoveHandler Doc.PrintPage, AddressOf Cashier_PrintPage_Handler
        End If

        For i = 1 To CPrint
            AddHandler Doc.PrintPage, AddressOf Invoice_PrintPage_Handler
            Doc.Print()
            RemoveHandler Doc.PrintPage, AddressOf Invoice_PrintPage_Handler
        Next i
        Exit Sub

ErrBill:
        ' Any failure in the routine lands here, shows the error text and ends the routine. Copies
        ' already sent are not undone.
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

    End Sub

    Private Sub CmdPrint1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint1.Click
        ' SolD is passed on as the printed Cash value and tMensure as a zero Balance. One invoice
        ' copy is printed with no cashier copy, and focus then returns to the barcode entry.
        tColor = SolD : tMensure = 0
        Call Bill_Print(False, False, 1)
        BBarCode.Focus()
    End Sub

    Private Sub CmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCalc.Click
        Calculator.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Check(30) decides whether SolOther is part of the net. Pay becomes the step needed to reach
    ''' the nearest multiple of Rounder. For example, a net of 47.3 with Rounder 5 gives 47.3 / 5 =
    ''' 9.46, which rounds to 9, so 45 - 47.3 = -2.3 and the net becomes 45. Math.Round sends exact
    ''' halves to the even neighbour. When Rounder is not above 0, Pay keeps its earlier value and
    ''' is still added.
    ''' </summary>
    Private Sub CmdRound_Click(sender As Object, e As EventArgs) Handles CmdRound.Click
        If POS_Rec.Check(30) = True Then
            SolNet.Text = Math.Round((Total + Val(MVAT.Text)) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round((Total + Val(MVAT.Text)) - Val(SolH.Text), Users_Digits)
        End If
        If Val(POS_Rec.Rounder) > 0 Then Pay = Math.Round(Math.Round(Val(SolNet.Text) / Val(POS_Rec.Rounder)) * Val(POS_Rec.Rounder) - Val(SolNet.Text), Users_Digits)

        If POS_Rec.Check(30) = True Then
            SolNet.Text = Math.Round((Total + Val(MVAT.Text)) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
        Else
            SolNet.Text = Math.Round((Total + Val(MVAT.Text)) - Val(SolH.Text) + Val(Pay), Users_Digits)
        End If
    End Sub

    Private Sub CmdCashDrawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCashDrawer.Click
        Call OpenCashdrawer()
    End Sub

    Private Sub CmdCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCustomer.Click
        ' The picker is offered only when Users_EmpChk(51) is set. A dialog result of 1 or 6
        ' accepts the selected row.
        If Users_EmpChk(51) = True Then
            Dim FRM As FrmALA02
            FRM = New FrmALA02
            tCode = "" : tName = ""
            i = FRM.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode = FRM.DG.Item(1, FRM.DG.CurrentRow.Index).Value
                SName.Text = FRM.DG.Item(2, FRM.DG.CurrentRow.Index).Value
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                ' Label5 and its tag are reset first so that a customer with no ACC_A row does not
                ' keep the previous customer's identity or tooltip.
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
                    ' The account's sale type, discount and, when it is not blank, its salesman
                    ' replace the form values. The Rased and SRased tooltip appears only when
                    ' Users_EmpChk(56) is set.
                    Discount = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                    If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                    If Users_EmpChk(56) = True Then
                        Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                    End If
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                End If
                DS.Tables("ACC_A").Clear()
                ToolTip1.SetToolTip(Label5, Label5.Tag)
            End If
            FRM.Dispose()
        End If
    End Sub

    Private Sub CmdPrint3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint3.Click

        ' Missing rows raise errors that are skipped, so a contact value with no row stays empty.
        On Error Resume Next

        ' Loads the account, card, bill detail and stock tables into DS for report 76. All of DS
        ' is cleared again after the report is printed.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' The QR data is built from the seller title, the VAT number, the date, the order and
        ' invoice numbers, the net, the total and the VAT amounts.
        Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "yyyy/MM/dd"), NumOrder.Text, NumInv.Text, SolNet.Text,
                       Total, POS_Rec.VAT, MVAT.Text, True, True, QRCode)

        ' The email address and phone number come from the card record when there is one. Each is
        ' then filled from the ACC_A account only if it is still empty.
        EmailTo = "" : NumbersTo = {""}
        If CCode <> "" Then
            EmailTo = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            NumbersTo = {DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString}
        End If

        If EmailTo = "" Then EmailTo = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
        If NumbersTo(0) = "" Then NumbersTo = {DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString}

        Call ClassReportA.Print_Crystal(DS, 76, True)

        DS.Clear()

    End Sub

#End Region

End Class
