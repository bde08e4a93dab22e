' Handles the invoice form's toolbar buttons and shortcut keys. It fills the shared POS_Printer
' fields and prints a receipt through a PrintDocument, prints a report from several tables loaded
' into DS, saves or discards pending edits before starting a new invoice or closing, and exports
' or uploads the current invoice. Most handlers copy UUID, NumInv.Text and NoInv into shared
' variables (T_UUID, tTPay, tNoInv) before showing a dialog, then read any results back after it
' closes. DS is filled by Read_To_DataSet and cleared after each use. The Ok flag carries the
' outcome of S_Save or a dialog into the next step.
Imports System.Drawing.Printing

Partial Public Class FrmSNA11
    Inherits Form

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        ' Because of On Error Resume Next, any failing statement is skipped and the handler
        ' carries on, so a partly filled receipt can still be printed.
        On Error Resume Next
        Dim Printer, Ci As Integer, Printname As New PrintDocument

        POS_Printer.Shift = ""
        POS_Printer.QRCode = QRCode.Text
        POS_Printer.SalesMan = SalesMan.Text

        ' Only CodeInv = 1 takes entry 68 of TInvoices01; every other value takes entry 72. The
        ' chosen text is printed between asterisks.
        If CodeInv = 1 Then
            POS_Printer.NoInv = "* " & TInvoices01(68) & " *"
        Else
            POS_Printer.NoInv = "* " & TInvoices01(72) & " *"
        End If

        POS_Printer.NumInv = NumInv.Text
        Printname.PrinterSettings.PrinterName = POS_Printer.PrinterName1

        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = DateTime.Now.ToString("HH:mm:ss")
        POS_Printer.PayType = ""
        POS_Printer.LNumInv = ""
        POS_Printer.Notes = Note.Text

        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""

        POS_Printer.CName = SName.Text

        ' Doubling single quotes keeps a quote typed in SCode inside the SQL string literal. If no
        ' row is found, the customer fields stay empty and CName keeps SName.Text.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0)!Code.ToString
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0)!Name.ToString
            POS_Printer.CVAT = DS.Tables("ACC_A").Rows(0)!Identity.ToString
            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)!Phone1.ToString

            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0)!Phone2.ToString <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables("ACC_A").Rows(0)!Phone2.ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0)!Phone2.ToString <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)!Phone2.ToString
            End If

            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0)!Phone3.ToString <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone & " - " & DS.Tables("ACC_A").Rows(0)!Phone3.ToString
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0)!Phone3.ToString <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)!Phone3.ToString
            End If

            POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)!Addr1.ToString
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)!Addr2.ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0)!Addr2.ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)!Addr2.ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)!Addr2.ToString
            End If

            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)!Addr3.ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0)!Addr3.ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)!Addr3.ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)!Addr3.ToString
            End If

            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)!Addr4.ToString <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress & " - " & DS.Tables("ACC_A").Rows(0)!Addr4.ToString
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)!Addr4.ToString <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)!Addr4.ToString
            End If
        End If

        ' First empties TDG1 by removing row 0 once for each existing row. It then copies each DG1
        ' row whose column 2 is not empty, cell by cell and by column index, so TDG1 needs at
        ' least as many columns as DG1.
        With TDG1
            For Printer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            For Printer = 0 To DG1.RowCount - 1
                If DG1(2, Printer).Value <> "" Then
                    .RowCount += 1
                    For Ci = 0 To DG1.ColumnCount - 1
                        .Item(Ci, .RowCount - 1).Value = DG1(Ci, Printer).Value
                    Next
                End If
            Next
        End With

        ' Empties the ACC_A table so that later reads into DS start clean.
        DS.Tables("ACC_A").Clear()

        Dim Avar, SubA As Double

        TempDG = TDG1
        With TempDG
            ' Ci is reused here as the row count and no longer as a column index.
            Ci = .RowCount

            Printer = 0
            POS_Printer.TotalAM = 0
            Do While Printer <= Ci - 1
                If .Item(2, Printer).Value <> "" Then

                    ' Column 11 is reduced by column 10 taken as a percent, then rounded to
                    ' Users_Digits. For example, 100 with 10 gives 90. Column 12 then acts as a
                    ' percent that is added or removed. With 15, 90 becomes 103.5 when added. When
                    ' removed, 90 / 1.15 gives 78.26 at two digits.
                    Avar = Val(.Item(11, Printer).Value)
                    SubA = Val(.Item(15, Printer).Value)
                    Avar = Avar - ((Avar * Val(.Item(10, Printer).Value)) / 100)
                    Avar = Math.Round(Avar, Users_Digits)

                    ' When Audit is enabled, the percent is added only when Audit is checked and
                    ' Inv_Rec.Check(7) is set. When Audit is checked and Check(7) is clear, column
                    ' 14 replaces the column 15 amount.
                    If Audit.Enabled = True Then
                        If Audit.Checked = True And Inv_Rec.Check(7) = True Then
                            Avar = Avar + ((Avar * Val(.Item(12, Printer).Value)) / 100)
                            Avar = Math.Round(Avar, Users_Digits)
                        End If
                        If Audit.Checked = True And Inv_Rec.Check(7) = False Then
                            SubA = Val(.Item(14, Printer).Value)
                        End If
                    Else
                        If Audit.Checked = True And Inv_Rec.Check(7) = True Then
                            Avar = Avar + ((Avar * Val(.Item(12, Printer).Value)) / 100)
                            Avar = Math.Round(Avar, Users_Digits)
                        ElseIf Audit.Checked = False And Inv_Rec.Check(7) = False And Val(.Item(12, Printer).Value) <> 0 Then
                            Avar = Avar / (1 + (Val(.Item(12, Printer).Value) / 100))
                            Avar = Math.Round(Avar, Users_Digits)
                        End If

                        If Inv_Rec.Check(7) = False Then
                            SubA = Val(.Item(14, Printer).Value)
                        End If
                    End If

                    ' The adjusted value and amount are written back into the row, so the print
                    ' handler reads the converted figures. Each row's amount is added into
                    ' TotalAM.
                    .Item(11, Printer).Value = Avar
                    .Item(15, Printer).Value = SubA
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + SubA
                    If .Item(23, Printer).Value = "X" Then .Item(23, Printer).Value = ""
                End If
                Printer += 1
            Loop
        End With

        ' TotalAM is rounded once, after summing, and not row by row.
        POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)

        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text
        ' TotalAD is Total minus the SolH discount, rounded. For example, 250 - 20 = 230.
        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)

        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Inv_Rec.VAT
        POS_Printer.TVAT = MVAT.Text

        POS_Printer.TAmount = SolNet.Text

        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
        ' The receipt's Debit is the part of SolNet not yet paid. For example, SolNet 500 and
        ' SolPay 200 give 300.
        POS_Printer.Debit = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        POS_Printer.Pay = 0
        POS_Printer.PayE = PayE

        POS_Printer.Cash = SolD.Text

        POS_Printer.DatePrint = Now.ToShortDateString & " " & Now.ToShortTimeString
        POS_Printer.SumPrinter = 1

        POS_Printer.Order = False

        POS_Printer.OVAT1 = 0
        POS_Printer.OVAT2 = 0
        POS_Printer.OVAT3 = 0

        POS_Printer.TOVAT1 = ""
        POS_Printer.TOVAT2 = ""
        POS_Printer.TOVAT3 = ""

        ' When the printer name read back is empty, FrmPriceA (Tag 1) lets the user choose a
        ' printer from List1. Any result other than OK ends the handler without printing.
        If Printname.PrinterSettings.PrinterName = "" Then
            Dim Frm As New FrmPriceA()
            Frm.Tag = 1
            If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Printname.PrinterSettings.PrinterName = Frm.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The PrintPage handler is attached only for this Print call and removed right after it,
        ' so Invoice_PrintPage_Handler draws from the POS_Printer values set above.
        AddHandler Printname.PrintPage, AddressOf Invoice_PrintPage_Handler
        Printname.Print()
        RemoveHandler Printname.PrintPage, AddressOf Invoice_PrintPage_Handler
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' Loads the supplier, customer, linked Stock_F_G rows and two whole tables into DS for the
        ' report.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' Builds the QR/barcode data from the company title, VAT number, invoice date, time,
        ' number and totals before the report is printed.
        Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "yyyy/MM/dd"), DateTime.Now.ToString("HH:mm:ss"), NumInv.Text, SolNet.Text, Total.Text, Inv_Rec.VAT, MVAT.Text, True, True, QRCode.Text)
        ' EmailTo and NumbersTo are reset first, so a missing ACC_A row leaves them empty instead
        ' of holding values from an earlier invoice.
        EmailTo = ""
        NumbersTo = {""}
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            EmailTo = DS.Tables("ACC_A").Rows(0)!EMail.ToString
            NumbersTo = {DS.Tables("ACC_A").Rows(0)!Phone3.ToString}
        End If
        Call ClassReportA.Print_Crystal(DS, 68, True)
        ' Clears every table in DS after the report has used them.
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        ' Asks about pending edits only when saving is possible and Users_Check(0) is set. Cancel
        ' stops here, Yes saves with S_Save(False), and No discards the edits.
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel + vbDefaultButton1, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then Call S_Save(False)
        End If

        ' Continues only while Ok is still True after the optional save.
        If Ok = True Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 5, True, TPayE.Text, True)

            NewEdit = True
            UUID = ""

            NumInv.Focus()
            ' Resets the record state to a new, empty invoice before the card is filled again.
            Call Fill_Card(Not Inv_Rec.Check(0))
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNA1()

        ' FrmQNA1 reads these shared values. When Users_Check(10) is set it opens modeless,
        ' otherwise modally.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub


    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' Works only on a record that has been saved (NumRec not 0).
        If NumRec = 0 Then Exit Sub
        Dim Frm As New FrmSMA06()

        ' Logs the action with the invoice number, shortcut and a summary of name, net total and
        ' currency.
        History_Check(126, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text

        Frm.STable = "Stock_F"

        Frm.TNew_Edit = NewEdit
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)

        Frm.ShowDialog(Me)
        ' The dialog can change tSolOther, and the result is shown again in SolOther.
        SolOther.Text = tSolOther
    End Sub

    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub
        Dim Frm As New FrmSMA07()

        History_Check(135, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text

        Frm.STable = "Stock_F"
        ' Tag passes the RMoney10 choice to FrmSMA07 together with the currency and SolM value.
        Frm.Tag = RMoney10.Checked

        Frm.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)

        Frm.ShowDialog(Me)
        SolOther.Text = tSolOther
    End Sub

    Private Sub CmdPart_Click(sender As Object, e As EventArgs) Handles CmdPart.Click
        Ok = True
        ' Saves pending edits first. Ok comes back from S_Save and decides whether the dialog
        ' opens.
        If CmdSave.Enabled = True Then Call S_Save(False)

        If Ok = True Then
            ' Takes a snapshot of Inv_Rec into Temp_Inv_Rec for the dialog. Ok is cleared so that
            ' only the dialog's IsSave can allow the refresh below. A TPay index other than 2 or 3
            ' opens nothing and changes nothing.
            Temp_Inv_Rec = Inv_Rec
            Ok = False
            T_UUID = UUID
            tTPay = NumInv.Text
            tNoInv = NoInv
            tCodeInv = CodeInv

            If TPay.SelectedIndex = 2 Then
                Dim Frm As New FrmSMA09
                Frm.NewEdit = NewEdit
                Frm.ShowDialog(Me)
                Ok = Frm.IsSave
            ElseIf TPay.SelectedIndex = 3 Then
                Dim Frm As New FrmSMA10
                Frm.NewEdit = NewEdit
                Frm.ShowDialog(Me)
                Ok = Frm.IsSave
            End If
            If Ok = True Then
                ' Reads the saved SolPay again and works out Balance as SolNet minus SolPay, so
                ' the form shows the payment the dialog recorded.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    SolPay.Text = DS.Tables("Stock_F").Rows(0)!SolPay.ToString
                    Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
                End If
                DS.Clear()
                IsChanged = False
                Majed()
            End If
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub

        Dim Frm As New FrmDocA()

        History_Check(116, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID

        Frm.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        ' Asks only when there are unsaved edits and Users_Check(3) is set. Cancel leaves the form
        ' open and SExit unchanged. Otherwise SExit records whether the form closes.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel + vbDefaultButton1, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit starts as False, so a cancelled prompt is recorded as not exiting.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub CmdExport_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdExport.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)

        ' A right-click shows the Others1 text stored with the invoice's Stock_H row, if one
        ' exists.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                MessageBox.Show(DS.Tables("Stock_H").Rows(0)!Others1.ToString, STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            DS.Clear()
        End If
    End Sub


    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        On Error Resume Next
        FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
        ' The file name is cleared before the dialog opens, so a cancelled dialog leaves it empty
        ' and nothing is written.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.ShowDialog()
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                ' Writes the EncodedInvoice text of the matching Stock_H row to the chosen file.
                SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0)!EncodedInvoice.ToString)
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CmdUpLoad_Click(sender As Object, e As EventArgs) Handles CmdUpLoad.Click
        ' Uploading is refused when the invoice's branch (TPayE) differs from the user's branch.
        If TPayE.Text <> Users_PartName Then
            MsgBox("لا تستطيع تصدير فاتورة لفرع آخر", vbExclamation + vbOKOnly, STitle)
            Exit Sub
        End If

        ' If the invoice date is not today, the user must confirm before the upload goes ahead.
        If SDate.Value.Date <> Now.Date Then
            If MsgBox("إنتبه ! أنت تحاول تصدير فاتورة بتاريخ مختلف عن تاريخ التصدير ، فهل أنت متأكد ؟", vbQuestion + vbYesNo, STitle) <> vbYes Then
                Exit Sub
            End If
        End If

        Me.Cursor = Cursors.WaitCursor
        ' After a successful upload the record is loaded again with Check_For_Edit and
        ' Fill_Card(False), so the form shows its new state. The cursor is restored on both
        ' outcomes.
        If UpLoad_Invoice(UUID) Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 5, True, TPayE.Text, True)
            Call Fill_Card(False)
            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim Frm As New FrmSMA12()
            ' FrmSMA12 works on Temp_Inv_Rec, and Inv_Rec takes the result back when it closes.
            ' The grid is then filled again and the form is marked as changed.
            Temp_Inv_Rec = Inv_Rec
            Frm.SType = 1
            Frm.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
            Call Ins_To_Flex2()
            Call SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' F11 finds the next cell whose formatted text contains SFind. The search starts one
            ' column to the right of the current cell, goes on from column 0 in the rows below,
            ' skips hidden columns and stops at the last row without wrapping.
            If DG1.CurrentCell Is Nothing Then Exit Sub
            Dim C As Integer = DG1.CurrentCell.ColumnIndex + 1

            For Y As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For X As Integer = C To DG1.ColumnCount - 1
                    If DG1.Columns(X).Visible = False Then Continue For

                    Ok = InStr(CStr(DG1.Rows(Y).Cells(X).FormattedValue), SFind) <> 0
                    If Ok = True Then
                        DG1.CurrentCell = DG1.Rows(Y).Cells(X)
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                C = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            Call CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

End Class
