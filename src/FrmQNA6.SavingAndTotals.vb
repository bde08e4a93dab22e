' Saves a voucher form and keeps its totals and row editing in step. S_Save checks the header and
' the debit/credit balance, then calls SS_Save. SS_Save removes the balances posted earlier under
' the form's UUID and creates the ACC_S and ACC_D records if needed. It then writes each DG1 row
' as a movement and each DG2 row as a voucher line, and updates both header records by UUID.
' SumNumbers rebuilds the DG1 count and total and the DG2 debit, credit and difference, and the
' row buttons call it after edits. Majed sets which controls are enabled; Ok, NumRec, NumQ and
' ACC_D_NumB are shared between these steps.
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

#Region " * Properties... "
#End Region

#Region " * Save and Search Procedures "
    Private Sub SS_Save()
        ' A failing call stops the later steps at SaveFailed, where it is reported and Ok is set
        ' False. Nothing already written is undone.
        On Error GoTo SaveFailed
        ' اضافة حركة دفترية جديده
        '-----------------------------------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor

        ' The history entry is written before any balances are removed, so it is in place even if
        ' a later step fails.
        History_Check(53, NumInv.Text, Doc_Rec.Shortcut1, Name1.Text & " " & SName2.Text)
        Last_UUID_History = UUID
        ' Balances already posted under this UUID are cleared first so that the movements and
        ' voucher lines written below replace them rather than add to them.
        RemoveMovementsBalance(UUID)
        RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        ' حفظ بيانات السند
        '-----------------------------------------------------------------------------------
        If NumRec = 0 Then
            ' A header record is created only once; an editable number field lets Read_NumB_ACCS
            ' assign NumB, while a read-only one passes the typed number.
            If NumInv.ReadOnly = False Then
                Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(52, NumInv.Text, Doc_Rec.Shortcut1, Name1.Text & " " & SName2.Text)
            ' The record number from Add_Empty_Rec is kept in NumRec, so later saves of the same
            ' voucher skip this block and update the existing row.
            NumRec = Add_Empty_Rec(5, "ACC_S", CodeInv, NumInv.Text, NoInv, UUID)
        End If
        ' The ACC_D record is created when none exists yet or when ACC_D_NumB is -1, with NumQ
        ' taking its new record number.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(7, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 7, NumInv.Text, NoInv, UUID)
        End If
        ' حفظ اسطر السند
        '-----------------------------------------------------------------------------------
        NumP = 1
        ' With Code2 empty each row passes its own values from columns 15 and 2; otherwise the
        ' form's Code2 and SName2 go with every row.
        With DG1
            For I = 0 To .RowCount - 1
                If Code2.Text = "" Then
                    Save_Documents_To_Movements(.Item(0, I).Tag, .Item(1, I).Value, Val(.Item(8, I).Value), .Item(14, I).Value, .Item(12, I).Value, NumInv.Text, NoInv, CodeInv, SDate.Value, Val(SolM.Text), Send.Checked, UUID, .Item(15, I).Value, .Item(2, I).Value)
                Else
                    Save_Documents_To_Movements(.Item(0, I).Tag, .Item(1, I).Value, Val(.Item(8, I).Value), .Item(14, I).Value, .Item(12, I).Value, NumInv.Text, NoInv, CodeInv, SDate.Value, Val(SolM.Text), Send.Checked, UUID, Code2.Text, SName2.Text)
                End If
            Next I
        End With

        ' NumP is reset to 1 before the second grid, as it was before the first.
        NumP = 1
        With DG2
            Dim NumDocInvN As String = "", TP As String = ""
            For I = 0 To .RowCount - 1
                TP = .Item(13, I).Value
                NumDocInvN = ""
                ' A line that has an account in column 2 but no date in column 9 takes the voucher
                ' date, written back into the grid.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then
                    .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If
                ' Column 13 holds either a type word or a document number; for example "A12" with
                ' CodeInv 1 becomes NumDocInvN "A12" and TP "Document", or TP "ReturnDoc" when
                ' CodeInv is 3.
                If TP <> "Document" And TP <> "ReturnDoc" Then
                    NumDocInvN = .Item(13, I).Value
                    If CodeInv = 3 Then TP = "ReturnDoc" Else TP = "Document"
                End If
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), TP, NumDocInvN, 44, .Item(10, I).Value, .Item(11, I).Value, Val(.Item(12, I).Value), .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, .Item(14, I).Value, 7)
            Next I
        End With

        ' حفظ بيانات التقرير
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, MdlConnection.S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 7, [NoInv] = '" & NoInv.Replace("'", "''") & "', [SSendE] = '', [NoInvE] = '" & Doc_Rec.Shortcut2.Replace("'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Name1.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, MdlConnection.S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        ' حفظ بيانات المسحوبات
        '-----------------------------------------------------------------------------------
        DataUpDate("ACC_S", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, MdlConnection.S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [CodeInv] = " & CodeInv & ", [SSendE] = '', [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & Doc_Rec.Shortcut2.Replace("'", "''") & "', [Total] = " & Val(Total.Text) & ", [NDoc] = " & Val(SumNum.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [Code1] = '" & Code1.Text.Trim.Replace("'", "''") & "', [Name1] = '" & Name1.Text.Trim.Replace("'", "''") & "', [Code2] = '" & Code2.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, MdlConnection.S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        ' The cursor is restored only on success here; the failure path restores it itself.
        Me.Cursor = Cursors.Default
        ' The caption is rebuilt so it shows the number NumB that was just assigned or kept.
        Me.Text = Doc_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
        Exit Sub
SaveFailed:
        ' A failing step is reported and leaves Ok False, so S_Save does not mark the voucher saved.
        Ok = False : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    Private Sub S_Save(ByVal IsRef As Boolean)
        ' Errors inside this routine are skipped and execution moves on, so failures inside
        ' SS_Save are reported only through its own handler and Ok.
        On Error Resume Next
        'حفظ بيانات بشكلها النهائي
        '-----------------------------------------------------------------------------------
        If Check_Sync(True) Then Ok = False : Exit Sub
        ' Every exit after the connection opens goes through Y, so Close_Net always runs once it
        ' is open.
        Open_Net()
        ' Both totals are rebuilt with Sam True, so only DG2 rows that have an account count
        ' toward Betwen before the balance check.
        SumNumbers(1, True)
        SumNumbers(2, True)
        ' The checks run in a fixed order: voucher number, Code1, Code2 (not required when CodeInv
        ' is 3), then balance; the first failure focuses its field and stops.
        If NumInv.Text = "" Then
            MsgBox(LMessage(144), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False : GoTo Y
        ElseIf NumCode1 = "" Then
            MsgBox(LMessage(141), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code1.Focus()
            GoTo Y
        ElseIf NumCode2 = "" And CodeInv <> 3 Then
            MsgBox(LMessage(145), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code2.Focus()
            GoTo Y
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            GoTo Y
        End If
        ' Ok is tested straight after Is_Older; when it is False the message is shown and NumB is
        ' read again for the typed number.
        Is_Older()
        If Ok Then
            SS_Save()
            ' SS_Save sets Ok False on failure, which skips the saved flag and the refresh.
            If Not Ok Then GoTo Y
            MdlConnection.Is_Save(21) = True
            NumInv.Focus()
            If IsRef Then Ref(1) : Ref(2)
            ' IsChanged is cleared before Majed so the save button comes back disabled.
            IsChanged = False
            Majed()
        Else
            MsgBox(MdlConnection.LMessage(146), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            NumInv.Focus()
            Ok = False
            Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
        End If
Y:      Close_Net()
    End Sub
    Private Sub Majed()
        On Error Resume Next
        ' مايسمح باستخدامه وما لايسمح للمستخدم مدخل السند
        '-----------------------------------------------------------------------------------
        Name1.Enabled = Users_CheckL(50)
        CmdImage.Enabled = Not OpenHistory
        CmdNew.Enabled = Users_CheckL(43) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(45) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Enabled = Users_CheckL(46)
        ' Save is enabled only when something changed and NewEdit allows it.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        NumInv.ReadOnly = Doc_Rec.Check(7)
        ' When Users_CheckL(0) is False, Send, Audit and the date follow the document and
        ' permission settings; otherwise they are left as they are.
        If Not Users_CheckL(0) Then
            Send.Enabled = Doc_Rec.Check(5)
            Audit.Enabled = Users_CheckL(46)
            SDate.Enabled = Not Doc_Rec.Check(8)
        End If

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)

        ' The master, image and print buttons stay off until the ACC_D or ACC_S record exists.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        ' Val("Freeze") is 0, so this disables CmdNew whenever the form's Tag is "Freeze".
        If Val(Me.Tag) = 0 Then If Me.Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
#End Region

#Region " * Cells Procedures "
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        '-----------------------------------------------------------------------------------
        If dano Then
            dano = False
            If Index = 1 Then
                Total.Text = 0 : SumNum.Text = 0
                With DG1
                    If .RowCount > 0 Then
                        For I = 0 To .RowCount - 1
                            ' SumNum counts rows with a value in column 1, while Total adds column
                            ' 8 from every row; row headers are renumbered from 1.
                            If .Item(1, I).Value <> "" Then SumNum.Text = Val(SumNum.Text) + 1
                            .Rows(I).HeaderCell.Value = (I + 1).ToString
                            Total.Text = Val(Total.Text) + Val(.Item(8, I).Value)
                        Next
                        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                        Ins_To_Flex2()
                    End If
                End With
            Else
                Dim SSV As Double = 0
                ' A zero or blank rate is set to 1 so the divisions below cannot divide by zero.
                If Val(SolM.Text) = 0 Then SolM.Text = 1
                Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
                With DG2
                    If .RowCount > 0 Then
                        For I As Integer = 0 To .RowCount - 1
                            If (Sam = True And .Item(2, I).Value <> "") Or Sam = False Then
                                ' Rows with no currency, no account or the voucher's own currency
                                ' use the voucher rate SolM; other rows use their own rate in
                                ' column 8.
                                If .Item(7, I).Value = "" Or .Item(2, I).Value = "" Or .Item(7, I).Value = SMoney.Text Then
                                    SSV = Val(SolM.Text)
                                Else
                                    SSV = Val(.Item(8, I).Value)
                                End If
                                ' Users_Check(33) picks the direction. Example: SolM 2, row debit
                                ' 100 at rate 4: multiplying gives 400, then 400/2 = 200; dividing
                                ' gives 25, then 25*2 = 50.
                                If Users_Check(33) Then
                                    Maden.Text = Val(Maden.Text) + Val(.Item(0, I).Value) * SSV
                                    Daen.Text = Val(Daen.Text) + Val(.Item(1, I).Value) * SSV
                                Else
                                    Maden.Text = Val(Maden.Text) + Val(.Item(0, I).Value) / SSV
                                    Daen.Text = Val(Daen.Text) + Val(.Item(1, I).Value) / SSV
                                End If
                            End If
                        Next I
                        If Users_Check(33) Then
                            Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                            Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                        Else
                            Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                            Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                        End If
                        ' Betwen is the rounded absolute difference, so S_Save accepts the voucher
                        ' only when it is zero.
                        Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                    End If
                End With
            End If
            dano = True
        End If
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' إدراج سطر جديد
        '-----------------------------------------------------------------------------------
        With DG1
            ' An empty grid gets its first row at index 0; otherwise the new row goes below the
            ' current one and the cursor moves onto it in the same column.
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
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        ' نسخ السطر
        '-----------------------------------------------------------------------------------
        Cmd_Copy_Q6(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' قص السطر
        '-----------------------------------------------------------------------------------
        If Cmd_Cut_Q6(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        ' لصق السطر
        '-----------------------------------------------------------------------------------
        If Cmd_Past_Q6(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' حذف السطر
        '-----------------------------------------------------------------------------------
        With DG1
            If .RowCount = 0 Then Exit Sub
            ' The current row is removed only after the user confirms, and then both totals are
            ' rebuilt.
            If MsgBox(MdlConnection.LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
                .Rows.RemoveAt(.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
                .Focus()
            End If
        End With
    End Sub
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        ' خاصية البحث
        '-----------------------------------------------------------------------------------
        With DG1
            If .RowCount = 0 Then Exit Sub
            SFind = InputBox(LMessage(21), STitle, SFind)
            If SFind <> "" Then
                ' The search starts one column right of the current cell, then scans every
                ' following row from column 0; it does not wrap back to the top.
                Dim X As Integer = .CurrentCell.ColumnIndex + 1
                For I As Integer = .CurrentRow.Index To .RowCount - 1
                    For J As Integer = X To .ColumnCount - 1
                        If Not .Columns(J).Visible Then Continue For
                        ' InStr returns the match position, and a nonzero value becomes True in
                        ' the shared Ok flag, so this search overwrites Ok.
                        Ok = InStr(.Rows(I).Cells(J).FormattedValue, SFind)
                        If Ok Then
                            .CurrentCell = .Rows(I).Cells(J)
                            .Rows(I).Cells(J).Selected = True
                            .Focus()
                            Exit Sub
                        End If
                    Next
                    X = 0
                    ' Pending window messages are handled after each row so a long search does not
                    ' freeze the form.
                    Application.DoEvents()
                Next
            End If
        End With
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' تخصيص الحقول
        '-----------------------------------------------------------------------------------
        T_NumRec = 23
        FrmFixedA.ShowDialog(Me)
        If MdlConnection.PassGo Then
            Get_Fields()
            DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub
#End Region

End Class
