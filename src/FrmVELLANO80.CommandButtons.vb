' Handles the toolbar buttons of a document-entry form whose item grid DG1 has three layouts
' chosen by DG1_Type (0, 1 or 2), and each layout uses different grid columns and one of the
' settings records Con_Rec, Inv_Rec or Sum_Rec. Handlers that change grid contents rework affected
' rows, then recompute totals with SumNumbers and flag the form with SomethingChanged. Other
' handlers pass state to dialogs through shared variables such as T_UUID, tTPay, tNoInv and
' tSolOther, set before ShowDialog and read back after it returns. Closing writes DG2's voucher
' lines and an ACC_D header, then the Stock_L header, between Open_Net and Close_Net.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scales every row's quantity by a user-entered factor, recomputes each row through
    ''' Collect_Numbers and then refreshes the totals once after the loop.
    ''' </summary>
    Private Sub CmdQty_Click(sender As System.Object, e As System.EventArgs) Handles CmdQty.Click

        On Error Resume Next

        If DG1.RowCount > 0 Then
            ' Val yields 0 for empty or non-numeric text, including the empty string from a
            ' cancelled InputBox, so the check below leaves the grid untouched in those cases.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j = 0 Then Exit Sub

            With DG1
                For i As Integer = 0 To .RowCount - 1
                    If DG1_Type = 0 Then
                        ' Layout 0 keeps its quantity in column 1, so with factor 3 a row holding
                        ' 2 becomes 6.
                        .Item(1, i).Value = Val(.Item(1, i).Value) * j
                        Collect_Numbers(DG1, False, 0, i, False, False, 6)
                    ElseIf DG1_Type = 1 Then
                        ' In layout 1, rows whose column 23 holds "G" are skipped entirely: they
                        ' are neither scaled nor recalculated.
                        If .Item(23, i).Value <> "G" Then
                            ' With Users_Check(11) set, only column 8 is scaled. Otherwise column
                            ' 7 is scaled and column 8 is rebuilt as column 7 times column 24,
                            ' rounded to Users_Digits. For example, with factor 2, column 7 goes
                            ' from 4 to 8, and with 2.5 in column 24, column 8 becomes 20.
                            If Users_Check(11) = True Then
                                .Item(8, i).Value = Val(.Item(8, i).Value) * j
                            Else
                                .Item(7, i).Value = Val(.Item(7, i).Value) * j
                                .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(24, i).Value), Users_Digits)
                            End If
                            Collect_Numbers(DG1, InvAudit.Checked, 0, i, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                        End If
                    ElseIf DG1_Type = 2 Then
                        ' Layout 2 keeps its quantity in column 3.
                        .Item(3, i).Value = Val(.Item(3, i).Value) * j
                        Collect_Numbers(DG1, InvAudit.Checked, 0, i, Sum_Rec.Check(14), False, 5)
                    End If
                Next
            End With

            ' Both summary passes run only after every row is updated, so they see the recomputed
            ' row values.
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
    ''' <summary>
    ''' Imports the rows shown in the FrmExcelE dialog, inserting them after the current row, and
    ''' proceeds only when the dialog returns Yes.
    ''' </summary>
    Private Sub CmdXls_Click(sender As System.Object, e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next

        Dim FrmOpenE1 As New FrmExcelE
        If FrmOpenE1.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' i tracks the insert position. Each new row goes right after the previous one, so the
        ' source order is kept. On an empty grid the first row lands at 0 and later rows at 1, 2
        ' and so on.
        If DG1.RowCount = 0 Then
            i = 0
        Else
            i = DG1.CurrentRow.Index
        End If

        For NumQ As Integer = 0 To FrmOpenE1.DG.RowCount - 1

            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
            Else
                i += 1
                DG1.Rows.Insert(i)
            End If

            j = 0
            ' Target columns are visited in display order, and hidden ones are ignored. j advances
            ' only when a visible column is filled, so source column j goes to the j-th visible
            ' column. For example, if display order is A (hidden), B, C, then source columns 0 and
            ' 1 fill B and C.
            For NumB As Integer = 0 To DG1.ColumnCount - 1
                For ACC_D_NumB As Integer = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(ACC_D_NumB).DisplayIndex = NumB And DG1.Columns(ACC_D_NumB).Visible = True Then
                        DG1.Item(ACC_D_NumB, i).Value = FrmOpenE1.DG.Item(j, NumQ).Value.ToString
                        j += 1
                        Exit For
                    End If
                Next
            Next
            ' Lets the form repaint and respond between rows during a long import.
            Application.DoEvents()
        Next

        SumNumbers(1, False)
        SumNumbers(2, False)

        Cursor = Cursors.Default
        SomethingChanged()
    End Sub
    Private Sub CmdXls1_Click(sender As System.Object, e As System.EventArgs) Handles CmdXls1.Click
        ' The export dialog is handed the live grid itself, with ViewHide set to False before it
        ' opens.
        ExpExcelE.DG = DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(sender As System.Object, e As System.EventArgs) Handles CmdFields.Click
        ' Each branch copies the settings record to its Temp_ variable and opens FrmFixedE with a
        ' layout letter and T_NumRec. Only when the dialog leaves PassGo set is the edited copy
        ' adopted and saved.
        If DG1_Type = 0 Then
            Temp_Con_Rec = Con_Rec

            FrmFixedE.Tag = "I"
            T_NumRec = 140
            FrmFixedE.ShowDialog(Me)

            If PassGo Then
                Con_Rec = Temp_Con_Rec
                ' The loop stops at Count - 2, so the last entry is not written. Entry i is stored
                ' in the ACC_T row whose Num is i + 113, so entry 0 maps to Num 113. NumDoc holds
                ' width*serial, and Note holds old|new text with single quotes doubled for the SQL
                ' literal.
                For i As Integer = 0 To Con_Rec.ItemsSerial.Count - 2
                    UpDateData("ACC_T", "[NumDoc] = '" & Con_Rec.ItemsWidth(i) & "*" & Con_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Con_Rec.OItemsText(i), "'", "''") & "|" & Replace(Con_Rec.ItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 113 & " And [NumK] = " & Con_Rec.Rec_Number & " And [Amount] = " & CodeInv)
                Next
                ' Fields and column sizes are reloaded so the grid reflects the new settings, and
                ' the current cell is then reset to row 0.
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If
        ElseIf DG1_Type = 1 Then
            Temp_Inv_Rec = Inv_Rec

            FrmFixedE.Tag = "A"
            T_NumRec = 108
            FrmFixedE.ShowDialog(Me)

            If PassGo Then
                Inv_Rec = Temp_Inv_Rec
                For i As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                    ' The same storage scheme as layout 0, but Num starts at 120 and the row is
                    ' matched on InvCodeInv instead of CodeInv.
                    UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(i) & "*" & Inv_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Inv_Rec.OItemsText(i), "'", "''") & "|" & Replace(Inv_Rec.ItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & InvCodeInv)
                Next
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If
        ElseIf DG1_Type = 2 Then
            Temp_Sum_Rec = Sum_Rec

            FrmFixedE.Tag = "G"
            T_NumRec = 128
            FrmFixedE.ShowDialog(Me)

            If PassGo Then
                Sum_Rec = Temp_Sum_Rec
                For i As Integer = 0 To Sum_Rec.ItemsSerial.Count - 2
                    ' Layout 2 numbers its ACC_T rows from 114 and also matches on InvCodeInv.
                    UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(i) & "*" & Sum_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Sum_Rec.OItemsText(i), "'", "''") & "|" & Replace(Sum_Rec.ItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 114 & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & InvCodeInv)
                Next
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sorts the grid on its key column (column 3 in layout 1, column 0 otherwise), removes
    ''' blank-key rows from the top and appends 50 empty rows.
    ''' </summary>
    Private Sub CmdRef_Click(sender As System.Object, e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next

        If DG1_Type = 1 Then
            DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        Else
            DG1.Sort(DG1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End If

        ' Each pass removes row 0 while its key is empty or Nothing and stops at the first filled
        ' key. This relies on blank keys gathering at the top after the ascending sort.
        For i As Integer = 0 To DG1.RowCount - 1
            If DG1_Type = 1 And (DG1.Item(3, 0).Value = "" Or IsNothing(DG1.Item(3, 0).Value)) Then
                DG1.Rows.RemoveAt(0)
            ElseIf DG1_Type <> 1 And (DG1.Item(0, 0).Value = "" Or IsNothing(DG1.Item(0, 0).Value)) Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If

        Next

        With DG1
            .RowCount += 50
        End With

        ' Only the first summary pass is rerun here.
        SumNumbers(1, False)
        SomethingChanged()

    End Sub
    ''' <summary>
    ''' Fills DS with the supplier (SCode), customer (CCode), line and settings tables, then prints
    ''' one of six report numbers depending on CodeInv and DG1_Type.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)

        If DG1_Type = 0 Then
            Read_To_DataSet("SELECT * FROM Stock_L_M Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
        ElseIf DG1_Type = 1 Then
            ' Layouts 1 and 2 read Stock_L but load it under the table name Stock_L_M, so every
            ' report sees the same table name.
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
            Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & F_UUID & "'", "Stock_F_G", DS)
            Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        ElseIf DG1_Type = 2 Then
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
            Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & F_UUID & "'", "Stock_F_G", DS)
        End If

        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)

        ' The email address and phone number come from the first ACC_A row, matched on SCode.
        EmailTo = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
        NumbersTo = {DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString}

        ' Each branch clears DS after printing so the next print starts from empty tables. A
        ' CodeInv other than 0 or 1 prints nothing and leaves DS filled.
        If CodeInv = 1 And DG1_Type = 0 Then
            ClassReportE.Print_Crystal(DS, 303, True)
            DS.Clear()
            Exit Sub
        ElseIf CodeInv = 1 And DG1_Type = 1 Then
            ClassReportE.Print_Crystal(DS, 304, True)
            DS.Clear()
            Exit Sub
        ElseIf CodeInv = 1 And DG1_Type = 2 Then
            ClassReportE.Print_Crystal(DS, 305, True)
            DS.Clear()
            Exit Sub
        ElseIf CodeInv = 0 And DG1_Type = 0 Then
            ClassReportE.Print_Crystal(DS, 307, True)
            DS.Clear()
            Exit Sub
        ElseIf CodeInv = 0 And DG1_Type = 1 Then
            ClassReportE.Print_Crystal(DS, 308, True)
            DS.Clear()
            Exit Sub
        ElseIf CodeInv = 0 And DG1_Type = 2 Then
            ClassReportE.Print_Crystal(DS, 309, True)
            DS.Clear()
            Exit Sub
        End If
    End Sub
    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset to True and checked after the optional save, so anything that clears it
        ' during S_Save stops the reset.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' T_NumRec is reused to hold the Yes/No/Cancel answer. Cancel exits before the wait
            ' cursor is set.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then
                S_Save(False)
            End If
        End If

        If Ok = True Then
            ' Runs with the record being left, before NewEdit and UUID are reset for the new
            ' record.
            Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Tag, 12, True, SalesMan.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Con_Rec.Check(0))
        End If

        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(sender As System.Object, e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next

        Dim FrmOpenE1 As New FrmQNE1
        ' The dialog reads the current record through T_UUID. GSearch(8) is cleared first so no
        ' earlier search text carries over.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        ' When Users_Check(10) is set the dialog is modeless and this handler returns immediately;
        ' otherwise it blocks until the dialog closes.
        If Users_Check(10) Then
            FrmOpenE1.Show(Me)
        Else
            FrmOpenE1.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' Needs a record number, so nothing opens while NumRec is 0.
        If NumRec = 0 Then Exit Sub
        Dim FrmOpenE1 As New FrmSME06

        History_Check(134, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text

        FrmOpenE1.STable = "Stock_L"
        FrmOpenE1.TNew_Edit = NewEdit
        tNoInv = NoInv
        ' The discount goes out through tSolOther and is copied back afterwards, so whatever the
        ' dialog leaves there replaces Discount.Text.
        tSolOther = Val(Discount.Text)
        FrmOpenE1.ShowDialog(Me)
        Discount.Text = tSolOther
    End Sub
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub

        Dim FrmOpenE1 As New FrmSME07

        History_Check(141, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text
        ' Send.Checked is passed as the dialog's Tag, along with the currency text and SolM value
        ' in tMoney and tSolM.
        FrmOpenE1.Tag = Send.Checked

        FrmOpenE1.STable = "Stock_L"
        FrmOpenE1.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(Discount.Text)
        FrmOpenE1.ShowDialog(Me)
        Discount.Text = tSolOther

    End Sub
    ''' <summary>
    ''' Closes the document after a series of checks. Each check that fails shows a message, sets Ok
    ''' to False, focuses the offending control and exits before anything is written.
    ''' </summary>
    Private Sub CmdClose_Click(sender As System.Object, e As System.EventArgs) Handles CmdClose.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If NumInv.Text = "" Then
            MsgBox(LMessage(173), vbExclamation, STitle)
            NumInv.Focus() : Ok = False
            Exit Sub
        End If

        If tNumCode = "" Then
            MsgBox(LMessage(150), vbExclamation, STitle)
            Ok = False : SCode.Focus() : Exit Sub
        End If

        If NCustomer = "" And Con_Rec.Check(14) = True Then
            MsgBox(LMessage(134), vbExclamation, STitle)
            Ok = False : CCode.Focus() : Exit Sub
        End If

        ' Closing is refused while Betwen is not zero.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), vbExclamation, STitle)
            Ok = False : DG2.Focus() : Exit Sub
        End If

        Dim FrmOpenF1 As New FrmSME11
        FrmOpenF1.Tag = Con_Rec.Code4

        ' Nothing is written unless FrmSME11 returns OK. Its values for Soler, SCode, SName and
        ' RMoney drive the steps below.
        If FrmOpenF1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub


        Cursor = Cursors.WaitCursor
        Open_Net()

        Last_UUID_History = UUID

        History_Check(167, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        ' A voucher is written only when Con_Rec.Check(4) is set and the dialog's Soler amount is
        ' not zero. Its line is first added to DG2 and the second summary pass is rerun.
        If Con_Rec.Check(4) = True And Val(FrmOpenF1.Soler.Text) <> 0 Then
            Ins_To_Flex2(Val(FrmOpenF1.Soler.Text), FrmOpenF1.SCode.Text, FrmOpenF1.SName.Text, FrmOpenF1.RMoney.Value)

            SumNumbers(2, True)
            NumP = 1
            ' Existing voucher entries for this UUID are removed before the grid is rewritten. A
            ' new ACC_D record is created only when NumQ is 0 or ACC_D_NumB is -1.
            RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "Contract")
            If NumQ = 0 Or ACC_D_NumB = -1 Then
                Read_NumB_ACC_D(8, "", "", "", ACC_D_NumB, 0, "")
                NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv.Text, NoInv, UUID)
            End If

            With DG2
                For i As Integer = 0 To .RowCount - 1
                    ' A line with text in column 2 but no date gets the document date. Column 11
                    ' is blanked or set to UUID depending on whether column 10 holds text.
                    If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then .Item(9, i).Value = Format(SDate.Value, "dd/MM/yyyy")
                    If Trim(.Item(10, i).Value) = "" Then .Item(11, i).Value = ""
                    If Trim(.Item(10, i).Value) <> "" Then .Item(11, i).Value = UUID

                    Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, NoInv, CodeInv, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 14)
                Next
            End With

            ' Updates the ACC_D header for this UUID with code 8, the Maden, Daen and Betwen
            ' amounts, the currency and the user.
            DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 8, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' Marks the Stock_L header with SSend '1'. RMoney stores the dialog's date as dd/MM/yyyy
        ' text, and NumRec is set to NumQ, the value obtained above.
        DataUpDate("Stock_L", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [RMoney] = '" & Format(FrmOpenF1.RMoney.Value, "dd/MM/yyyy") & "', [SSend] = '1', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [SSendE] = '', [NCustomer] = " & CodeInv & ", [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & Val(NumCode.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' These flags mark the form as saved and closed, so leaving it does not prompt about
        ' unsaved changes.
        Is_Save(33) = True
        IsChanged = False
        IsClose = 1
        NumInv.Focus()

        Majed()
        Close_Net()
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdImage_Click(sender As System.Object, e As System.EventArgs) Handles CmdImage.Click
        ' Like the other attachment-style dialogs, this one needs a record number, and it receives
        ' the record through tNoInv, tTPay and T_UUID.
        If NumRec = 0 Then Exit Sub

        Dim FrmOpenE1 As New FrmDocE

        History_Check(125, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        FrmOpenE1.ShowDialog(Me)
    End Sub

End Class
