' Saves a grid of entries as one voucher with its detail rows, and handles the grid's editing
' commands. S_Save checks sync and the two required codes, recomputes totals with SumNumbers, then
' calls SS_Save. SS_Save clears or reserves records depending on NumRec, posts two voucher lines
' and one Emp_C row for each filled grid row, then updates the ACC_D and Emp_B header rows keyed
' by UUID. Cut, paste, delete and Excel import recompute the totals, and Majed sets button
' availability from IsChanged, user permissions and whether NumRec or NumQ are zero. Form-level
' fields such as UUID, NumRec, NumQ, SolM and the ACC_D_ values are shared by all these methods.
Partial Public Class FrmENA4
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        On Error Resume Next
        History_Check(156, ACC_D_NumRec, ACC_D_NoInv, SSum.Text & " " & Users_LMoney)
        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' A nonzero NumRec means the record already exists, so its Emp_C rows and voucher balances
        ' for this UUID are removed before being rewritten from the grid; a new record instead has
        ' its numbers read into the ACC_D_ fields.
        If NumRec <> 0 Then
            Call DataDelete("Emp_C", " Where [C_UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
            Call RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        Else
            Call Read_NumB_ACC_D(10, ACC_D_NoInv, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, ACC_D_NumRec)
        End If
        ' NumRec is still zero only for a new record; the Emp_B row is created here and NumRec
        ' takes the value Add_Empty_Rec returns.
        If NumRec = 0 Then
            History_Check(155, ACC_D_NumRec, ACC_D_NoInv, SSum.Text & " " & Users_LMoney)

            NumRec = Add_Empty_Rec(20, "Emp_B", 0, ACC_D_NumRec, ACC_D_NoInv, UUID)
        End If
        ' The ACC_D header row is also created when ACC_D_NumB came back as -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then NumQ = Add_Empty_Rec(25, "ACC_D", 10, ACC_D_NumRec, ACC_D_NoInv, UUID)
        NumP = 1
        ' j numbers only the rows actually saved, so filled grid rows 0 and 2 are stored with NumP
        ' 1 and 2.
        j = 1
        With DG
            For i As Integer = 0 To .RowCount - 1
                ' Rows with an empty column 0 are skipped entirely and produce no voucher or Emp_C
                ' row.
                If .Item(0, i).Value <> "" Then
                    ' Both assignments belong to the single-line If, so the rate in column 8 is
                    ' set to SolM only when column 7 was blank and is filled with Users_LMoney.
                    If .Item(7, i).Value = "" Then .Item(7, i).Value = Users_LMoney : .Item(8, i).Value = SolM
                    If .Item(10, i).Value = "" Then .Item(10, i).Value = Code2.Text
                    ' Each row posts a balanced pair: the column 6 amount goes in the first amount
                    ' argument against Code1/Name1, and in the second amount argument against the
                    ' row's column 10 account with columns 0 and 1.
                    Call Save_Accounts_To_Vouchers(Val(.Item(6, i).Value), 0, Code1.Text, Name1.Text, "", "",
                                                   LVoucher(77) & " / " & .Item(1, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), "", "", 0, "", "", 0, SDate.Value, UUID,
                                                   ACC_D_NumRec, ACC_D_NoInv, Users_LMoney, SolM, Send.Checked, "", 0, "", 10)
                    Call Save_Accounts_To_Vouchers(0, Val(.Item(6, i).Value), .Item(10, i).Value, "", .Item(0, i).Value, .Item(1, i).Value,
                                                   LVoucher(77) & " / " & .Item(1, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), "", "", 0, "", "", 0, SDate.Value, UUID,
                                                   ACC_D_NumRec, ACC_D_NoInv, Users_LMoney, SolM, Send.Checked, "", 0, "", 10)
                    ' The ACC_B row for the column 0 code supplies Rased2; with no matching row
                    ' "0" is stored instead.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(.Item(0, i).Value, "'", "''") & "'", "ACC_B", DS)
                    ' Column mapping: 3 to SRate, 4 to SHour, 6 to Wages, 5 to Extra, 2 to Rased1,
                    ' 9 to Note; SPaid and NCustomer are always 0.
                    Call DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]",
                                    "'" & UUID & "', " & j & ", '" & Replace(.Item(7, i).Value, "'", "''") & "', '" & Replace(.Item(10, i).Value, "'", "''") & "', " & Val(.Item(8, i).Value) & ", 0, '" & Replace(.Item(0, i).Value, "'", "''") & "', '" & Replace(.Item(1, i).Value, "'", "''") & "', " &
                                    Val(.Item(3, i).Value) & ", " & Val(.Item(4, i).Value) & ", 0, " & Val(.Item(6, i).Value) & ", " & Val(.Item(5, i).Value) & ", " & Val(.Item(2, i).Value) & ", " & If(DS.Tables("ACC_B").Rows.Count > 0, DS.Tables("ACC_B").Rows(0)("Rased").ToString, "0") & ", '" & Replace(.Item(9, i).Value, "'", "''") & "'",
                                    ACC_D_NumRec, ACC_D_NoInv, 0, False)
                    ' Clearing DS keeps the next row's lookup from seeing this row's ACC_B result.
                    DS.Clear()
                    j += 1
                End If
            Next
        End With

        ' Maden and Daen are both set to SSum, and NumInv links the header to the Emp_B record.
        Call DataUpDate("ACC_D", "[NumRec] = '" & ACC_D_NumRec & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 10, [NoInv] = '" & ACC_D_NoInv & "', [SSendE] = '', [NoInvE] = '" & ACC_D_NoInvE & "', [Maden] = " & Val(SSum.Text) & ", [Daen] = " & Val(SSum.Text) & ", [Money] = '" & Users_LMoney & "', [NumInv] = " &
                        NumRec & ", [SolM] = " & SolM & ", [NameD] = '" & Replace(NoInv.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [Send] = " & Change_To_String(Send.Checked) & ", Audit = " & Change_To_String(Audit.Checked) &
                        ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)

        ' Name1 and Name2 here hold ACC_D_NumRec and ACC_D_NoInv rather than names.
        Call DataUpDate("Emp_B", "[NumCode3] = 0, [SWeek] = " & SWeek & ", [NumCode1] = " & SDay & ", [SMonth] = " & SMonth & ", [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [SYear] = " & Val(SYear.Text) & ", [SSum] = " & Val(SSum.Text) & ", [SQty] = " & Val(SQty.Text) & ", [Code1] = '" & Replace(Code1.Text, "'", "''") & "', [Name1] = '" & ACC_D_NumRec & "', [NumCode2] = " & TableType & ", [Code2] = '" & Replace(Code2.Text, "'", "''") & "', [Name2] = '" & ACC_D_NoInv & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)

        Ref()

        Cursor = Cursors.Default
        Text = TEmployees04(14) & " / " & Users_UserName
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' A sync conflict aborts before the connection is opened, so no Close_Net is needed on
        ' this path.
        If Check_Sync(True) Then Ok = False : Exit Sub

        Open_Net()

        ' Totals must be current before SS_Save, which writes SSum into the history entry and both
        ' headers.
        Call SumNumbers()

        ' Each early exit closes the connection and sets Ok to False, so the caller can tell the
        ' save did not happen.
        If NumCode1 = "" Then MsgBox(LMessage(119), MsgBoxStyle.Exclamation, STitle) : Code1.Focus() : Ok = False : Close_Net() : Exit Sub
        If NumCode2 = "" Then MsgBox(LMessage(120), MsgBoxStyle.Exclamation, STitle) : Code2.Focus() : Ok = False : Close_Net() : Exit Sub
        Call SS_Save()
        Is_Save(26) = True
        DG.Focus()

        IsChanged = False

        Call Majed()

        Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next

        ' Save is enabled only when something changed and NewEdit allows it.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdAdd.Enabled = OpenHistory = False
        CmdImage.Enabled = OpenHistory = False
        NoInv.Enabled = Users_EmpChk(29)

        CmdPrint.Enabled = Users_EmpChk(35) And OpenHistory = False
        CmdMaster.Enabled = Users_CheckL(21) And OpenHistory = False

        ' Send and Audit permissions are applied only when Users_CheckL(0) is False; otherwise
        ' their state is left unchanged.
        If Users_CheckL(0) = False Then
            Send.Enabled = Users_CheckL(27) : Audit.Enabled = Users_CheckL(26)
        End If

        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)

        ' These run last so a missing record overrides the permission-based settings above.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub

    Private Sub SumNumbers()
        Dim D As Double

        On Error Resume Next
        D = 0

        SQty.Text = 0 : SSum.Text = 0

        If DG.RowCount > 0 Then
            With DG
                For i As Integer = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1

                        ' Rows with blank or local currency use SolM as the rate; other rows use
                        ' the rate in column 8.
                        If .Item(7, i).Value = "" Or .Item(7, i).Value = Users_LMoney Then D = SolM Else D = Val(.Item(8, i).Value)

                        ' With Users_Check(33), amounts are multiplied by the rate and the sum
                        ' divided by SolM; otherwise divided, then multiplied. E.g. amount 100,
                        ' rate 2, SolM 1: 200 versus 50.
                        If Users_Check(33) Then SSum.Text = Val(SSum.Text) + (Val(.Item(6, i).Value) * D)
                        If Not Users_Check(33) Then SSum.Text = Val(SSum.Text) + (Val(.Item(6, i).Value) / D)
                    End If
                    ' Row header numbering covers every row, including empty ones skipped by the
                    ' totals.
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                If Users_Check(33) Then
                    SSum.Text = Val(SSum.Text) / SolM
                Else
                    SSum.Text = Val(SSum.Text) * SolM
                End If
                ' The final total is rounded to Users_Digits decimal places.
                SSum.Text = Math.Round(Val(SSum.Text), Users_Digits)

            End With
        End If
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets its first row at index 0; otherwise the new row goes below the
        ' current one and keeps the current column.
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            ' CurrentRow still points at the old row here, so +1 selects the row just inserted.
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_E4(DG)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        If Cmd_Cut_E4(DG) Then Call SumNumbers() : SomethingChanged()
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_E4(DG, True) Then Call SumNumbers() : SomethingChanged()
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            Call SumNumbers()
            DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind = "" Then Exit Sub
        ' Search starts one column right of the current cell, then scans later rows from column 0;
        ' it never wraps back to rows above the current one.
        Dim j As Integer = DG.CurrentCell.ColumnIndex + 1
        For i As Integer = DG.CurrentRow.Index To DG.RowCount - 1
            For j = j To DG.ColumnCount - 1
                If DG.Columns(j).Visible = False Then GoTo NextFind
                ' Matching is a substring test on the displayed value, and hidden columns are
                ' skipped.
                Ok = InStr(DG.Rows(i).Cells(j).FormattedValue, SFind) <> 0
                If Ok Then DG.CurrentCell = DG.Rows(i).Cells(j) : DG.Rows(i).Cells(j).Selected = True : DG.Focus() : Exit Sub
