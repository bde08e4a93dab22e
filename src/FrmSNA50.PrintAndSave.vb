' A partial form class that prepares an invoice grid and sends it to printers or reports.
' CmdRef_Click tidies grid DG1 and recalculates. CmdBillPrint_Click fills the shared POS_Printer
' fields from the form's controls and the ACC_A account row. It then copies the filled DG1 rows
' into TDG1, adjusts each row's price and amount for discount and tax, and prints through a
' PrintDocument. CmdPrint_Click loads several tables into the shared dataset DS and picks a report
' number from CodeInv. CmdNew_Click can save before it resets to a new record, and CmdSave_Click
' saves directly.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim X As Integer

        ' Sorting ascending on column 3 puts the rows with empty values there at the top. The loop
        ' then removes row 0 until a filled value reaches the top, and the fixed bound stops it
        ' after at most the starting row count.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For X = 0 To DG1.RowCount - 1 Step 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        ' Adds 50 blank rows for entry after the empty rows have been stripped.
        DG1.RowCount += 50

        ' Runs after the rows are rearranged so that totals and the changed state follow the new
        ' grid.
        Call SumNumbers(1, False)
        Call SomethingChanged()
    End Sub

    Private Sub CmdBillPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim Rows, I, Cols As Integer
        Dim Printer As New Printing.PrintDocument

        ' POS_Printer lives outside this method, so each field is reset here; values from an
        ' earlier print would otherwise appear on this bill.
        POS_Printer.Shift = ""
        POS_Printer.QRCode = ""
        POS_Printer.SalesMan = SalesMan.Text
        POS_Printer.NoInv = "* " & Order_Rec.Shortcut1 & " *"
        POS_Printer.NumInv = "{" & NumInv.Text & "}"

        Printer.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = Format(Now, "H:mm")
        POS_Printer.PayType = ""
        POS_Printer.LNumInv = ""

        POS_Printer.Notes = Note.Text
        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""


        ' The form's name is the default and is replaced only when an ACC_A row matches SCode.
        POS_Printer.CName = SName.Text

        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CVAT = ""
            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
            ' Non-empty phones are joined with " - ". For example, Phone1 "", Phone2 "111" and
            ' Phone3 "222" give "111 - 222".
            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString <> "" Then
                POS_Printer.CPhone &= " - " & DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
            End If
            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString <> "" Then
                POS_Printer.CPhone &= " - " & DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
            End If

            ' Addr1 to Addr4 are joined by the same rule as the phones, and empty parts are
            ' skipped.
            POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString <> "" Then
                POS_Printer.CAddress &= " - " & DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
            End If
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString <> "" Then
                POS_Printer.CAddress &= " - " & DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
            End If
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString <> "" Then
                POS_Printer.CAddress &= " - " & DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
            End If
        End If
        With TDG1
            ' Removing row 0 RowCount times empties TDG1 before it is refilled.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            ' Only rows with a value in column 2 are copied, each with all of DG1's columns.
            For Rows = 0 To DG1.RowCount - 1
                If DG1.Item(2, Rows).Value <> "" Then
                    .RowCount += 1
                    For Cols = 0 To DG1.ColumnCount - 1
                        .Item(Cols, .RowCount - 1).Value = DG1.Item(Cols, Rows).Value
                    Next
                End If
            Next
        End With
        ' Clears the ACC_A table in the shared DS so the lookup rows do not stay behind after this
        ' print.
        DS.Tables("ACC_A").Clear()

        ' TempDG refers to the same grid object as TDG1, so the edits below change TDG1's cells.
        TempDG = TDG1
        With TempDG
            Rows = .RowCount
            I = 0
            POS_Printer.TotalAM = 0
            While I <= Rows - 1
                If .Item(2, I).Value <> "" Then
                    Dim ADD As Double = Val(.Item(11, I).Value)
                    Dim AM As Double = Val(.Item(15, I).Value)

                    ' Takes off the column 10 discount percent and rounds to Users_Digits. For
                    ' example, 100 with 10 gives 90.
                    ADD = Math.Round(ADD - (ADD * Val(.Item(10, I).Value) / 100), Users_Digits)
                    If Audit.Enabled = True Then
                        ' With Audit enabled, checked and Check(4) set, the column 12 percent is
                        ' added. For example, 90 with 15 gives 103.5.
                        If Audit.Checked = True And Order_Rec.Check(4) = True Then
                            ADD = Math.Round(ADD + (ADD * Val(.Item(12, I).Value) / 100), Users_Digits)
                        End If
                        If Audit.Checked = True And Order_Rec.Check(4) = False Then
                            ' With Audit enabled and checked but Check(4) not set, the amount
                            ' comes from column 14 instead of column 15.
                            AM = Val(.Item(14, I).Value)
                        End If
                    Else
                        If Audit.Checked = True And Order_Rec.Check(4) = True Then
                            ADD = Math.Round(ADD + (ADD * Val(.Item(12, I).Value) / 100), Users_Digits)
                        ElseIf Audit.Checked = False And Order_Rec.Check(4) = False And Val(.Item(12, I).Value) <> 0 Then
                            ADD = Math.Round(ADD / (1 + (Val(.Item(12, I).Value) / 100)), Users_Digits)
                        End If
                        If Order_Rec.Check(4) = False Then
                            AM = Val(.Item(14, I).Value)
                        End If
                    End If

                    .Item(11, I).Value = ADD
                    .Item(15, I).Value = AM
                    ' The adjusted amounts are summed into TotalAM, which is rounded once after
                    ' the loop.
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + AM
                    ' A value of "X" in column 23 is blanked so it does not print.
                    If .Item(23, I).Value = "X" Then .Item(23, I).Value = ""
                End If
                I += 1
            End While
        End With

        POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)

        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text
        ' Shows the total less the discount, rounded to Users_Digits.
        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Order_Rec.VAT
        POS_Printer.TVAT = MVAT.Text
        POS_Printer.TAmount = SolNet.Text
        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
        POS_Printer.Debit = 0
        POS_Printer.Pay = 0

        POS_Printer.PayE = PayE

        POS_Printer.Cash = 0
        POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString
        POS_Printer.SumPrinter = 1

        POS_Printer.Order = False
        POS_Printer.OVAT1 = 0
        POS_Printer.OVAT2 = 0
        POS_Printer.OVAT3 = 0
        POS_Printer.TOVAT1 = ""
        POS_Printer.TOVAT2 = ""
        POS_Printer.TOVAT3 = ""

        ' With no printer name set, FrmPriceA asks for one. If that dialog is cancelled, nothing
        ' prints, but TDG1 and POS_Printer have already been changed.
        If Printer.PrinterSettings.PrinterName = "" Then
            Dim frm2 As New FrmPriceA
            frm2.Tag = 1
            If frm2.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Printer.PrinterSettings.PrinterName = frm2.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The page handler is attached only around this Print call and detached afterwards.
        AddHandler Printer.PrintPage, AddressOf Invoice_PrintPage_Handler
        Printer.Print()

        RemoveHandler Printer.PrintPage, AddressOf Invoice_PrintPage_Handler

    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)

        ' UUID selects the current record's rows. When UUID is empty, this lookup matches no rows
        ' for a real record.
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" + Replace(UUID, "'", "''") + "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' If ACC_A has no rows, EmailTo and NumbersTo are left empty.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString, "")
        ' NumbersTo is a one-element array holding the account's Phone3.
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString, "")}

        ' CodeInv chooses the report: 11 gives 85, 12 or 13 give 86, 14 gives 88 and 15 gives 89.
        ' Any other value prints nothing and leaves DS filled.
        If CodeInv = 11 Then
            ClassReportA.Print_Crystal(DS, 85, True)
            DS.Clear()
        ElseIf CodeInv = 12 Or CodeInv = 13 Then
            ClassReportA.Print_Crystal(DS, 86, True)
            DS.Clear()
        ElseIf CodeInv = 14 Then
            ClassReportA.Print_Crystal(DS, 88, True)
            DS.Clear()
        ElseIf CodeInv = 15 Then
            ClassReportA.Print_Crystal(DS, 89, True)
            DS.Clear()
        End If

    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is set True here and tested after the optional save, so the reset runs only while it
        ' is still True.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' Yes saves first, No skips saving and Cancel leaves at once. The prompt appears only
            ' when saving is enabled and Users_Check(0) allows it.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' The wait cursor set above is put back to default at the end of the method.
            If T_NumRec = vbYes Then Call S_Save(False)
        End If
        If Ok = True Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
            NewEdit = True
            ' Clearing UUID separates the new record from the previous one in later lookups such
            ' as CmdPrint's Stock_F_G query.
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Order_Rec.Check(0))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Passes True, whereas CmdNew_Click calls S_Save with False.
        S_Save(True)
    End Sub

End Class
