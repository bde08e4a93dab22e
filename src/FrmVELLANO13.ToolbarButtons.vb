' Toolbar-button handlers for this invoice form, all built around the item grid DG1 and the form's
' fields. Handlers that edit the grid change cells row by row, recompute each row with
' Collect_Numbers, then refresh totals with SumNumbers and flag the form as changed with
' SomethingChanged. The print handlers fill the shared POS_Printer fields or the DataSet DS before
' starting a print. The other buttons set shared values such as T_UUID, tNoInv and tTPay, which
' the dialog they open reads, so those values must be set before ShowDialog; tSolOther is read
' back after the dialog closes.
Imports System.Drawing.Printing

Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplies every non-"G" row by a factor the user enters into the form-level J. Val turns
    ''' blank or non-numeric input into 0, which cancels. Example: column 7 = 3, J = 2, column 24 =
    ''' 4.5 gives column 7 = 6 and column 8 = 27, rounded to Users_Digits. When Users_Check(11)
    ''' holds, only column 8 is scaled and column 7 is left as it was.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim I As Integer
        If DG1.RowCount = 0 Then Exit Sub
        J = Val(InputBox(LMessage(23), STitle, "1"))
        If J = 0 Then Exit Sub
        With DG1
            I = 0
            Do While I < .RowCount
                ' "G" rows are stepped over here, so a row that Add_Free_Item creates below is
                ' never scaled by J itself.
                If .Item(23, I).Value = "G" Then I += 1 : Continue Do
                If Users_Check(11) Then
                    .Item(8, I).Value = Val(.Item(8, I).Value) * J
                Else
                    .Item(7, I).Value = Val(.Item(7, I).Value) * J
                    .Item(8, I).Value = Math.Round(Val(.Item(7, I).Value) * Val(.Item(24, I).Value), Users_Digits)

                End If
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                ' After a qualifying row is recomputed, Add_Free_Item is called. If the row at I +
                ' 1 is then a "G" row, it is recomputed and recoloured at once, and the check
                ' above skips it on the next pass.
                If Inv_Rec.Check(3) And .Item(23, I).Value <> "G" And CodeInv = 5 And Val(.Item(8, I).Value) > 0 Then
                    Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                    If .Item(23, I + 1).Value = "G" Then Collect_Numbers(DG1, Audit.Checked, 0, I + 1, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : Call Colors_DG(I + 1)
                End If
                I += 1
            Loop
        End With

        ' Both totals passes run after every row has been updated, so they see the final cell
        ' values.
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
        Call SomethingChanged()
    End Sub
    ''' <summary>
    ''' After a Yes, lowers column 11 of every row by the percentage in Discount. Example: 200 with
    ''' Discount 10 gives 180. A negative Discount such as -5 raises 200 to 210 and also zeroes
    ''' SolOther.
    ''' </summary>
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        Dim I As Integer

        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.No Then Exit Sub
        With DG1
            For I = 0 To .RowCount - 1
                .Item(11, I).Value = Math.Round((Val(.Item(11, I).Value) - Val(.Item(11, I).Value) * Val(Discount.Text) / 100), Users_Digits)
                Call Colors_DG(I)
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next I
        End With
        ' dano is False only while Discount, SolH and, when Discount is negative, SolOther are
        ' reset. It is True again before the totals are recomputed.
        dano = False
        If Val(Discount.Text) < 0 Then SolOther.Text = 0
        Discount.Text = 0
        SolH.Text = 0
        dano = True
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
        Call SomethingChanged()

    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim X As New FrmExcelE
        Dim RetVal As Integer, K As Integer

        RetVal = X.ShowDialog(Me)
        If RetVal <> vbYes Then X.Dispose() : Exit Sub

        Cursor = Cursors.WaitCursor

        If DG1.RowCount = 0 Then
            I = 0
        Else
            I = DG1.CurrentRow.Index
        End If

        For K = 0 To X.DG.RowCount - 1
            If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else I += 1 : DG1.Rows.Insert(I)
            J = 0
            ' Imported column J is placed into the visible DG1 column whose DisplayIndex equals C,
            ' so hidden columns are skipped. Example: visible columns at display positions 0 and 2
            ' with a hidden one at 1 means import column 0 goes to position 0 and import column 1
            ' to position 2.
            For C As Integer = 0 To DG1.ColumnCount - 1
                For D As Integer = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(D).DisplayIndex = C And DG1.Columns(D).Visible = True Then
                        DG1.Item(D, I).Value = X.DG.Item(J, K).Value.ToString
                        J += 1
                        Exit For
                    End If
                Next
            Next
            ' DoEvents lets the form repaint between rows during a long import.
            Application.DoEvents()
        Next

        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
        Cursor = Cursors.Default
        Call SomethingChanged()
        X.Dispose()
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands DG1 itself to ExpExcelE, so the export reads the live grid.
        ExpExcelE.DG = DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' FrmFixedE edits Temp_Inv_Rec; Inv_Rec takes the result back only when PassGo is set after
    ''' the dialog closes.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click

        Temp_Inv_Rec = Inv_Rec
        FrmFixedE.Tag = "A"
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            ' When CodeInv is 4, column 10 stays hidden with zero width whatever was chosen.
            If CodeInv = 4 Then Inv_Rec.Items(10) = False : Inv_Rec.ItemsWidth(10) = 0

            ' Stores each column setting in ACC_T under Num = index + 120. NumDoc holds
            ' "width*serial" and Note holds "original text|text", with quotes doubled. Example:
            ' index 0, width 80, serial 3 gives Num 120 and NumDoc "80*3". The last entry of
            ' ItemsSerial is not written.
            For I As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                Call UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(I) & "*" & Inv_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Inv_Rec.OItemsText(I), "'", "''") & "|" & Replace(Inv_Rec.ItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & I + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' Fields are reloaded and the grid is resized before the current cell is reset to row
            ' 0, so the cell chosen by CCell exists in the new layout.
            Call Get_Fields()
            Call DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))

        End If

    End Sub

    ''' <summary>
    ''' Sorting ascending by column 3 brings rows with a blank column 3 to the top. The loop then
    ''' keeps removing row 0 until it reaches one that is not blank, and 50 empty rows are appended
    ''' for new entries.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim I As Integer

        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For I = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount += 50
        ' Only the first totals pass is re-run after compacting.
        Call SumNumbers(1, False)
        Call SomethingChanged()
    End Sub

    ''' <summary>
    ''' Builds a receipt in POS_Printer and prints it straight to the printer named in PrinterName1.
    ''' </summary>
    Private Sub CmdBillPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim I As Integer
        Dim PD As New PrintDocument()

        POS_Printer.Shift = ""
        POS_Printer.QRCode = ""
        POS_Printer.SalesMan = SalesMan.Text
        POS_Printer.NoInv = "* " & Inv_Rec.Shortcut2 & " *"
        If CodeInv = 6 Then POS_Printer.NoInv = "* " & TInvoices03(74) & " *" Else POS_Printer.NoInv = "* " & TInvoices03(73) & " *"
        POS_Printer.NumInv = "{" & NumInv.Text & "}"
        PD.PrinterSettings.PrinterName = POS_Printer.PrinterName1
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
        ' Customer details come from the ACC_A row matching SCode. Without a row, CName keeps
        ' SName and the other customer fields stay empty.
        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            POS_Printer.CCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            POS_Printer.CName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            POS_Printer.CVAT = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
            POS_Printer.CPhone = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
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
            Dim K As Integer, N As Integer

            ' TDG1 is emptied, then refilled with copies of only those DG1 rows whose column 2 is
            ' filled.
            For N = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            For N = 0 To DG1.RowCount - 1

                If DG1.Item(2, N).Value <> "" Then
                    .RowCount += 1
                    For K = 0 To DG1.ColumnCount - 1
                        .Item(K, .RowCount - 1).Value = DG1.Item(K, N).Value
                    Next
                End If
            Next
        End With


        DS.Tables("ACC_A").Clear()

        Dim Q As Integer
        TempDG = TDG1
        With TempDG
            Q = .RowCount
            I = 0
            POS_Printer.TotalAM = 0
            Dim TT As Double, DD As Double

            ' Works out each printed price TT. Column 11 is lowered by the column 10 percentage,
            ' then column 12 is added or removed as a percentage depending on Audit and
            ' Inv_Rec.Check(7). Example: 100 less 10% is 90; adding 15% gives 103.5, while
            ' removing it gives 90 / 1.15 = 78.26 at two digits. DD, from column 15 or column 14,
            ' is summed into TotalAM.
            While I <= Q - 1
                If .Item(2, I).Value <> "" Then
                    TT = Val(.Item(11, I).Value)
                    DD = Val(.Item(15, I).Value)
                    TT = Math.Round(TT - TT * (Val(.Item(10, I).Value) / 100), Users_Digits)
                    If Audit.Enabled Then
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            TT = Math.Round(TT + TT * Val(.Item(12, I).Value) / 100, Users_Digits)
                        End If

                        If Audit.Checked And Inv_Rec.Check(7) = False Then
                            DD = Val(.Item(14, I).Value)
                        End If
                    Else
                        If Audit.Checked And Inv_Rec.Check(7) Then
                            TT = Math.Round(TT + TT * Val(.Item(12, I).Value) / 100, Users_Digits)
                        ElseIf Audit.Checked = False And Inv_Rec.Check(7) = False Then
                            If Val(.Item(12, I).Value) <> 0 Then
                                TT = Math.Round(TT / (1 + Val(.Item(12, I).Value) / 100), Users_Digits)
                            End If
                        End If
                        If Inv_Rec.Check(7) = False Then
                            DD = Val(.Item(14, I).Value)
                        End If
                    End If
                    .Item(11, I).Value = TT
                    .Item(15, I).Value = DD
                    POS_Printer.TotalAM = Val(POS_Printer.TotalAM) + DD
                    If .Item(23, I).Value = "X" Then .Item(23, I).Value = ""
                End If
                I += 1
            End While

            POS_Printer.TotalAM = Math.Round(Val(POS_Printer.TotalAM), Users_Digits)
        End With
        POS_Printer.Total = Val(Total.Text)
        POS_Printer.Discount = SolH.Text
        ' TotalAD is Total less the discount in SolH, and Debit is the net amount less SolPay.
        POS_Printer.TotalAD = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        POS_Printer.Others = SolOther.Text
        POS_Printer.VAT = Inv_Rec.VAT
        POS_Printer.TVAT = MVAT.Text
        POS_Printer.TAmount = SolNet.Text
        POS_Printer.Credit = 0
        POS_Printer.Balance = 0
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

        '---------------------------------------
        If PD.PrinterSettings.PrinterName = "" Then
            Dim FrmPriceE As New FrmPriceE
            FrmPriceE.Tag = 1
            Dim RetVal As Integer = FrmPriceE.ShowDialog(Me)
            If RetVal = vbOK Then
                PD.PrinterSettings.PrinterName = FrmPriceE.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The handler is removed after Print, so later clicks on the same button do not attach it
        ' twice.
        AddHandler PD.PrintPage, AddressOf Invoice_PrintPage_Handler
        PD.Print()
        RemoveHandler PD.PrintPage, AddressOf Invoice_PrintPage_Handler


    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' DS is loaded with the five tables the report reads and is cleared after printing, so the
        ' next load starts empty.
        Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Call Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Call Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Call Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Call Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)

        ' With no ACC_A row there is no one to send to, so EmailTo and NumbersTo are emptied.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString, "")}

        ' CodeInv 4 prints report 272; every other value prints report 274.
        If CodeInv = 4 Then
            Call ClassReportE.Print_Crystal(DS, 272, True)
            DS.Clear()
        Else
            Call ClassReportE.Print_Crystal(DS, 274, True)
            DS.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Ok starts True, so when there is nothing to save the form resets straight away. When a save
    ''' prompt is shown, Cancel returns and Yes runs S_Save(False) before Ok is checked.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbAbortRetryIgnore + vbOKCancel + vbQuestion, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then Call S_Save(False)
        End If

        If Ok Then
            ' Check_For_Edit receives the NumRec and NewEdit of the record being left, before
            ' NewEdit and UUID are reset for the new one.
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
            NewEdit = True

            UUID = ""
            NumInv.Focus()
            Call Fill_Card(Not Inv_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQM As New FrmQNE1

        ' T_UUID and the cleared GSearch(8) must be set before FrmQNE1 opens. It opens modeless
        ' when Users_Check(10) holds and modal otherwise.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmQM.Show(Me)
        Else
            FrmQM.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Needs a loaded record, since NumRec 0 exits. The action is logged with History_Check code
    ''' 128 before the shared values are set.
    ''' </summary>
    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmExp As New FrmSME06

        Call History_Check(128, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        FrmExp.STable = "Stock_F"
        FrmExp.TNew_Edit = NewEdit
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)
        FrmExp.ShowDialog(Me)
        ' The dialog may change tSolOther; its value is copied back into SolOther afterwards.
        SolOther.Text = tSolOther
    End Sub

    ''' <summary>
    ''' Same flow as CmdExp_Click with History_Check code 137. It also passes RMoney10.Checked in
    ''' Tag and the currency through tMoney and tSolM.
    ''' </summary>
    Private Sub CmdExp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmExp As New FrmSME07

        Call History_Check(137, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        FrmExp.STable = "Stock_F"
        FrmExp.Tag = RMoney10.Checked
        FrmExp.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)
        FrmExp.ShowDialog(Me)
        SolOther.Text = tSolOther

    End Sub
    ''' <summary>
    ''' Needs a loaded record. The action is logged with History_Check code 118, then tNoInv, tTPay
    ''' and T_UUID are set for FrmDocE.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmDoc As New FrmDocE
        Call History_Check(118, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        FrmDoc.ShowDialog(Me)
    End Sub


End Class
