' Saves an invoice made of item rows in DG1 and account rows in DG2, keeps both grids' totals
' current, and handles the item grid's insert, copy, cut, paste, delete, find and rate-conversion
' commands. S_Save validates the form and opens the connection, then SS_Save creates the Stock_F
' and ACC_D header records on first save, writes every grid row and updates both headers by UUID.
' SumNumbers rebuilds Total, SumNum and SumKg from DG1 and Maden, Daen and Betwen from DG2, using
' the shared dano flag to ignore calls made while it is already running. Majed sets which buttons
' and fields are enabled from user checks and from whether NumRec and NumQ exist. S_Save reads the
' shared Ok flag after Is_Older and after SS_Save to decide whether to go on.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' A failing step stops the save at SaveFailed: it is reported and Ok is False, so S_Save
        ' does not mark the invoice saved.
        On Error GoTo SaveFailed

        ' RMoney starts as a fixed nine-character flag string, and the RMoney10 checkbox appends a
        ' tenth character, "1" or "0". It is passed with every item row and written to Stock_F.
        Dim RMoney As String = "000001000"

        ' History entry 34 is logged on every save, while entry 33 below is logged only when the
        ' Stock_F record is first created.
        History_Check(34, NumInv.Text, OperationType2(13), SName.Text & " - " & Total.Text & " " & SMoney.Text)

        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        If RMoney10.Checked Then RMoney += "1" Else RMoney += "0"
        ' Runs for this UUID and ACC_D_NumB before both grid loops, so the rows already stored for
        ' the invoice are handled before every row is saved again.
        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)
        ' NumRec of 0 means no Stock_F record exists yet. NumB is read with an empty number when
        ' NumInv is editable and with the typed number when it is read-only. The new record number
        ' is kept in NumRec, so later saves skip this block.
        If NumRec = 0 Then
            If Not NumInv.ReadOnly Then
                Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)
            End If
            History_Check(33, NumInv.Text, OperationType2(13), SName.Text & " - " & Total.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        ' The ACC_D header under code 19 is created when NumQ is 0 or when no ACC_D_NumB has been
        ' read (-1). Its record number goes into NumQ.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(19, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 19, NumInv.Text, NoInv, UUID)
        End If

        ' NumP is set to 1 before each of the two loops, so both loops' save calls start from the
        ' same value.
        NumP = 1
        With DG1
            For i = 0 To .RowCount - 1
                ' Columns 8, 10, 11 and 18 go through Val, so a blank cell is saved as 0. Column
                ' 11 fills two arguments, and the header values (date, codes, number, currency,
                ' rate, RMoney, total, supplier) are repeated with every row.
                Save_Items_To_Invoices(.Item(0, i).Value, .Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(9, i).Value, 0, Val(.Item(10, i).Value), 0, 0, Val(.Item(11, i).Value), Val(.Item(11, i).Value), .Item(12, i).Value, .Item(13, i).Value, .Item(14, i).Value, 0, .Item(17, i).Value, Val(.Item(18, i).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney, Send.Checked, SSend.SelectedIndex, Val(Total.Text), 0, 0, 0, SCode.Text, SName.Text, False)
            Next
        End With

        NumP = 1
        With DG2
            For i = 0 To .RowCount - 1
                ' A row with column 2 filled but no date in column 9 takes the invoice date as
                ' dd/MM/yyyy. The grid cell itself is changed, so the user sees it.
                If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then .Item(9, i).Value = Format$(SDate.Value, "dd/MM/yyyy")
                ' Column 11 holds the invoice UUID only when column 10 has text, and is cleared
                ' otherwise.
                If Trim(.Item(10, i).Value) = "" Then .Item(11, i).Value = ""
                If Trim(.Item(10, i).Value) <> "" Then .Item(11, i).Value = UUID
                Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, NoInv, CodeInv, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 19)
            Next
        End With

        ' The two headers point at each other: ACC_D's NumInv gets NumRec, and Stock_F's NumRec
        ' gets NumQ. Single quotes in text are doubled. Numeric fields go through Val, so a blank
        ' box writes 0.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format$(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 19, [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & OperationType2(13) & "', [NumInv] = " & NumRec & ", [SSendE] = '', [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format$(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & OperationType2(13) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(Total.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & RMoney & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [TSale] = '" & Convert_TSale(TSale.Text, "A") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Runs again after saving because NumRec and NumQ are now nonzero, which lets Print and
        ' Master be enabled.
        Majed()
        Cursor = Cursors.Default

        ' NumB shown here may have just been filled by Read_NumB_StockF on first save.
        Text = TWarehouses03(0) & " / " & Users_UserName & " - " & NumB
        Exit Sub
SaveFailed:
        Ok = False : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Every exit after Open_Net calls Close_Net. A Check_Sync hit exits before the connection is
    ''' opened.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next

        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        Else
            Open_Net()
        End If

        ' With Sam set to True, only DG2 rows whose column 2 is filled count toward the balance
        ' checked below.
        SumNumbers(1, False)
        SumNumbers(2, True)

        If NumInv.Text = "" Then
            MsgBox(LMessage(171), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If

        ' Betwen is the absolute gap between debit and credit totals, and any gap blocks the save.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Close_Net()
            Exit Sub
        End If

        Is_Older()
        If Ok Then
            SS_Save()
            ' In a single-line If, both statements after Then are conditional, so a failed SS_Save
            ' closes the connection and leaves.
            If Not Ok Then Close_Net() : Exit Sub
            ' MSolM becomes the rate last saved, which CmdCMoney uses as the old rate when
            ' converting prices.
            MSolM = Val(SolM.Text)
            Is_Save(2) = True
            NumInv.Focus()

            If IsRef Then Ref(1) : Ref(2)
            IsChanged = False

            Majed()
        Else
            MsgBox(LMessage(172), MsgBoxStyle.Exclamation, STitle)
            ' When Is_Older clears Ok, NumB is read again for the current number and nothing is
            ' written.
            Read_NumB_StockF(CodeInv, NoInv, "", "000000", NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Permission settings come first, and the NumRec, NumQ and Freeze checks afterwards can only
    ''' turn buttons off.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        TPayE.Enabled = Users_CheckL(60)

        CmdNew.Enabled = Users_CheckL(53) And OpenHistory = False
        CmdPrint.Enabled = Users_CheckL(55) And OpenHistory = False
        CmdMaster.Enabled = Users_CheckL(21) And OpenHistory = False

        SP.Visible = Users_CheckL(56)

        NumInv.ReadOnly = Users_Check(6)

        ' When Users_CheckL(0) is true, these controls keep whatever state they already have.
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(57)
            Audit.Enabled = Users_CheckL(56)
            RMoney10.Enabled = Users_CheckL(57)
            SDate.Enabled = Not Users_Check(7)
        End If

        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If

        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If

        If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub

    ''' <summary>
    ''' Collect_Numbers recomputes the edited row first, so both totals include the new value.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG1
            Collect_Numbers(DG1, False, Col, Row, False, False, 2)

            SumNumbers(1, False)

            SumNumbers(2, False)
        End With
    End Sub

    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next

        ' dano is False while a sum is running, so a call made during it returns at once. It is
        ' set back to True at the end.
        If Not dano Then Exit Sub
        dano = False

        If Index = 1 Then ' Total
            Dim SumQty As Double = 0
            Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0
            With DG1
                If .RowCount > 0 Then
                    For i = 0 To .RowCount - 1
                        ' Example: rows of qty 2 at weight 1.5 and qty 3 at weight 2 give SumNum 5
                        ' and SumKg 3 + 6 = 9. A nonzero column-7 sum is appended, e.g. "5 / 4".
                        If Not Users_Check(11) Then SumQty += Val(.Item(7, i).Value)
                        SumNum.Text = Val(SumNum.Text) + Val(.Item(8, i).Value)
                        SumKg.Text = Val(SumKg.Text) + Val(.Item(8, i).Value) * Val(.Item(15, i).Value)
                        Total.Text = Val(Total.Text) + Val(.Item(11, i).Value)
                        .Rows.Item(i).HeaderCell.Value = (i + 1).ToString
                    Next
                    SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                    SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)

                    If SumQty <> 0 Then SumNum.Text = SumNum.Text & " / " & SumQty

                    ' Runs only when DG1 has rows, so an empty grid leaves all three totals at 0.
                    Ins_To_Flex2()
                End If
            End With
        Else
            Dim PriceMe As Double = 0
            ' A zero rate is replaced with 1 because the results below divide or multiply by it.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0

            With DG2
                If .RowCount > 0 Then
                    For i = 0 To .RowCount - 1
                        If (Sam = True And .Item(2, i).Value <> "") Or Sam = False Then
                            ' A row's own rate in column 8 applies only when both column 7 and
                            ' column 2 are filled and column 7 differs from the invoice currency.
                            ' Otherwise the invoice rate applies.
                            If .Item(7, i).Value = "" Or .Item(2, i).Value = "" Or .Item(7, i).Value = SMoney.Text Then
                                PriceMe = Val(SolM.Text)
                            Else
                                PriceMe = Val(.Item(8, i).Value)
                            End If
                            ' Example with Users_Check(33) and invoice rate 2: a debit of 100 at
                            ' row rate 4 gives 400 / 2 = 200, and a debit of 100 in the invoice
                            ' currency gives 100 × 2 / 2 = 100. Without the check, the order is
                            ' reversed (divide, then multiply).
                            If Users_Check(33) Then
                                Maden.Text = Val(Maden.Text) + Val(.Item(0, i).Value) * PriceMe
                                Daen.Text = Val(Daen.Text) + Val(.Item(1, i).Value) * PriceMe
                            Else
                                Maden.Text = Val(Maden.Text) + Val(.Item(0, i).Value) / PriceMe
                                Daen.Text = Val(Daen.Text) + Val(.Item(1, i).Value) / PriceMe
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
                    Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                End If
            End With
        End If
        dano = True
    End Sub

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next

        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            ' Inserts below the current row and keeps the same column selected. An empty grid gets
            ' its first row at index 0.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_B3(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are rebuilt and the form marked changed only when the helper reports that rows
        ' were cut.
        If Cmd_Cut_B3(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_B3(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub

        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)

        ' The search starts in the column after the current cell and resets to column 0 on each
        ' later row. It skips hidden columns, stops at the first match and does not wrap to the
        ' top. Ok is overwritten by the match result.
        If SFind <> "" Then
            Dim jJ As Integer = DG1.CurrentCell.ColumnIndex + 1
            For i = DG1.CurrentRow.Index To DG1.RowCount - 1
                For j = jJ To DG1.ColumnCount - 1
                    If DG1.Columns(j).Visible = False Then Continue For
                    Ok = InStr(DG1.Rows(i).Cells(j).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(j) : DG1.Rows(i).Cells(j).Selected = True : DG1.Focus() : Exit Sub
                    End If
                Next
                jJ = 0 : Application.DoEvents()
            Next
        End If
    End Sub

    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        ' A zero rate exits at once because it divides the prices below.
        If Val(SolM.Text) = 0 Then Exit Sub

        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
            With DG1
                For i = 0 To .RowCount - 1
                    ' Example with MSolM 2 and new rate 4: a price of 10 becomes 10 × 2 / 4 = 5
                    ' under Users_Check(33), or 10 × 4 / 2 = 20 without it.
                    If Users_Check(33) Then
                        .Item(10, i).Value = Math.Round(Val(.Item(10, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(10, i).Value = Math.Round(Val(.Item(10, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, False, 0, i, False, False, 2)
                Next
                ' MSolM takes the new rate, so pressing the button again does not rescale the
                ' prices a second time.
                MSolM = Val(SolM.Text)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If

    End Sub
End Class
