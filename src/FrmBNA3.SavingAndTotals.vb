' Saves an invoice made of an item grid (DG1) and an account-entry grid (DG2), keeps their totals,
' and runs the grid editing buttons. S_Save checks the form, recomputes totals and then calls
' SS_Save. SS_Save creates empty Stock_F and ACC_D header records when NumRec or NumQ are zero,
' writes every grid row under the invoice UUID, and updates both headers so each points at the
' other. The shared Ok flag carries failure from SS_Save and Is_Older back to S_Save. Grid edits
' recompute totals with SumNumbers(1) and then SumNumbers(2), and Majed resets the buttons from
' user permissions.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A failing step stops the save at SaveFailed: it is reported and Ok is False, so S_Save
    ''' does not mark the invoice saved.
    ''' </summary>
    Private Sub SS_Save()
        On Error GoTo SaveFailed
        ' RMoney1 starts as nine characters and the branch below appends a tenth, "1" when
        ' RMoney10 is checked and "0" otherwise. The result goes into every item row and into the
        ' Stock_F [RMoney] column.
        Dim RMoney1 As String = "000001000"
        History_Check(34, NumInv.Text, OperationType1(13), SName.Text & " - " & Total.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        If RMoney10.Checked Then
            RMoney1 &= "1"
        Else
            RMoney1 &= "0"
        End If
        ' This runs before the two row loops, which save every row of both grids again under the
        ' same UUID.
        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)
        ' A NumRec of zero means no Stock_F header exists yet. NumB is read, passing NumInv.Text
        ' only when the number field is read-only. History entry 33 is then logged, and the id of
        ' the new empty record becomes NumRec.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)
            End If
            History_Check(33, NumInv.Text, OperationType1(13), SName.Text & " - " & Total.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If
        ' The ACC_D header is created the same way, with code 19, when NumQ is zero or ACC_D_NumB
        ' is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(19, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 19, NumInv.Text, NoInv, UUID)
        End If
        NumP = 1
        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' Each DG1 row passes columns 0 to 14, 17 and 18, with column 11 passed twice. The
                ' header values (date, codes, currency, RMoney1, total and customer) are repeated
                ' on every row.
                Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value,
                                      .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value,
                                      .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value),
                                      .Item(9, I).Value, 0, Val(.Item(10, I).Value), 0, 0, Val(.Item(11, I).Value), Val(.Item(11, I).Value),
                                      .Item(12, I).Value, .Item(13, I).Value, .Item(14, I).Value, 0,
                                      .Item(17, I).Value, Val(.Item(18, I).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney1, Send.Checked, SSend.SelectedIndex, Val(Total.Text),
                                      0, 0, 0, SCode.Text, SName.Text, False)
            Next
        End With
        NumP = 1
        With DG2
            For I As Integer = 0 To .RowCount - 1
                ' A row that names an account in column 2 but has no date in column 9 gets the
                ' invoice date as yyyy/MM/dd.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                ' Column 11 holds the UUID while column 10 is filled, and is cleared otherwise.
                If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value,
                                      .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value,
                                      .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv,
                                      .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 19)

            Next
        End With
        ' Updates the ACC_D header found by UUID with the Maden/Daen/Betwen totals from
        ' SumNumbers(2). Quotes in text values are doubled so they stay inside the SQL literals.
        ' Its [NumInv] is set to NumRec, which links it to the Stock_F record.
        DataUpDate("ACC_D", "[NumRec] = " & "'" & NumInv.Text.Trim.Replace("'", "''") & "'" & ", [Date] = " & "'" & Format(SDate.Value, S_Date) & "'" & _
                   ", [NumB] = " & ACC_D_NumB & ", [Code] = " & 19 & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', [NoInvE] = " & "'" & OperationType2(13) & "'" & ", [NumInv] = " & NumRec & ", [SSendE] = " & "'" & "'" & _
                   ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = " & "'" & SMoney.Text.Replace("'", "''") & "'" & _
                   ", [SolM] = " & Val(SolM.Text) & ", [NameD] = " & "'" & TPayE.Text.Trim.Replace("'", "''") & "'" & ", [Note] = " & "'" & Note.Text.Trim.Replace("'", "''") & "'" & _
                   ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & _
                   ", [UserName] = " & "'" & Users_UserName & "'" & ", [LastDate] = " & "'" & Format(Now.Date, S_Date) & "'", " Where [UUID] = " & "'" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' The Stock_F header gets the reverse link: [NumRec] is set to NumQ. Total.Text is written
        ' to both [Total] and [SolNet].
        DataUpDate("Stock_F", "[NumInv] = " & "'" & NumInv.Text.Trim.Replace("'", "''") & "'" & ", [Date] = " & "'" & Format(SDate.Value, S_Date) & "'" & _
                   ", [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [SSendE] = " & "'" & "'" & ", [CodeInv] = " & CodeInv & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', [NoInvE] = " & "'" & OperationType2(13) & "'" & _
                   ", [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(Total.Text) & ", [Money] = " & "'" & SMoney.Text.Replace("'", "''") & "'" & ", [RMoney] = " & "'" & RMoney1 & "'" & _
                   ", [SolM] = " & Val(SolM.Text) & ", [Code] = " & "'" & SCode.Text.Trim.Replace("'", "''") & "'" & _
                    ", [Name] = " & "'" & SName.Text.Trim.Replace("'", "''") & "'" & ", [TSale] = " & "'" & TSale.Text.Trim.Replace("'", "''") & "'" & ", [TPayE] = " & "'" & TPayE.Text.Trim.Replace("'", "''") & "'" & ", [Note] = " & "'" & Note.Text.Trim.Replace("'", "''") & "'" & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & _
                   ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = " & "'" & SSend.SelectedIndex & "'" & _
                   ", [UserName] = " & "'" & Users_UserName & "'" & _
                   ", [LastDate] = " & "'" & Format(Now.Date, S_Date) & "'", " Where [UUID] = " & "'" & UUID & "'", NumInv.Text, NoInv, 0, False)

        Majed()
        Cursor = Cursors.Default
        Text = TWarehouses03(0) & " / " & Users_UserName & " - " & NumB
        Exit Sub
' Any error raised above lands here. Ok becomes False, the wait cursor is cleared and the error
' text is shown.
SaveFailed:
        Ok = False : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, a failing step is passed over rather than raised. The checks run
    ''' in order: sync, then totals, invoice number, NumCode, voucher balance and Is_Older. Each
    ''' failing check sets Ok False and calls Close_Net to match the Open_Net call.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' This check runs before Open_Net, so this exit has no Close_Net.
        If Check_Sync(True) Then Ok = False : Exit Sub

        Open_Net()
        SumNumbers(1, False)
        ' Sam is True here, so DG2 rows with an empty column 2 are left out of the balance that is
        ' checked next.
        SumNumbers(2, True)

        If NumInv.Text = "" Then
            MsgBox(LMessage(171), vbExclamation, STitle)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        If NumCode = "" Then
            MsgBox(LMessage(150), vbExclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If

        ' The debits and credits must match. For example, Maden 100 and Daen 100 give Betwen 0 and
        ' the save goes on, while 100 and 90 stop it.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), vbExclamation, STitle)
            Ok = False
            DG2.Focus()
            Close_Net()
            Exit Sub
        End If

        Is_Older()
        If Not Ok Then
            MsgBox(LMessage(172), vbExclamation, STitle)
            ' When Is_Older leaves Ok False, NumB is read again for the current invoice number
            ' before returning.
            Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        SS_Save()
        If Not Ok Then Close_Net() : Exit Sub

        ' MSolM keeps the rate that was saved. CmdCMoney later rescales prices by the ratio
        ' between it and a new SolM.
        MSolM = Val(SolM.Text)
        Is_Save(2) = True
        NumInv.Focus()
        If IsRef Then
            Ref(1)
            Ref(2)
        End If
        ' Clearing IsChanged before Majed disables CmdSave until the next edit.
        IsChanged = False
        Majed()
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets control states from permission checks. CmdSave follows NewEdit only while IsChanged is
    ''' True, and an open history view disables New, Print and Master. The field permissions apply
    ''' only when Users_CheckL(0) is False. Print and Master also stay off until NumRec and NumQ
    ''' exist, and a "Freeze" tag blocks New.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        TPayE.Enabled = Users_CheckL(60)
        CmdNew.Enabled = Users_CheckL(53) And OpenHistory = False
        CmdPrint.Enabled = Users_CheckL(55) And OpenHistory = False
        CmdMaster.Enabled = Users_CheckL(21) And OpenHistory = False
        SP.Visible = Users_CheckL(56)
        NumInv.ReadOnly = Users_Check(6)
        If Users_CheckL(0) = False Then
            Send.Enabled = Users_CheckL(57)
            Audit.Enabled = Users_CheckL(56)
            RMoney10.Enabled = Users_CheckL(57)
            SDate.Enabled = Users_Check(7) = False
        End If
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub

    ''' <summary>
    ''' Collect_Numbers recalculates the edited cell's row, then both totals are recomputed with Sam
    ''' False, which counts every DG2 row.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            Collect_Numbers(DG1, False, Col, Row, False, False, 2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        End With
    End Sub

    ''' <summary>
    ''' dano is a re-entry guard: while a pass runs it is False, so a nested call returns at once.
    ''' On Error Resume Next lets the final line run, so dano is set back to True even after an
    ''' error.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        Dim XMadden As Double
        If dano = False Then Exit Sub
        dano = False
        Select Case Index
            Case 1
                Dim SQty2 As Double = 0
                ' Case 1 sums DG1: quantity from column 8, weight as column 8 times column 15, and
                ' amount from column 11. Column 7 is added as a second quantity unless
                ' Users_Check(11) is set. For example, rows (2 × 1.5) and (3 × 2) give SumKg 9.
                Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0
                With DG1
                    If .RowCount > 0 Then
                        For I As Integer = 0 To .RowCount - 1
                            If Users_Check(11) = False Then SQty2 = SQty2 + Val(.Item(7, I).Value)
                            SumNum.Text = Val(SumNum.Text) + Val(.Item(8, I).Value)
                            SumKg.Text = Val(SumKg.Text) + Val(.Item(8, I).Value) * Val(.Item(15, I).Value)
                            Total.Text = Val(Total.Text) + Val(.Item(11, I).Value)
                            ' Row headers are renumbered from 1 on every pass, so they stay in
                            ' order after inserts and deletes.
                            .Rows(I).HeaderCell.Value = (I + 1).ToString
                        Next
                        SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                        SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                        ' A nonzero second quantity is appended, which gives a display such as "5
                        ' / 4".
                        If SQty2 <> 0 Then SumNum.Text = SumNum.Text & " / " & SQty2
                        Ins_To_Flex2()
                    End If
                End With
            ' The other case converts DG2 debits (column 0) and credits (column 1) into the
            ' invoice currency. Each row's rate is SolM when its currency in column 7 is blank or
            ' equals SMoney, or when column 2 is blank. Otherwise the row's own rate in column 8
            ' is used.
            Case Else : XMadden = 0
                ' A zero SolM is replaced by 1 because it is used as a multiplier and a divisor
                ' below.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
                With DG2
                    If .RowCount > 0 Then
                        For I As Integer = 0 To .RowCount - 1
                            If (Sam = True And .Item(2, I).Value <> "") Or (Sam = False) Then
                                If .Item(7, I).Value = "" Or .Item(2, I).Value = "" Or .Item(7, I).Value = SMoney.Text Then
                                    XMadden = Val(SolM.Text)
                                Else
                                    XMadden = Val(.Item(8, I).Value)
                                End If
                                ' Users_Check(33) chooses between multiplying by the row rate and
                                ' dividing the sum by SolM, or the reverse. For example, with it
                                ' True, SolM 2 and a debit of 50 at rate 4, 50 × 4 = 200, and 200
                                ' / 2 gives Maden 100.
                                If Users_Check(33) Then
                                    Maden.Text = Val(Maden.Text) + Val(.Item(0, I).Value) * XMadden
                                    Daen.Text = Val(Daen.Text) + Val(.Item(1, I).Value) * XMadden
                                Else
                                    Maden.Text = Val(Maden.Text) + Val(.Item(0, I).Value) / XMadden
                                    Daen.Text = Val(Daen.Text) + Val(.Item(1, I).Value) / XMadden
                                End If
                            End If
                        Next
                        If Users_Check(33) Then
                            Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                            Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                        Else
                            Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                            Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                        End If
                        ' Betwen is the absolute difference, and S_Save refuses to save unless it
                        ' is zero.
                        Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                    End If
                End With
        End Select
        dano = True
    End Sub

    ''' <summary>
    ''' On an empty grid the new row goes at index 0. Otherwise it goes just below the current row,
    ''' keeping the current column.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG1
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_B3(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        Dim Xqq As Boolean = Cmd_Cut_B3(DG1, SDate)
        ' The helper returns True only when the grid changed, and only then are the totals
        ' recomputed.
        If Xqq Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        Dim Xqq As Boolean = Cmd_Past_B3(DG1, True)
        If Xqq Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        With DG1
            If .RowCount = 0 Then Exit Sub
            Dim Qw As Integer = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
            ' 6 is the value MsgBox returns for Yes.
            If Qw = 6 Then
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
                DG1.Focus()
            End If
        End With
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        With DG1
            If .RowCount = 0 Then Exit Sub
            SFind = InputBox(LMessage(21), STitle, SFind)
            If SFind = "" Then Exit Sub
            ' The search starts at the column after the current cell and then scans later rows
            ' from column 0, looking only at visible columns. It does not wrap back to earlier
            ' rows. The nonzero InStr position is stored in the shared Ok flag as True.
            Dim XX As Integer = .CurrentCell.ColumnIndex + 1
            For I As Integer = .CurrentRow.Index To .RowCount - 1
                For c As Integer = XX To .ColumnCount - 1
                    If .Columns(c).Visible Then
                        Ok = InStr(.Rows(I).Cells(c).FormattedValue, SFind)
                        If Ok Then .CurrentCell = .Rows(I).Cells(c) : .Rows(I).Cells(c).Selected = True : .Focus() : Exit Sub
                    End If
                Next
                XX = 0
                ' DoEvents runs once per row so the form keeps responding during long searches.
                Application.DoEvents()
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rescales item prices in column 10 when the rate changes from MSolM to SolM. With
    ''' Users_Check(33) True, MSolM 2 and SolM 4, a price of 100 becomes 50; with it False, the
    ''' price becomes 200. Each row is then recalculated, and MSolM takes the new rate, so repeating
    ''' the click at the same rate changes nothing.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero rate leaves the prices untouched, which also avoids dividing by zero.
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    If Users_Check(33) = True Then
                        .Item(10, I).Value = Math.Round(Val(.Item(10, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(10, I).Value = Math.Round(Val(.Item(10, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, False, 0, I, False, False, 2)
                Next
                MSolM = Val(SolM.Text)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If
    End Sub

End Class
