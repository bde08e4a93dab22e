' Handlers for the invoice form's toolbar buttons and shortcut keys: receipt printing, report
' printing, new/save/exit, export and upload, and opening the form's helper dialogs. The dialogs
' get their context through shared variables (T_UUID, tTPay, tNoInv, tSolOther and others) that
' are filled just before ShowDialog, and some of them are read back afterwards. The shared DataSet
' DS is filled with Read_To_DataSet for a single action and cleared again so stale rows don't
' reach the next one. Ok works as a shared success flag around S_Save, and SExit records whether
' exiting went ahead.
Imports System.Drawing.Printing

Partial Public Class FrmVELLANO11
    Inherits Form

    ''' <summary>
    ''' Fills POS_Printer from the form and the customer row, copies the item grid into TDG1 and
    ''' adjusts each line's net and total, then prints through Module10's page handler. With On
    ''' Error Resume Next, a failing statement is skipped and the rest still runs.
    ''' </summary>
    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim I As Integer, P As Integer, PrintDocument1 As New PrintDocument
        POS_Printer.Shift = ""

        POS_Printer.QRCode = QRCode.Text
        POS_Printer.SalesMan = SalesMan.Text
        ' CodeInv picks which TInvoices01 caption is printed, wrapped in asterisks.
        If CodeInv = 1 Then
            POS_Printer.NoInv = "* " & TInvoices01(68) & " *"
        Else
            POS_Printer.NoInv = "* " & TInvoices01(72) & " *"
        End If

        POS_Printer.NumInv = NumInv.Text
        PrintDocument1.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = Date.Now.ToString("HH:mm:ss")
        POS_Printer.PayType = ""
        POS_Printer.LNumInv = ""
        POS_Printer.Notes = Note.Text
        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""
        ' SName is the fallback customer name, used when no ACC_A row matches SCode.
        POS_Printer.CName = SName.Text


        ' Quotes in the code are doubled so the literal stays valid SQL.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)

        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0)("Code").ToString()
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            POS_Printer.CVAT = DS.Tables("ACC_A").Rows(0)("Identity").ToString()
            'Customer Phone
            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)("Phone1").ToString()

            ' Non-empty phones are joined with " - ", and empty ones are skipped with no stray
            ' separator. For example, Phone1 "111", Phone2 "" and Phone3 "333" give "111 - 333".
            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0)("Phone2").ToString() <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone + " - " + DS.Tables("ACC_A").Rows(0)("Phone2").ToString()
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0)("Phone2").ToString() <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)("Phone2").ToString()

            End If

            If POS_Printer.CPhone <> "" And DS.Tables("ACC_A").Rows(0)("Phone3").ToString() <> "" Then
                POS_Printer.CPhone = POS_Printer.CPhone + " - " + DS.Tables("ACC_A").Rows(0)("Phone3").ToString()
            ElseIf POS_Printer.CPhone = "" And DS.Tables("ACC_A").Rows(0)("Phone3").ToString() <> "" Then
                POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0)("Phone3").ToString()

            End If

            'Customer Address
            POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)("Addr1").ToString()

            ' Addr1 to Addr4 are joined by the same rule as the phones.
            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)("Addr2").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress + " - " + DS.Tables("ACC_A").Rows(0)("Addr2").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)("Addr2").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)("Addr2").ToString()

            End If

            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)("Addr3").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress + " - " + DS.Tables("ACC_A").Rows(0)("Addr3").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)("Addr3").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)("Addr3").ToString()

            End If

            If POS_Printer.CAddress <> "" And DS.Tables("ACC_A").Rows(0)("Addr4").ToString() <> "" Then
                POS_Printer.CAddress = POS_Printer.CAddress + " - " + DS.Tables("ACC_A").Rows(0)("Addr4").ToString()
            ElseIf POS_Printer.CAddress = "" And DS.Tables("ACC_A").Rows(0)("Addr4").ToString() <> "" Then
                POS_Printer.CAddress = DS.Tables("ACC_A").Rows(0)("Addr4").ToString()

            End If

        End If

        With TDG1
            ' The first row is removed once for each original row, which empties TDG1 before it is
            ' refilled.
            For I = 0 To .RowCount - 1 Step 1
                .Rows.RemoveAt(0)
            Next

            For J = 0 To DG1.RowCount - 1
                ' Only rows with a value in column 2 are copied, so the blank input rows stay off
                ' the receipt.
                If DG1(2, J).Value <> "" Then
                    .RowCount = .RowCount + 1
                    For K = 0 To DG1.ColumnCount - 1
                        .Item(K, .RowCount - 1).Value = DG1.Item(K, J).Value
                    Next
                End If
            Next

        End With

        ' Only the ACC_A rows are cleared here, leaving DS ready for the next lookup of that
        ' table.
        DS.Tables("ACC_A").Clear()

        TempDG = TDG1

        With TempDG
            P = .RowCount
            I = 0
            POS_Printer.TotalAM = 0
            ' Each non-blank row gets its column-11 value adjusted and written back, and its
            ' column-15 value is added to TotalAM.
            While Not I > P - 1
                If .Item(2, I).Value <> "" Then

                    Dim xNet, xTotal As Double
                    xNet = Val(.Item(11, I).Value)
                    xTotal = Val(.Item(15, I).Value)

                    ' Takes off the column-10 percentage. For example, 100 with 10 in column 10
                    ' becomes 90, rounded to Users_Digits.
                    xNet = Math.Round(xNet - xNet * Val(.Item(10, I).Value) / 100, Users_Digits)

                    ' When Audit is enabled, the column-12 percentage is added only if Audit is
                    ' checked and Check(7) is set, and the total comes from column 14 only if
                    ' Audit is checked and Check(7) is not set.
                    If Audit.Enabled Then
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            ' Adds the column-12 percentage. For example, 90 with 15 in column 12
                            ' becomes 103.5.
                            xNet = Math.Round(xNet + xNet * Val(.Item(12, I).Value) / 100, Users_Digits)

                        End If

                        If Audit.Checked And Not Inv_Rec.Check(7) Then
                            xTotal = Val(.Item(14, I).Value)
                        End If
                    Else
                        ' When Audit is disabled, the rate is added if Audit is checked and
                        ' Check(7) is set, and taken out if neither holds. The two mixed cases
                        ' leave xNet unchanged.
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            xNet = Math.Round(xNet + xNet * Val(.Item(12, I).Value) / 100, Users_Digits)

                        ElseIf Not Audit.Checked And Not Inv_Rec.Check(7) Then

                            If Val(.Item(12, I).Value) <> 0 Then
                                ' Takes the percentage out by division. For example, 115 with 15
                                ' becomes 100. A zero rate is skipped by the check above.
                                xNet = Math.Round(xNet / (1 + Val(.Item(12, I).Value) / 100), Users_Digits)

                            End If

                        End If

                        ' When Audit is disabled, column 14 replaces the total whenever Check(7)
                        ' is not set, whether Audit is checked or not.
                        If Not Inv_Rec.Check(7) Then
                            xTotal = Val(.Item(14, I).Value)

                        End If
                    End If

                    .Item(11, I).Value = xNet
                    .Item(15, I).Value = xTotal

                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + xTotal

                    ' An "X" in column 23 is blanked so it doesn't print.
                    If .Item(23, I).Value = "X" Then
                        .Item(23, I).Value = ""
                    End If

                End If

                I = I + 1

            End While

        End With

        POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text
        ' TotalAD is Total minus SolH. For example, 500 - 20 gives 480.
        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Inv_Rec.VAT
        POS_Printer.TVAT = MVAT.Text

        POS_Printer.TAmount = SolNet.Text
        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
        ' Debit is the unpaid part: SolNet 250 minus SolPay 100 gives 150.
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

        ' With no configured printer, FrmPriceE (Tag 1) asks for one, and cancelling it skips
        ' printing entirely.
        If PrintDocument1.PrinterSettings.PrinterName = "" Then
            Dim FrmPriceE As New FrmPriceE

            FrmPriceE.Tag = 1

            If FrmPriceE.ShowDialog(Me) = DialogResult.OK Then
                PrintDocument1.PrinterSettings.PrinterName = FrmPriceE.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The page handler is attached only for this Print call and detached after it.
        AddHandler PrintDocument1.PrintPage, AddressOf Module10.Invoice_PrintPage_Handler
        PrintDocument1.Print()
        RemoveHandler PrintDocument1.PrintPage, AddressOf Module10.Invoice_PrintPage_Handler

    End Sub

    ''' <summary>
    ''' Loads the supplier, customer, UUID-linked, ACC_Y and StockAB tables into DS, builds the
    ''' QR/barcode data, and prints report 268 from that DataSet. DS is cleared completely
    ''' afterwards.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' Date and time are passed as text, the date here as dd/MM/yyyy, unlike the receipt's
        ' yyyy/MM/dd.
        Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "dd/MM/yyyy"), Date.Now.ToString("HH:mm:ss"), NumInv.Text, SolNet.Text, Total.Text, Inv_Rec.VAT, MVAT.Text, True, True, QRCode.Text)

        ' EmailTo and NumbersTo come from the customer row; with no row in ACC_A they are left empty.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString(), "")
        ' NumbersTo is always a one-element array, holding Phone3 or "".
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString(), "")}

        ClassReportE.Print_Crystal(DS, 268, True)

        DS.Clear()

    End Sub

    ''' <summary>
    ''' Offers to save pending changes and then resets the form for a new record. The reset runs
    ''' only while Ok is still True after the optional save.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click

        Ok = True
        If CmdSave.Enabled Then
            If Users_Check(0) Then
                ' AbortRetryIgnore (2) plus OkCancel (1) gives style 3, which is YesNoCancel. Yes
                ' saves, No discards, and Cancel returns before the cursor changes.
                T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
                If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
                Me.Cursor = Cursors.WaitCursor

                If T_NumRec = MsgBoxResult.Yes Then S_Save(False)
            End If
        End If

        If Ok Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 5, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            ' The argument to Fill_Card is the opposite of Check(0).
            Fill_Card(Not Inv_Rec.Check(0))

        End If

        ' Restores the cursor on every path that passes the Cancel check.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click

        S_Save(True)

    End Sub

    ''' <summary>
    ''' Opens FrmQNE1 for the current UUID after resetting GSearch(8) and setting New_Edit(10).
    ''' Users_Check(10) chooses between a modeless window and a modal dialog.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQNE1 As New FrmQNE1

        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then
            FrmQNE1.Show(Me)
        Else
            FrmQNE1.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmSME06 only for a loaded record (NumRec not 0), logs history entry 126, and copies
    ''' tSolOther back into SolOther after the dialog closes.
    ''' </summary>
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click

        If NumRec <> 0 Then

            Dim FrmVELLANO06 As New FrmSME06

            History_Check(126, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            T_UUID = UUID
            tTPay = NumInv.Text

            FrmVELLANO06.STable = "Stock_F"
            FrmVELLANO06.TNew_Edit = NewEdit
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)

            FrmVELLANO06.ShowDialog(Me)

            SolOther.Text = tSolOther

        End If

    End Sub

    ''' <summary>
    ''' Like CmdExp but for FrmSME07 (history 135). It also passes the currency (tMoney), SolM, and
    ''' the RMoney10 state as the dialog's Tag.
    ''' </summary>
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click

        If NumRec <> 0 Then

            Dim FrmVELLANO07 As New FrmSME07

            History_Check(135, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            T_UUID = UUID
            tTPay = NumInv.Text
            FrmVELLANO07.STable = "Stock_F"
            FrmVELLANO07.Tag = RMoney10.Checked
            FrmVELLANO07.TNew_Edit = NewEdit
            tMoney = SMoney.Text
            tSolM = Val(SolM.Text)
            tNoInv = NoInv

            tSolOther = Val(SolOther.Text)
            FrmVELLANO07.ShowDialog(Me)

            SolOther.Text = tSolOther

        End If

    End Sub

    ''' <summary>
    ''' Saves first if needed, then opens the settlement dialog chosen by the TPay index. On success
    ''' it reloads SolPay from Stock_F and recomputes Balance.
    ''' </summary>
    Private Sub CmdPart_Click(sender As Object, e As EventArgs) Handles CmdPart.Click

        Ok = True
        If CmdSave.Enabled Then S_Save(False)

        If Ok Then

            Temp_Inv_Rec = Inv_Rec
            ' Ok is cleared so that a TPay index other than 2 or 3, which opens no dialog, skips
            ' the reload.
            Ok = False

            T_UUID = UUID
            tTPay = NumInv.Text
            tNoInv = NoInv
            tCodeInv = CodeInv

            If TPay.SelectedIndex = 2 Then
                Dim FrmVELLANO09 As New FrmSME09

                FrmVELLANO09.NewEdit = NewEdit
                FrmVELLANO09.ShowDialog(Me)
                Ok = FrmVELLANO09.IsSave

            ElseIf TPay.SelectedIndex = 3 Then
                Dim FrmVELLANO10 As New FrmSME10

                FrmVELLANO10.NewEdit = NewEdit
                FrmVELLANO10.ShowDialog(Me)
                Ok = FrmVELLANO10.IsSave

            End If

            If Ok Then

                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString()
                    ' For example, SolNet 500 and a stored SolPay 200 give Balance 300.
                    Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
                End If
                DS.Clear()

                IsChanged = False
                Majed()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the document dialog for a loaded record after logging history entry 116. The record is
    ''' passed through tNoInv, tTPay and T_UUID.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim FrmDocE As New FrmDocE

            History_Check(116, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID
            FrmDocE.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' Closes the form, first asking to save when saving is enabled and Users_Check(3) is set.
    ''' SExit ends True only when the form actually closes; after a failed save Ok is False and the
    ''' form stays open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled Then
            If Users_Check(3) Then
                ' Style 3 (YesNoCancel), as in CmdNew.
                Dim MSG As Integer = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
                If MSG = MsgBoxResult.Cancel Then Exit Sub

                Ok = True
                Me.Cursor = Cursors.WaitCursor

                If MSG = MsgBoxResult.Yes Then S_Save(False)
                Me.Cursor = Cursors.Default

                SExit = Ok
                If Ok Then Me.Close()

            Else
                SExit = True
                Me.Close()
            End If
        Else
            SExit = True
            Me.Close()

        End If

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click

        ' SExit is cleared first so it is False if the user cancels in Sub_Exit.
        SExit = False
        Sub_Exit()

    End Sub

    ''' <summary>
    ''' Right-clicking Export shows the Others1 text of the Stock_H row for this UUID.
    ''' </summary>
    Private Sub CmdExport_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdExport.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then

            ' The H_UUID <> '' condition means an empty UUID matches no row.
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)

            If DS.Tables("Stock_H").Rows.Count > 0 Then
                MessageBox.Show(DS.Tables("Stock_H").Rows(0)("Others1").ToString(), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            DS.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Writes the stored EncodedInvoice of this UUID to a chosen .xml file.
    ''' </summary>
    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        On Error Resume Next

        FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
        ' FileName is preset to "" so a cancelled dialog leaves it empty and nothing is written.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.ShowDialog()

        If FrmMain.SaveFileDialog1.FileName <> "" Then

            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)

            If DS.Tables("Stock_H").Rows.Count > 0 Then
                SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0)("EncodedInvoice").ToString())
            End If
            DS.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Uploads the invoice for the current UUID. Invoices from another part are refused, and a date
    ''' other than today needs confirmation. On success the record is reloaded and LMessage(47) is
    ''' shown.
    ''' </summary>
    Private Sub CmdUpLoad_Click(sender As Object, e As EventArgs) Handles CmdUpLoad.Click

        If TPayE.Text <> Users_PartName Then
            MsgBox("You Cannot Export Invoice From Another Part", MsgBoxStyle.Exclamation, STitle)

            Exit Sub
        End If

        If SDate.Value.Date <> Now.Date Then
            If MsgBox("Notice ! You Are Trying To Export Invoice With Different Date Than Export Date, Are you Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Exit Sub

        End If

        Me.Cursor = Cursors.WaitCursor

        ' The cursor is restored in both branches because it was set to wait before the upload.
        If UpLoad_Invoice(UUID) Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 5, True, TPayE.Text, True)
            Fill_Card(False)
            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)


        Else
            Me.Cursor = Cursors.Default
        End If


    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F1 settings dialog, F9 new, F10 save, F11 find next, F12 exit, and Alt
    ''' to underline labels.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Then

            Dim FrmVELLANO12 As New FrmSME12

            ' Inv_Rec is copied to Temp_Inv_Rec before FrmSME12 opens and taken back from it
            ' afterwards, then the grid and the changed state are refreshed.
            Temp_Inv_Rec = Inv_Rec
            FrmVELLANO12.SType = 1

            FrmVELLANO12.ShowDialog(Me)

            Inv_Rec = Temp_Inv_Rec
            Ins_To_Flex2()
            SomethingChanged()

        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()

        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()

        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG1.CurrentCell Is Nothing Then Exit Sub
            ' The search starts one column right of the current cell.
            Dim I As Integer, J As Integer = DG1.CurrentCell.ColumnIndex + 1, L As Integer = DG1.CurrentRow.Index

            ' Goes forward only, row by row. From row 3, column 5, it checks row 3 from column 6,
            ' then row 4 from column 0, and stops at the last row without wrapping to the top.
            While L <= DG1.RowCount - 1
                For I = J To DG1.ColumnCount - 1
                    If DG1.Columns(I).Visible Then
                        ' Only visible columns are searched, matching the displayed (formatted)
                        ' text.
                        Ok = InStr(DG1.Rows(L).Cells(I).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(L).Cells(I)
                            DG1.Focus()
                            Exit Sub
                        End If

                    End If

                Next
                J = 0
                L += 1

            End While

        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()

        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New System.Drawing.Font(Label2.Font, FontStyle.Underline)
            Label1.Font = New System.Drawing.Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New System.Drawing.Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New System.Drawing.Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New System.Drawing.Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New System.Drawing.Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New System.Drawing.Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New System.Drawing.Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New System.Drawing.Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New System.Drawing.Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New System.Drawing.Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New System.Drawing.Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New System.Drawing.Font(Label17.Font, FontStyle.Underline)

        End If

    End Sub

End Class
