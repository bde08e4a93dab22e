' Saves an employee-accounts sheet held in the grid DG and handles the grid's editing commands.
' S_Save is the entry point for saving: it checks sync, runs SumNumbers so the totals are current,
' and checks that both account codes are filled before calling SS_Save. SS_Save clears or
' allocates the record identified by UUID, writes two voucher entries and one Emp_C line for each
' filled row, and then updates the ACC_D and Emp_B headers. The form fields NumRec, NumQ, UUID and
' the ACC_D_* values carry the record's identity across these calls. Every grid command that
' changes rows then calls SumNumbers and SomethingChanged, and Majed sets which buttons are
' enabled from the permissions and record state.
Partial Public Class FrmENE4
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' With On Error Resume Next, a step that fails does not stop the save, so the steps after
        ' it still run.
        On Error Resume Next

        Call History_Check(156, ACC_D_NumRec, ACC_D_NoInvE, SSum.Text & " " & Users_LMoney)
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID

        ' A nonzero NumRec means an existing record. Its old Emp_C lines and voucher balances for
        ' this UUID are removed so the row loop below can write them again without duplicates.
        If NumRec <> 0 Then
            Call DataDelete("Emp_C", " Where [C_UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)

            Call RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        Else
            ' A new record has no earlier lines to remove, so this branch runs instead of the
            ' deletion.
            Call Read_NumB_ACC_D(10, ACC_D_NoInv, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, ACC_D_NumRec)
        End If

        If NumRec = 0 Then
            Call History_Check(155, ACC_D_NumRec, ACC_D_NoInvE, SSum.Text & " " & Users_LMoney)
            NumRec = CInt(Add_Empty_Rec(20, "Emp_B", 0, ACC_D_NumRec, ACC_D_NoInv, UUID))
        End If
        ' The ACC_D record is created when none exists yet (NumQ = 0) or when ACC_D_NumB is -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            NumQ = CInt(Add_Empty_Rec(25, "ACC_D", 10, ACC_D_NumRec, ACC_D_NoInv, UUID))
        End If

        NumP = 1
        ' j numbers the saved lines from 1 and counts only rows with an account code. Grid rows A,
        ' blank, B are saved with NumP 1 and 2.
        j = 1
        With DG

            For Row As Integer = 0 To .RowCount - 1
                If .Item(0, Row).Value <> "" Then
                    ' An empty currency cell defaults to the user's local currency with rate SolM,
                    ' and an empty column 10 defaults to Code2. This happens before both voucher
                    ' calls and the insert, which read these cells.
                    If .Item(7, Row).Value = "" Then .Item(7, Row).Value = Users_LMoney : .Item(8, Row).Value = SolM
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Code2.Text

                    ' The row amount (column 6) goes in the first amount argument against
                    ' Code1/Name1, and the next call puts it in the second amount argument against
                    ' the row's own account (column 10, with code and name from columns 0 and 1).
                    Save_Accounts_To_Vouchers(Val(.Item(6, Row).Value), 0, Code1.Text, Name1.Text, "", "", LVoucher(77) & " / " & .Item(1, Row).Value, CStr(.Item(7, Row).Value), Val(.Item(8, Row).Value), "", "", 0, "", "", 0, SDate.Value, UUID, ACC_D_NumRec, ACC_D_NoInv, Users_LMoney, SolM, Send.Checked, "", 0, "", 10)
                    Save_Accounts_To_Vouchers(0, Val(.Item(6, Row).Value), CStr(.Item(10, Row).Value), "", CStr(.Item(0, Row).Value), CStr(.Item(1, Row).Value), LVoucher(77) & " / " & .Item(1, Row).Value, CStr(.Item(7, Row).Value), Val(.Item(8, Row).Value), "", "", 0, "", "", 0, SDate.Value, UUID, ACC_D_NumRec, ACC_D_NoInv, Users_LMoney, SolM, Send.Checked, "", 0, "", 10)

                    ' This looks up the row's account in ACC_B to take its Rased value. Quotes in
                    ' the code are doubled for the SQL literal.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CStr(.Item(0, Row).Value), "'", "''") & "'", "ACC_B", DS)
                    Dim LineRased As String = "0"
                    ' If the code is not in ACC_B, "0" is written to Rased2.
                    If DS.Tables("ACC_B").Rows.Count > 0 Then LineRased = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
                    ' Grid columns map as follows: 0 CCode, 1 Customer, 2 Rased1, 3 SRate, 4
                    ' SHour, 5 Extra, 6 Wages, 7 Money, 8 SolM, 9 Note, 10 RMoney.
                    Call DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", "'" & UUID & "', " & j & ", '" & Replace(CStr(.Item(7, Row).Value), "'", "''") & "', '" & Replace(CStr(.Item(10, Row).Value), "'", "''") & "', " & Val(.Item(8, Row).Value) & ", 0, '" & Replace(CStr(.Item(0, Row).Value), "'", "''") & "', '" & Replace(CStr(.Item(1, Row).Value), "'", "''") & "', " & Val(.Item(3, Row).Value) & ", " & Val(.Item(4, Row).Value) & ", 0, " & Val(.Item(6, Row).Value) & ", " & Val(.Item(5, Row).Value) & ", " & Val(.Item(2, Row).Value) & ", " & LineRased & ", '" & Replace(CStr(.Item(9, Row).Value), "'", "''") & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)
                    ' Clearing DS keeps this row's ACC_B result from being read as the next row's.
                    DS.Clear()
                    j += 1
                End If
            Next
        End With
        ' The header is written after the lines. Maden and Daen both take SSum, which S_Save
        ' computed through SumNumbers just before this call, and NumInv links the header to
        ' NumRec.
        Call DataUpDate("ACC_D", "[NumRec] = '" & ACC_D_NumRec & "', " & _
                                 "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                                 "[NumB] = " & ACC_D_NumB & ", " & _
                                 "[Code] = 10, " & _
                                 "[NoInv] = '" & ACC_D_NoInv & "', " & _
                                 "[SSendE] = '', " & _
                                 "[NoInvE] = '" & ACC_D_NoInvE & "', " & _
                                 "[Maden] = " & Val(SSum.Text) & ", " & _
                                 "[Daen] = " & Val(SSum.Text) & ", " & _
                                 "[Money] = '" & Users_LMoney & "', " & _
                                 "[NumInv] = " & NumRec & ", " & _
                                 "[SolM] = " & SolM & ", " & _
                                 "[NameD] = '" & NoInv.Text.Trim.Replace("'", "''") & "', " & _
                                 "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " & _
                                 "[Send] = " & Change_To_String(Send.Checked) & ", " & _
                                 "Audit = " & Change_To_String(Audit.Checked) & ", " & _
                                 "[UserName] = '" & Users_UserName & "', " & _
                                 "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                 " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)

        ' The Emp_B header stores ACC_D_NumRec in Name1 and ACC_D_NoInv in Name2, next to the
        ' period fields SWeek, SDay, SMonth and SYear.
        Call DataUpDate("Emp_B", "[NumCode3] = 0, " & _
                                 "[SWeek] = " & SWeek & ", " & _
                                 "[NumCode1] = " & SDay & ", " & _
                                 "[SMonth] = " & SMonth & ", " & _
                                 "[NoInv] = '" & NoInv.Text.Replace("'", "''") & "', " & _
                                 "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                                 "[SYear] = " & Val(SYear.Text) & ", " & _
                                 "[SSum] = " & Val(SSum.Text) & ", " & _
                                 "[SQty] = " & Val(SQty.Text) & ", " & _
                                 "[Code1] = '" & Code1.Text.Replace("'", "''") & "', " & _
                                 "[Name1] = '" & ACC_D_NumRec & "', " & _
                                 "[NumCode2] = " & TableType & ", " & _
                                 "[Code2] = '" & Code2.Text.Replace("'", "''") & "', " & _
                                 "[Name2] = '" & ACC_D_NoInv & "', " & _
                                 "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " & _
                                 "[UserName] = '" & Users_UserName & "', " & _
                                 "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                 " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv, 0, False)

        Call Ref()

        Cursor = Cursors.Default
        Text = TEmployees04(14) & " / " & Users_UserName

    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync reports true, nothing is saved and Ok is False for the caller.
        If Check_Sync(True) Then
            Ok = False
        Else
            Open_Net()

            ' Totals are recalculated before validation so that SS_Save writes current SQty and
            ' SSum values.
            Call SumNumbers()
            ' Each empty account code stops the save with a message, puts focus on the matching
            ' field and sets Ok to False.
            If NumCode1 = "" Then
                MsgBox(LMessage(119), MsgBoxStyle.Exclamation, STitle)
                Code1.Focus()
                Ok = False
            ElseIf NumCode2 = "" Then
                MsgBox(LMessage(120), MsgBoxStyle.Exclamation, STitle)
                Code2.Focus()
                Ok = False
            Else
                Call SS_Save()
                Is_Save(26) = True
                DG.Focus()
                IsChanged = False
                ' Majed runs after IsChanged is reset, so the Save button ends up disabled.
                Call Majed()
            End If

            Call Close_Net()
        End If

    End Sub

    Private Sub Majed()
        On Error Resume Next

        ' Save is enabled only when something changed and NewEdit allows it.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdAdd.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        NoInv.Enabled = Users_EmpChk(29)
        CmdPrint.Enabled = Users_EmpChk(35) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        ' When Users_CheckL(0) is true, Send and Audit keep their current enabled state.
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
        End If

        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)

        ' These checks come last so they override the permission results: with no ACC_D record
        ' Master is disabled, and with no saved record Print and Image are disabled.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False : CmdImage.Enabled = False

    End Sub

    Private Sub SumNumbers()
        On Error Resume Next

        Dim SSale As Double = 0
        ' If the grid has no rows, both totals stay 0.
        SQty.Text = 0
        SSum.Text = 0

        With DG
            If .RowCount > 0 Then
                For Row As Integer = 0 To .RowCount - 1
                    If .Item(0, Row).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1

                        ' Rows in the local currency (or with no currency) use SolM as their rate,
                        ' and other rows use their own rate in column 8.
                        If .Item(7, Row).Value = "" Or _
                           .Item(7, Row).Value = Users_LMoney Then SSale = SolM Else SSale = Val(.Item(8, Row).Value)
                        ' Users_Check(33) chooses between multiplying and dividing each amount by
                        ' its rate, and the final step uses the opposite operation with SolM.
                        ' Example with the multiply branch and SolM = 2: a local row of 100 adds
                        ' 100*2 = 200, and 200/2 gives 100.
                        If Users_Check(33) Then
                            SSum.Text = Val(SSum.Text) + Val(.Item(6, Row).Value) * SSale
                        Else
                            SSum.Text = Val(SSum.Text) + Val(.Item(6, Row).Value) / SSale
                        End If
                    End If
                    ' Every row gets a header number, blank rows included.
                    .Rows(Row).HeaderCell.Value = (Row + 1).ToString
                Next
                If Users_Check(33) Then
                    ' The total is rounded to Users_Digits decimals.
                    SSum.Text = Math.Round(Val(SSum.Text) / SolM, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * SolM, Users_Digits)
                End If
            End If
        End With

    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                ' Inserting below the current row leaves CurrentRow on the old row, so Index + 1
                ' is the new row. The cursor moves there and stays in the same column.
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With

        Call SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_E4(DG)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals and the changed state are refreshed only when the cut helper reports success. The
        ' paste handler below does the same.
        If Cmd_Cut_E4(DG) Then Call SumNumbers() : Call SomethingChanged()
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_E4(DG, True) Then Call SumNumbers() : Call SomethingChanged()
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        ' The current row is removed only after the user confirms.
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)

            Call SomethingChanged()
            Call SumNumbers()
            DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind <> "" Then
            With DG
                ' The search starts at the cell to the right of the current one and moves forward.
                ' It does not wrap back to the top.
                Dim Col As Integer = .CurrentCell.ColumnIndex + 1, Row As Integer = .CurrentRow.Index
                For RowNo As Integer = Row To .RowCount - 1
                    For Col = Col To .ColumnCount - 1
                        If Not .Columns(Col).Visible Then Continue For
                        ' InStr returns the position of the match, so any nonzero result counts as
                        ' found. Hidden columns are skipped.
                        Ok = InStr(.Rows(RowNo).Cells(Col).FormattedValue, SFind)
                        If Ok Then .CurrentCell = .Rows(RowNo).Cells(Col) : .Rows(RowNo).Cells(Col).Selected = True : .Focus() : Exit Sub
                    Next Col
                    Col = 0
                    System.Windows.Forms.Application.DoEvents()
                Next RowNo
            End With
        End If
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FExcel As FrmExcelE = New FrmExcelE
        If FExcel.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            With DG
                If .RowCount = 0 Then
                    i = 0
                Else
                    ' Imported rows are inserted after the current row, or from row 0 when the
                    ' grid is empty. When the grid starts empty, the first insert uses index 0 and
                    ' i stays 0.
                    i = .CurrentRow.Index
                End If

                For k As Integer = 0 To FExcel.DG.RowCount - 1
                    If .RowCount = 0 Then
                        .Rows.Insert(0)
                    Else
                        i += 1
                        .Rows.Insert(i)
                    End If
                    j = 0
                    ' Import columns are placed in the grid's visible columns by display order,
                    ' and hidden columns consume no import column. Example: if column 1 is
                    ' displayed before column 0, import column 0 goes to column 1.
                    For l As Integer = 0 To .ColumnCount - 1
                        For m As Integer = 0 To .ColumnCount - 1
                            If .Columns(m).DisplayIndex = l And .Columns(m).Visible Then
                                .Item(m, i).Value = FExcel.DG.Item(j, k).Value.ToString : j += 1 : Exit For
                            End If
                        Next m
                    Next l
                    System.Windows.Forms.Application.DoEvents()
                Next k
            End With

            Call SomethingChanged()
            Call SumNumbers()

            Cursor = Cursors.Default

        End If
        ' The import form is disposed whether or not the user confirmed.
        FExcel.Dispose()
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' T_NumRec is set before FrmFixedE opens. When PassGo comes back true, the field layout is
        ' reloaded, the grid is resized and the cursor moves to row 0 at the column CCell returns.
        T_NumRec = 144
        Call FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call DG_Size()
            If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub

End Class
