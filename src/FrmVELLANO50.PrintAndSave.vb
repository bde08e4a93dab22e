' Handles the invoice form's toolbar buttons: compacting the item grid, printing a receipt to a
' POS printer, printing a report through ClassReportE, starting a new record and saving. The
' receipt path copies the filled rows of DG1 into TDG1 and recomputes each row's price and amount
' there. It then fills the shared POS_Printer fields, which Invoice_PrintPage_Handler reads while
' drawing the page. The report path loads several tables into the shared DS dataset and picks a
' report number by CodeInv. Starting a new record may first save through S_Save, then resets the
' form through Check_For_Edit and Fill_Card.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Text.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports RestSharp
Imports System.Data.SqlTypes

Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' An ascending sort on column 3 puts rows with a blank cell there first, which the loop
        ' below depends on.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For I = 0 To DG1.RowCount - 1
            ' The loop always tests row 0 and removes it while its column-3 cell is blank,
            ' stopping at the first filled row, so every blank row is dropped whatever the counter
            ' says.
            If DG1(3, 0).Value = "" Or DG1(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        ' Fifty empty rows are appended for new entries before the totals are recomputed; with On
        ' Error Resume Next any failing step here is skipped silently.
        DG1.RowCount += 50
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim pd As New PrintDocument, I As Integer
        ' POS_Printer is shared state read by the print handler, so every field is reset or set
        ' here to keep values from an earlier receipt out of this one.
        POS_Printer.Shift = ""
        POS_Printer.QRCode = ""
        POS_Printer.SalesMan = SalesMan.Text
        POS_Printer.NoInv = "* " & Order_Rec.Shortcut2 & " *"
        POS_Printer.NumInv = "{" & NumInv.Text & "}"

        ' An empty printer name is handled further down by asking the user to choose one.
        pd.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = Format(Now, "H:mm")
        POS_Printer.PayType = ""
        POS_Printer.LNumInv = ""
        POS_Printer.Notes = Note.Text

        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""
        POS_Printer.CName = SName.Text

        ' Doubling quotes keeps the code inside the SQL literal; if no account matches, CName
        ' keeps the SName text and the other customer fields stay empty.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CVAT = ""

            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString()
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString()
            ' Non-empty phones are joined with " - ", skipping blanks: Phone1 "", Phone2 "B",
            ' Phone3 "C" gives "B - C".
            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString() <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString()
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString() <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString()
            End If
            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString() <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString()
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString() <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString()
            End If
            ' Addr1 to Addr4 are joined the same way, with blank parts skipped.
            POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString()
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString()
            End If
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString()
            End If
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString()
            End If
        End If

        With TDG1
            ' Each pass removes row 0, emptying TDG1 before the copy.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' Only DG1 rows with a non-empty column 2 are copied, all columns, in their grid
            ' order.
            For I = 0 To DG1.RowCount - 1
                If DG1(2, I).Value <> "" Then
                    .RowCount += 1
                    For A = 0 To DG1.ColumnCount - 1
                        .Item(A, .RowCount - 1).Value = DG1(A, I).Value
                    Next
                End If
            Next
        End With

        ' Empties the ACC_A table in DS once its row has been read.
        DS.Tables("ACC_A").Clear()

        ' After this assignment TempDG refers to TDG1, so the adjusted values below are written
        ' into TDG1's cells.
        TempDG = TDG1
        With TempDG
            Dim X2 As Integer = .RowCount
            I = 0
            POS_Printer.TotalAM = 0
            Do Until I > X2 - 1
                If .Item(2, I).Value <> "" Then
                    ' X is the row price from column 11 and XX the row amount from column 15.
                    Dim X As Double = Val(.Item(11, I).Value)
                    Dim XX As Double = Val(.Item(15, I).Value)
                    ' Column 10 is a percentage discount: a price of 100 with 10 gives 100 - 10 =
                    ' 90.
                    X = Math.Round(X - (X * Val(.Item(10, I).Value)) / 100, Users_Digits)
                    ' When Audit is enabled, the tax in column 12 is added only if Audit is
                    ' checked and Check(4) is set, and column 14 replaces the amount only if Audit
                    ' is checked and Check(4) is clear.
                    If Audit.Enabled = True Then
                        If Audit.Checked = True And Order_Rec.Check(4) = True Then
                            X = Math.Round(X + (X * Val(.Item(12, I).Value)) / 100, Users_Digits)
                        End If
                        If Audit.Checked = True And Order_Rec.Check(4) = False Then
                            XX = Val(.Item(14, I).Value)
                        End If
                    Else
                        If Audit.Checked = True And Order_Rec.Check(4) = True Then
                            X = Math.Round(X + (X * Val(.Item(12, I).Value)) / 100, Users_Digits)
                        ElseIf Audit.Checked = False And Order_Rec.Check(4) = False And Val(.Item(12, I).Value) <> 0 Then
                            ' When Audit is disabled and unchecked, Check(4) is clear and the rate
                            ' is nonzero, tax is stripped from the price: 90 at 15 gives 90 / 1.15
                            ' = 78.26 at two digits.
                            X = Math.Round(X / (1 + Val(.Item(12, I).Value) / 100), Users_Digits)
                        End If
                        If Order_Rec.Check(4) = False Then
                            XX = Val(.Item(14, I).Value)
                        End If
                    End If
                    .Item(11, I).Value = X
                    .Item(15, I).Value = XX

                    ' The receipt's item total sums the final amounts of the copied rows; it is
                    ' rounded once after the loop.
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + XX

                    ' A column-23 value of "X" is cleared so it does not appear on the receipt.
                    If .Item(23, I).Value = "X" Then .Item(23, I).Value = ""
                End If
                I += 1
            Loop
        End With

        POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text
        ' TotalAD is the total after the SolH discount, for example 500 - 25 = 475.
        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Order_Rec.VAT
        POS_Printer.TVAT = MVAT.Text
        POS_Printer.TAmount = SolNet.Text
        ' Payment fields are zeroed, and the extra VAT slots are cleared.
        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
        POS_Printer.Debit = 0
        POS_Printer.Pay = 0
        POS_Printer.PayE = PayE
        POS_Printer.Cash = 0

        POS_Printer.DatePrint = Now.ToShortDateString() & " " & Now.ToShortTimeString()
        POS_Printer.SumPrinter = 1
        POS_Printer.Order = False
        POS_Printer.OVAT1 = 0
        POS_Printer.OVAT2 = 0
        POS_Printer.OVAT3 = 0
        POS_Printer.TOVAT1 = ""
        POS_Printer.TOVAT2 = ""
        POS_Printer.TOVAT3 = ""

        ' With no printer configured, FrmPriceE opened with Tag 1 lets the user pick one from
        ' List1; cancelling abandons the print.
        If pd.PrinterSettings.PrinterName = "" Then
            Dim LForm As New FrmPriceE : LForm.Tag = 1
            If LForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                pd.PrinterSettings.PrinterName = LForm.List1.Text
            Else
                Exit Sub
            End If
        End If
        ' The handler is attached only for this Print call and detached afterwards, so repeated
        ' clicks never attach it twice.
        AddHandler pd.PrintPage, AddressOf Invoice_PrintPage_Handler
        pd.Print()
        RemoveHandler pd.PrintPage, AddressOf Invoice_PrintPage_Handler
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' Loads the customer, the CCode account, the lines matching the current UUID, and the
        ' whole of ACC_Y and StockAB into DS for the report.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        ' The customer's e-mail and third phone become the report's send targets, or empty values
        ' when no account matches.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString(), "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString(), "")}
        ' CodeInv picks the report: 11 gives 285, 12 and 13 give 286, 14 gives 288 and 15 gives
        ' 289; any other value prints nothing and leaves DS filled.
        If CodeInv = 11 Then
            ClassReportE.Print_Crystal(DS, 285, True)
            DS.Clear()
        ElseIf CodeInv = 12 Or CodeInv = 13 Then
            ClassReportE.Print_Crystal(DS, 286, True)
            DS.Clear()
        ElseIf CodeInv = 14 Then
            ClassReportE.Print_Crystal(DS, 288, True)
            DS.Clear()
        ElseIf CodeInv = 15 Then
            ClassReportE.Print_Crystal(DS, 289, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts True, and the form is reset only if it is still True after the optional save.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' vbAbortRetryIgnore plus vbOKCancel adds up to vbYesNoCancel, so Yes saves first, No
            ' discards the changes, and Cancel keeps the current record.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok = True Then
            ' Check_For_Edit runs before NewEdit is set and UUID is cleared, so it still sees the
            ' outgoing record's number and date.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 10, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            ' Fill_Card receives the inverse of Check(0).
            Fill_Card(Not Order_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' Passes True, where the new-record path calls S_Save with False.
        S_Save(True)
    End Sub

End Class
