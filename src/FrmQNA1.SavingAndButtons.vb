' Saves a voucher from this form's header fields and grid rows, and handles the grid and toolbar
' buttons around that save. S_Save validates the voucher, then lets SS_Save write it: the header
' goes to ACC_D and each grid row goes through Save_Accounts_To_Vouchers. SumNumbers recalculates
' the Maden, Daen and Betwen totals from the grid, and the grid-editing buttons call it again
' after they change rows. Majed sets which controls are enabled from the user's permission checks,
' NumRec, IsChanged and NewEdit. The code shares module-level state with other forms and helpers,
' including Ok, UUID, NumRec, i, T_UUID and tNoInv, and often sets it just before it opens another
' form.
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because of On Error Resume Next, a failing step is skipped silently and the later steps
    ''' still run, so the header update and row saves are attempted even if an earlier call failed.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Call History_Check(37, SNumRec.Text, OperationType1(0), Maden.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1
        ' Called with the voucher's UUID before the grid rows are saved again under the same UUID.
        Call RemoveVouchersAccountsBalance(UUID, 0, "")
        ' NumRec = 0 means the voucher has no stored record yet. A new empty ACC_D row is created,
        ' and its number becomes NumRec, so a second save updates that row instead of adding
        ' another one.
        If NumRec = 0 Then
            ' When the voucher number can be edited, NumB is read without the number text. When it
            ' is read-only, the current SNumRec text and the "000000" argument are passed. Both
            ' calls return the value through i.
            If SNumRec.ReadOnly = False Then
                Call Read_NumB_ACC_D(0, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = CStr(i)
            Else
                Call Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text)
                NumB.Text = CStr(i)
            End If
            Call History_Check(36, SNumRec.Text, OperationType1(0), Maden.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec.Text, NoInv, UUID)
        End If
        ' Text fields have each ' doubled before they go into the SET clause. Numeric fields go
        ' through Val, so non-numeric text is stored as 0. NumB.Text is inserted as it stands.
        Call DataUpDate("ACC_D", "[NumCodeD] = " & NumCodeD & ", [NumRec] = '" & Replace(SNumRec.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInvE] = '" & OperationType2(0) & "', [SSendE] = '', [NumB] = " & NumB.Text & ", [Code] = 0, [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Replace(SMoney.Text.Trim, "'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Replace(NameD.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)
        With DG
            For k As Integer = 0 To .RowCount - 1
                ' A row with text in column 2 and an empty column 12 gets the voucher date as
                ' "yyyy/MM/dd" before it is saved, so every filled row carries a date.
                If .Item(12, k).Value = "" And .Item(2, k).Value <> "" Then .Item(12, k).Value = Format(SDate.Value, "yyyy/MM/dd")
                Call Save_Accounts_To_Vouchers(Val(.Item(0, k).Value), Val(.Item(1, k).Value), .Item(2, k).Value, .Item(3, k).Value, .Item(4, k).Value, .Item(5, k).Value, .Item(6, k).Value, .Item(7, k).Value, Val(.Item(8, k).Value), .Item(11, k).Value, .Item(15, k).Value, CInt(Val(.Item(13, k).Value)), .Item(10, k).Value, .Item(14, k).Value, CByte(Val(.Item(16, k).Value)), .Item(12, k).Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, .Item(17, k).Value, 0)
            Next k
        End With
        Cursor = Cursors.Default
        Me.Text = TVoucher01(20) & " / " & Users_UserName
    End Sub
    ''' <summary>
    ''' Is_Ref is True only from the Save button. CmdNew passes False because it reloads the card
    ''' itself afterwards. The caller reads the result through the shared Ok flag.
    ''' </summary>
    Private Sub S_Save(Is_Ref As Boolean)
        ' This exit comes before Open_Net, so there is no connection to close here.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        SNumRec.Text = SNumRec.Text.Trim

        Call Open_Net()
        ' Totals are recalculated from filled rows only (Sam = True) right before validation, so
        ' the Betwen check below sees current figures.
        Call SumNumbers(True)
        If SNumRec.Text = "" Then
            MsgBox(LMessage(127), vbExclamation, STitle)
            SNumRec.Focus()
            Ok = False
            GoTo Err_
        End If
        ' Betwen holds |Maden − Daen|, so any non-zero value means the two totals do not balance
        ' and the voucher is refused.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), vbExclamation, STitle)
            DG.Focus()
            Ok = False
            GoTo Err_
        End If
        ' Is_Older decides through Ok whether the save may go ahead.
        Call Is_Older()
        If Ok = True Then
            Call SS_Save()
            Is_Save(10) = True
            If Is_Ref = True Then Call Ref()
            SNumRec.Focus()
            IsChanged = False
            Call Majed()
        Else
            MsgBox(LMessage(129), vbExclamation, STitle)
            ' On refusal NumB is read again for the current voucher number, the same way SS_Save
            ' does when SNumRec is read-only.
            Call Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text)
            NumB.Text = CStr(i)
            SNumRec.Focus()
            Ok = False
        End If
' Every path after Open_Net ends here, including the validation GoTo jumps, so the connection is
' always closed.
Err_:   Call Close_Net()

    End Sub
    ''' <summary>
    ''' The results depend on the order of the assignments. Later lines override earlier ones: Print
    ''' and Image are disabled again when NumRec = 0, and New and Master are disabled for a "Freeze"
    ''' tag.
    ''' </summary>
    Private Sub Majed()

        On Error Resume Next
        NameD.Enabled = Users_CheckL(30)
        CmdRef.Enabled = Not OpenHistory
        CmdImage.Enabled = 1 And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(23) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(25) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(0) And Not OpenHistory
        SP.Enabled = Users_CheckL(26)
        ' Save is enabled only when something has changed and NewEdit allows editing.
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        SNumRec.ReadOnly = Users_Check(6)
        ' These three controls are set only when Users_CheckL(0) is False. Otherwise they keep
        ' their previous state.
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
            SDate.Enabled = Not Users_Check(7)
        End If

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' Val("Freeze") is 0, so the inner text test can be reached.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdMaster.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sam = True counts only rows with text in column 2, while Sam = False counts every row.
    ''' Because And binds tighter than Or, the row test reads (Sam And filled) Or Not Sam.
    ''' </summary>
    Private Sub SumNumbers(Sam As Boolean)
        On Error Resume Next
        Dim SolM1 As Double = 0
        ' A zero or blank voucher rate is forced to 1, so the final division or multiplication by
        ' SolM never uses 0.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
        If DG.RowCount > 0 Then
            For r As Integer = 0 To DG.RowCount - 1
                If Sam = True And DG.Item(2, r).Value <> "" Or Sam = False Then
                    ' A row uses the voucher rate SolM if its currency (column 7) is blank, if
                    ' column 2 is blank, or if the currency matches the voucher currency.
                    ' Otherwise it uses its own rate from column 8.
                    If DG.Item(7, r).Value = "" Or DG.Item(2, r).Value = "" Or DG.Item(7, r).Value = SMoney.Text Then
                        SolM1 = Val(SolM.Text)
                    Else
                        SolM1 = Val(DG.Item(8, r).Value)
                    End If
                    ' Example with voucher rate 2, and a row in another currency with rate 4 and
                    ' 10 in column 0. With Users_Check(33) the row adds 10×4 = 40, and the final
                    ' step divides to 40/2 = 20. Without it the row adds 10/4 = 2.5, and the final
                    ' step multiplies to 2.5×2 = 5.
                    If Users_Check(33) Then
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, r).Value) * SolM1
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, r).Value) * SolM1
                    Else
                        ' Only the dividing branch falls back to the voucher rate for a zero row
                        ' rate. In the multiplying branch such a row adds 0.
                        If SolM1 = 0 Then SolM1 = Val(SolM.Text)
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, r).Value) / SolM1
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, r).Value) / SolM1
                    End If
                End If
                ' Row headers show 1-based row numbers. They are refreshed for every row,
                ' including rows the Sam filter skips.
                DG.Rows(r).HeaderCell.Value = (r + 1).ToString
            Next r
            If Users_Check(33) Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
    End Sub
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            Call DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            ' Inserting below the current row leaves the current row's index unchanged, so Index +
            ' 1 is the new row. The cursor moves there and keeps its column.
            Call DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_Q1(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click

        ' The cut and paste helpers return True only when the grid changed. Totals (all rows) and
        ' the changed state are updated only in that case.
        If Cmd_Cut_Q1(DG, SDate) Then
            SumNumbers(False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click

        If Cmd_Past_Q1(DG, True) Then
            SumNumbers(False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        ' When the grid is empty there is no current row to delete.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(False)
            DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        ' The previous search text is offered as the default. An empty answer, which includes
        ' Cancel, stops the search.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The search starts in the cell to the right of the current one. Later rows are scanned
        ' from column 0, and earlier rows are never revisited. Hidden columns are skipped, and
        ' matching is a substring test on the displayed text.
        Dim Col As Integer = DG.CurrentCell.ColumnIndex + 1
        For Rw As Integer = DG.CurrentRow.Index To DG.RowCount - 1
            For Col = Col To DG.ColumnCount - 1
                If Not DG.Columns(Col).Visible Then GoTo Next_J1
                Ok = (InStr(DG.Rows(Rw).Cells(Col).FormattedValue, SFind) <> 0)
                If Ok Then
                    ' The matching cell is selected. CurrentCell is not moved.
                    DG.Rows(Rw).Cells(Col).Selected = True
                    DG.Focus()
                    Exit Sub
                End If
Next_J1:
            Next Col
            Col = 0
            ' Lets the form repaint while long grids are scanned.
            Application.DoEvents()
        Next Rw
    End Sub
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim objExcel As New FrmExcelA
        If objExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows go below the current row, or start at row 0 when the grid is empty.
            ' After that, i always points at the row just inserted.
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            For Ro = 0 To objExcel.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    Call DG.Rows.Insert(0)
                Else
                    i += 1
                    Call DG.Rows.Insert(i)
                End If
                j = 0
                ' Source columns are taken in order and written to visible target columns in their
                ' display order. For example, if visible column 3 is displayed before column 0,
                ' source column 0 goes to column 3 and source column 1 goes to column 0.
                For Display = 0 To DG.ColumnCount - 1
                    For C = 0 To DG.ColumnCount - 1
                        If DG.Columns(C).DisplayIndex = Display And DG.Columns(C).Visible Then
                            DG.Item(C, i).Value = objExcel.DG.Item(j, Ro).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                Application.DoEvents()
            Next
            SomethingChanged()
            SumNumbers(False)
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' Sets the shared T_NumRec value before the fixed-fields dialog opens. PassGo reports
        ' whether its changes should be applied.
        T_NumRec = 7
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Call DG_Size()
            If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Loads the ACC_Y rows for the voucher currency and the ACC_D_E rows for this UUID into DS
        ' for report 5. DS is cleared afterwards so rows do not pile up across prints.
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [UUID] = '" & UUID & "'", "ACC_D_E", DS)
        Call ClassReportA.Print_Crystal(DS, 5, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts True, so the form is cleared unless a save was requested and that save set Ok
        ' to False. Answering No discards the changes.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Answer As Integer = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If Answer = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor

            If Answer = vbYes Then S_Save(False)
        End If
        If Ok Then
            Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
            ' Clearing UUID and setting NewEdit puts the form into new-voucher state before
            ' Fill_Card refills it.
            NewEdit = True
            UUID = ""

            SNumRec.Focus()
            Fill_Card(Not Users_Check(24))
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click

        On Error Resume Next
        ' The current UUID and NoInv are placed in shared variables before the BCode-specific form
        ' opens. Each case also clears one GSearch slot and sets one New_Edit slot from a
        ' permission check. A BCode with no case opens nothing.
        T_UUID = UUID
        tNoInv = NoInv
        Select Case BCode
            Case 1, 2, 3
                Dim fm As New FrmQNA2
                GSearch(11) = ""
                tCodeInv = BCode
                New_Edit(11) = Users_CheckL(32)

                ' Users_Check(10) decides whether the form opens modeless or modal.
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 4, 5
                Dim fm As New FrmQNA3
                GSearch(12) = ""
                tCodeInv = BCode
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 6
                Dim fm As New FrmQNA5
                GSearch(15) = ""
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 7
                Dim fm As New FrmQNA6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 8
                Dim fm As New FrmSNA80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 10
                Dim fm As New FrmENA4
                GSearch(24) = ""
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 11
                Dim fm As New FrmENA5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' This form also receives the UUID directly through Q_UUID.
                fm.Q_UUID = T_UUID
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 12
                Dim fm As New FrmENA6
                GSearch(26) = ""
                New_Edit(28) = Users_EmpChk(42)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)

            Case 13
                Dim fm As New FrmSNA70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 14
                Dim fm As New FrmSNA61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 15
                Dim fm As New FrmSNA11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 16
                Dim fm As New FrmSNA12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 17
                Dim fm As New FrmSNA13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 18
                Dim fm As New FrmSNA20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 19
                Dim fm As New FrmBNA3
                GSearch(12) = ""
                ' tCodeInv is set to BCode for codes 1–5, to 10 here, and to -1 for the other
                ' listed codes, and it is left unchanged for 10–12.
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
            Case 20
                Dim fm As New FrmSNA30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then fm.Show(Me) Else fm.ShowDialog(Me)
        End Select

    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
        Call Fill_Card(True)
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Documents can be attached only to a voucher that is already stored (NumRec <> 0). The
        ' shared NoInv, voucher number and UUID are set before the document form opens modally.
        If NumRec <> 0 Then
            Dim BF As New FrmDocA
            Call History_Check(56, SNumRec.Text, OperationType1(0), Maden.Text & " " & SMoney.Text)
            tNoInv = NoInv
            tTPay = SNumRec.Text

            T_UUID = UUID
            BF.ShowDialog(Me)
        End If

    End Sub

End Class