NextFind:
            Next
            ' The column index restarts at 0 for each following row.
            j = 0 : Application.DoEvents()
        Next
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        With New FrmExcelA
            If .ShowDialog(Me) = DialogResult.Yes Then
                Cursor = Cursors.WaitCursor
                ' Imported rows are inserted in order below the current row, or from index 0 when
                ' the grid is empty.
                If DG.RowCount = 0 Then
                    i = 0
                Else
                    i = DG.CurrentRow.Index
                End If
                For ii As Integer = 0 To .DG.RowCount - 1
                    If DG.RowCount = 0 Then
                        DG.Rows.Insert(0)
                    Else
                        i += 1 : DG.Rows.Insert(i)
                    End If
                    j = 0

                    For ColV As Integer = 0 To DG.ColumnCount - 1
                        For ColI As Integer = 0 To DG.ColumnCount - 1
                            ' Source columns are assigned to visible grid columns in display
                            ' order: source column 0 goes to the visible column with DisplayIndex
                            ' 0, whatever its Index.
                            If DG.Columns(ColI).DisplayIndex = ColV And DG.Columns(ColI).Visible Then
                                DG.Item(ColI, i).Value = .DG.Item(j, ii).Value.ToString
                                j += 1
                                Exit For
                            End If
                        Next
                    Next
                    Application.DoEvents()
                Next
                SomethingChanged()
                Call SumNumbers()
                Cursor = Cursors.Default
            End If
            .Dispose()
        End With
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' The export dialog is given this grid and shows its columns as they are.
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' T_NumRec is set before the dialog opens; when PassGo is set on return, the fields are
        ' reloaded, the grid is resized and the cursor goes to the first row.
        T_NumRec = 44 : FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields() : Call DG_Size() : If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub

End Class
