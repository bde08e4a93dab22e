' Handlers for the sales form's toolbar buttons act on the item grid DG1 and on form-wide state.
' The bulk edits (quantity multiply, discount, Excel import and tidy-up) each change grid cells,
' recalculate rows with Collect_Numbers, total with SumNumbers(1) and SumNumbers(2), and call
' SomethingChanged. The print handlers fill a shared receipt object or dataset from the grid and
' the customer's ACC_A record. The remaining buttons pass values to other forms through shared
' fields such as T_UUID, tTPay and tNoInv before showing them, and some read values back after the
' dialog closes.
Imports System.Drawing.Printing

Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        ' With On Error Resume Next, a failing step is skipped and the next line runs, so one bad
        ' cell does not stop the rest of the rows.
        On Error Resume Next

        Dim I As Integer

        If DG1.RowCount > 0 Then
            ' The multiplier goes into j, which is not declared here, so its value stays visible
            ' to the rest of the class. A blank or non-numeric entry gives Val = 0 and nothing
            ' changes.
            j = Val(InputBox(LMessage(23), STitle, "1"))

            If j <> 0 Then
                With DG1
                    I = 0
                    ' RowCount is read again on each pass, so rows inserted by Add_Free_Item
                    ' during the loop are also visited.
                    Do While I < .RowCount
                        ' Rows whose column 23 is "G" are not multiplied. This includes the rows
                        ' added by Add_Free_Item below, so an added row is not scaled again when
                        ' the loop reaches it.
                        If .Item(23, I).Value <> "G" Then
                            ' Under Users_Check(11) only column 8 is scaled. Otherwise column 7 is
                            ' scaled and column 8 is rebuilt from it. For example, 2 × j=3 gives
                            ' 6, and with column 24 = 1.5, column 8 becomes 9.
                            If Users_Check(11) Then
                                .Item(8, I).Value = Val(.Item(8, I).Value) * j
                            Else
                                .Item(7, I).Value = Val(.Item(7, I).Value) * j
                                .Item(8, I).Value = Math.Round(Val(.Item(7, I).Value) * Val(.Item(24, I).Value), Users_Digits)

                            End If

                            Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)

                            If Inv_Rec.Check(3) And .Item(23, I).Value <> "G" And CodeInv = 5 And Val(.Item(8, I).Value) > 0 Then
                                ' Add_Free_Item may put a "G" row straight after row I. That row
                                ' is then recalculated and recoloured here, because the main loop
                                ' skips "G" rows.
                                Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                                If .Item(23, I + 1).Value = "G" Then
                                    Collect_Numbers(DG1, Audit.Checked, 0, I + 1, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                                    Colors_DG(I + 1)
                                End If
                            End If
                        End If
                        I += 1
                    Loop

                    SumNumbers(1, False)
                    SumNumbers(2, False)

                    SomethingChanged()
                End With
            End If
        End If
    End Sub

    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next

        Dim I As Integer

        If MsgBox(LMessage(22), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I = 0 To .RowCount - 1
                    ' Each row's column 11 is reduced by the Discount percentage. For example, 200
                    ' with Discount 10 becomes 200 - 20 = 180, rounded to Users_Digits.
                    .Item(11, I).Value = Math.Round(Val(.Item(11, I).Value) - Val(.Item(11, I).Value) * Val(Discount.Text) / 100, Users_Digits)
                    Colors_DG(I)
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                Next

                ' The discount boxes are reset between dano = False and dano = True. SolOther is
                ' cleared only when the applied discount was negative.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0
                SolH.Text = 0
                dano = True

                SumNumbers(1, False)
                SumNumbers(2, False)

                SomethingChanged()
            End With
        End If
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next

        Dim MyF As New FrmExcelA

        If MyF.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor

            ' i and j are not local to this method. i starts at the current row, and each imported
            ' row is inserted just after the previous one, so the imported rows keep their order.
            i = If(DG1.RowCount = 0, 0, DG1.CurrentRow.Index)
            For II As Integer = 0 To MyF.DG.RowCount - 1

                ' On an empty grid the first row goes to index 0 and i stays 0. Every later row is
                ' then inserted at i + 1.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If

                j = 0
                ' Source columns are taken in order and placed into the visible grid columns by
                ' display position. For example, if the visible columns sit at DisplayIndex 0, 1
                ' and 3, source columns 0, 1 and 2 land in them, and hidden columns are skipped.
                For Pos As Integer = 0 To DG1.ColumnCount - 1
                    For Col As Integer = 0 To DG1.ColumnCount - 1
                        If CBool(DG1.Columns(Col).DisplayIndex = Pos And DG1.Columns(Col).Visible) Then
                            DG1.Item(Col, i).Value = MyF.DG.Item(j, II).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next

                ' DoEvents lets the form repaint between rows during a long import.
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)

            Cursor = Cursors.Default

            SomethingChanged()
        End If

        MyF.Dispose()
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' The export dialog gets the live DG1 and reads from it directly.
        ExpExcelA.DG = DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click

        ' The field settings are edited through Temp_Inv_Rec. They are copied back into Inv_Rec
        ' only when PassGo is set after FrmFixedA closes.
        Temp_Inv_Rec = Inv_Rec

        FrmFixedA.Tag = "A"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)

        If PassGo Then
            Inv_Rec = Temp_Inv_Rec

            ' For CodeInv 4, item 10 is turned off and its width set to 0.
            If CodeInv = 4 Then
                Inv_Rec.Items(10) = False
                Inv_Rec.ItemsWidth(10) = 0
            End If

            ' Each item except the last is saved to an ACC_T row keyed by Num = i + 120 (item 0 →
            ' 120). NumDoc holds "width*serial" and Note holds "text|other text", with single
            ' quotes doubled for the SQL literal.
            For i As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(i) & "*" & Inv_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Inv_Rec.ItemsText(i), "'", "''") & "|" & Replace(Inv_Rec.OItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next

            ' After saving, the fields are reloaded and the grid is resized. Focus then moves to a
            ' cell in the first row chosen by CCell.
            Get_Fields()

            DG_Size(1)

            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next

        Dim I As Integer

        ' The ascending sort on column 3 brings rows with an empty column 3 to the top, where the
        ' next loop removes them.
        DG1.Sort(DG1.Columns(3), ComponentModel.ListSortDirection.Ascending)

        For I = 0 To DG1.RowCount - 1
            ' Row 0 is always the one tested, because each removal shifts the next row up. The
            ' loop stops at the first row whose column 3 is filled.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next

        With DG1
            ' 50 blank rows are added after the tidy-up so there is room to type new items.
            .RowCount += 50
        End With

        SumNumbers(1, False)

        SomethingChanged()
    End Sub

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim PD As New PrintDocument

        POS_Printer.Shift = ""
        POS_Printer.QRCode = ""
        POS_Printer.SalesMan = SalesMan.Text
        POS_Printer.NoInv = "* " & TInvoices03(68) & " " & Inv_Rec.Shortcut1 & " *"

        ' The receipt heading depends on CodeInv: 6 uses TInvoices03(74), and any other value uses
        ' TInvoices03(73).
        If CodeInv = 6 Then
            POS_Printer.NoInv = "* " & TInvoices03(74) & " *"
        Else
            POS_Printer.NoInv = "* " & TInvoices03(73) & " *"
        End If

        POS_Printer.NumInv = "{" & NumInv.Text & "}"
        PD.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        POS_Printer.SDate = Format(SDate.Value, "yyyy/MM/dd")
        POS_Printer.STime = Format(Now, "H:mm")
        POS_Printer.PayType = ""
        POS_Printer.LNumInv = ""
        POS_Printer.Notes = Note.Text

        ' The customer fields start blank, and CName defaults to the on-form name. They are
        ' overwritten only when SCode matches an ACC_A record.
        POS_Printer.CPhone = ""
        POS_Printer.CCode = ""
        POS_Printer.CAddress = ""
        POS_Printer.CVAT = ""
        POS_Printer.CName = SName.Text

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            POS_Printer.CVAT = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString

            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
            ' Phones are joined with " - ", skipping empty parts. For example, Phone1 "", Phone2
            ' "A" and Phone3 "B" give "A - B". The address lines Addr1 to Addr4 are joined the
            ' same way.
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
            ' TDG1 is emptied by removing row 0 once per original row. Then only DG1 rows with a
            ' value in column 2 are copied across.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            For i = 0 To DG1.RowCount - 1
                If DG1.Item(2, i).Value <> "" Then
                    .RowCount += 1
                    For j = 0 To DG1.ColumnCount - 1
                        .Item(j, .RowCount - 1).Value = DG1.Item(j, i).Value
                    Next
                End If
            Next
        End With

        DS.Tables("ACC_A").Clear()

        ' TempDG refers to the same grid object as TDG1, so the price changes below are written
        ' into TDG1.
        TempDG = TDG1

        With TempDG
            i = .RowCount

            j = 0
            POS_Printer.TotalAM = 0

            While j <= i - 1
                If .Item(2, j).Value <> "" Then
                    Dim TempMoney As Double
                    Dim TempForeignMoney As Double

                    TempMoney = Val(TempDG.Item(11, j).Value)
                    TempForeignMoney = Val(TempDG.Item(15, j).Value)

                    ' The line price is column 11 less the column 10 percentage. For example, 100
                    ' with 10% gives 90.
                    TempMoney = Math.Round(TempMoney - TempMoney * Val(TempDG.Item(10, j).Value) / 100, Users_Digits)

                    If Audit.Enabled Then
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            ' When VAT applies, the column 12 rate is added. For example, 90 at
                            ' 15% gives 103.5.
                            TempMoney = Math.Round(TempMoney + TempMoney * Val(TempDG.Item(12, j).Value) / 100, Users_Digits)
                        End If

                        If Audit.Checked And Not Inv_Rec.Check(7) Then
                            TempForeignMoney = Val(TempDG.Item(14, j).Value)
                        End If
                    Else
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            TempMoney = Math.Round(TempMoney + TempMoney * Val(TempDG.Item(12, j).Value) / 100, Users_Digits)
                        ElseIf Not Audit.Checked And Not Inv_Rec.Check(7) Then
                            If Val(TempDG.Item(12, j).Value) <> 0 Then
                                ' When Audit is disabled and neither it nor Check(7) is set, VAT
                                ' is removed from the price instead. For example, 115 at 15% gives
                                ' 115 / 1.15 = 100.
                                TempMoney = Math.Round(TempMoney / (1 + Val(TempDG.Item(12, j).Value) / 100), Users_Digits)
                            End If
                        End If

                        If Not Inv_Rec.Check(7) Then
                            TempForeignMoney = Val(TempDG.Item(14, j).Value)
                        End If
                    End If

                    TempDG.Item(11, j).Value = TempMoney
                    TempDG.Item(15, j).Value = TempForeignMoney

                    ' TotalAM is the sum of the adjusted column 15 values over all printed rows.
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + TempForeignMoney

                    If TempDG.Item(23, j).Value = "X" Then TempDG.Item(23, j).Value = ""
                End If

                j += 1
            End While

            POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
        End With

        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text

        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Inv_Rec.VAT
        POS_Printer.TVAT = MVAT.Text
        POS_Printer.TAmount = SolNet.Text
        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
        ' Debit is the amount still owed, SolNet less SolPay.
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

        ' If no POS printer is configured, FrmPriceA lets the user choose one. Cancelling ends the
        ' handler before anything prints.
        If PD.PrinterSettings.PrinterName = "" Then
            Dim MyP As New FrmPriceA

            MyP.Tag = 1
            If MyP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PD.PrinterSettings.PrinterName = MyP.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The page handler is attached only for this print and removed afterwards, so repeated
        ' clicks do not stack handlers on PD.PrintPage.
        AddHandler PD.PrintPage, AddressOf Invoice_PrintPage_Handler
        PD.Print()
        RemoveHandler PD.PrintPage, AddressOf Invoice_PrintPage_Handler
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        ' The report reads the customer, CCode's ACC_B record, this invoice's Stock_F_G rows and
        ' the whole ACC_Y and StockAB tables from the shared DS.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' The e-mail address and third phone of the customer are given to the report through
        ' EmailTo and NumbersTo. Both are empty when no customer matches.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString, "")}

        ' CodeInv 4 prints report 72 and any other value prints report 74. DS is cleared
        ' afterwards so the next load starts empty.
        If CodeInv = 4 Then
            ClassReportA.Print_Crystal(DS, 72, True)
            DS.Clear()
        Else
            ClassReportA.Print_Crystal(DS, 74, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click

        ' Ok starts True and is checked after the optional S_Save call, so a save that leaves Ok
        ' False stops the reset.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' The Yes/No/Cancel answer is kept in T_NumRec. Cancel returns before the wait cursor
            ' is set, and Yes saves first.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)

            If T_NumRec = vbCancel Then Exit Sub

            Cursor = Cursors.WaitCursor

            If T_NumRec = vbYes Then S_Save(False)
        End If

        If Ok Then
            ' Check_For_Edit runs on the record still loaded. Only after that are NewEdit and UUID
            ' reset, so the form is clear for a new entry.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""

            NumInv.Focus()

            Fill_Card(Not Inv_Rec.Check(0))
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next

        Dim MyQ As New FrmQNA1

        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        ' Users_Check(10) decides whether FrmQNA1 opens modeless or as a modal dialog.
        If Users_Check(10) Then
            MyQ.Show(Me)
        Else
            MyQ.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click

        ' The linked forms open only when NumRec is non-zero. Their input comes from the shared
        ' T_UUID, tTPay, tNoInv and tSolOther fields.
        If NumRec <> 0 Then
            Dim MyF As New FrmSMA06

            History_Check(128, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            T_UUID = UUID
            tTPay = NumInv.Text

            MyF.STable = "Stock_F"
            MyF.TNew_Edit = NewEdit

            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)

            MyF.ShowDialog(Me)

            ' tSolOther is read back after the dialog closes, so a value changed by FrmSMA06
            ' updates SolOther.
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click

        If NumRec <> 0 Then
            Dim MyF As New FrmSMA07

            History_Check(137, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            T_UUID = UUID
            tTPay = NumInv.Text
            MyF.STable = "Stock_F"
            ' FrmSMA07 also receives the currency in tMoney and the rate from SolM in tSolM, and
            ' its Tag carries RMoney10.Checked.
            MyF.Tag = RMoney10.Checked
            MyF.TNew_Edit = NewEdit

            tMoney = SMoney.Text
            tSolM = Val(SolM.Text)

            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)

            MyF.ShowDialog(Me)

            ' As with FrmSMA06, SolOther is refreshed from tSolOther after the dialog closes.
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click

        If NumRec <> 0 Then
            Dim MyF As New FrmDocA

            History_Check(118, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            ' FrmDocA gets the record through tNoInv, tTPay and T_UUID, which are set before it
            ' opens.
            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID

            MyF.ShowDialog(Me)
        End If
    End Sub
End Class
