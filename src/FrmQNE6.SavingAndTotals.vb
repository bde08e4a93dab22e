' Handles saving and totalling for a voucher form that has an item grid (DG1) and an account grid
' (DG2). S_Save recomputes both totals with SumNumbers and checks the required fields and the
' debit/credit balance. It then calls SS_Save, which creates the ACC_S and ACC_D header records if
' they are missing, writes every grid row under the document's UUID, and updates both headers so
' that each stores the other's record number. The toolbar handlers edit DG1 and then rerun
' SumNumbers. The shared Ok flag carries success between steps, and the dano flag keeps SumNumbers
' from re-entering itself.
Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' A failing statement stops the save at SaveFailed, where it is reported and Ok is set
        ' False. What was written before it stays written.
        On Error GoTo SaveFailed
        Cursor = Cursors.WaitCursor
        ' History code 53 is logged on every save; code 52 is logged only when a new ACC_S record
        ' is created below.
        History_Check(53, NumInv.Text, Doc_Rec.Shortcut2, Name1.Text & " " & SName2.Text)
        Last_UUID_History = UUID
        ' Balances already recorded under this UUID are removed before the grid rows are written
        ' again under the same UUID.
        RemoveMovementsBalance(UUID)
        RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "")
        ' NumRec of 0 means there is no ACC_S record yet. One is added, and its number is kept in
        ' NumRec so the ACC_D update below can link to it.
        If NumRec = 0 Then
            ' An editable number field passes an empty string to Read_NumB_ACCS, and a read-only
            ' one passes the shown NumInv.Text.
            If Not NumInv.ReadOnly Then
                Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(52, NumInv.Text, Doc_Rec.Shortcut2, Name1.Text & " " & SName2.Text)
            NumRec = Add_Empty_Rec(5, "ACC_S", CodeInv, NumInv.Text, NoInv, UUID)
        End If
        ' ACC_D is created when no record number is held yet or when ACC_D_NumB is still -1.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(7, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 7, NumInv.Text, NoInv, UUID)
        End If

        Dim DD As DataGridView
        Dim I As Integer
        NumP = 1
        DD = DG1
        For I = 0 To DD.RowCount - 1
            ' With Code2 empty, each row's own columns 15 and 2 supply the last two arguments.
            ' Otherwise the header Code2 and SName2 apply to every row.
            If Code2.Text = "" Then
                Save_Documents_To_Movements(CStr(DD.Item(0, I).Tag), CStr(DD.Item(1, I).Value), CDbl(Val(DD.Item(8, I).Value)),
                                            CStr(DD.Item(14, I).Value), CStr(DD.Item(12, I).Value), NumInv.Text, NoInv, CodeInv,
                                            CDate(SDate.Value), CDbl(Val(SolM.Text)), Send.Checked, UUID, CStr(DD.Item(15, I).Value), CStr(DD.Item(2, I).Value))
            Else
                Save_Documents_To_Movements(CStr(DD.Item(0, I).Tag), CStr(DD.Item(1, I).Value), CDbl(Val(DD.Item(8, I).Value)),
                                            CStr(DD.Item(14, I).Value), CStr(DD.Item(12, I).Value), NumInv.Text, NoInv, CodeInv,
                                            CDate(SDate.Value), CDbl(Val(SolM.Text)), Send.Checked, UUID, Code2.Text, SName2.Text)
            End If
        Next
        Dim STr As String
        Dim STr2 As String
        DD = DG2
        STr2 = ""
        NumP = 1
        For I = 0 To DD.RowCount - 1
            STr = DD.Item(13, I).Value
            STr2 = ""
            ' A row with an account in column 2 but no date gets the document date, written back
            ' into the grid so that CDate below reads it.
            If DD.Item(9, I).Value = "" And DD.Item(2, I).Value <> "" Then
                DD.Item(9, I).Value = Format(SDate.Value, "dd/MM/yyyy")
            End If
            ' A row type other than Document or ReturnDoc moves into STr2 and is replaced by the
            ' document kind. For example, "Cash" with CodeInv 3 is passed as ReturnDoc with STr2
            ' "Cash", and with CodeInv 5 as Document with STr2 "Cash".
            If STr <> "Document" And STr <> "ReturnDoc" Then
                STr2 = DD.Item(13, I).Value
                If CodeInv = 3 Then STr = "ReturnDoc"
                If CodeInv <> 3 Then STr = "Document"
            End If
            Save_Accounts_To_Vouchers(Val(DD.Item(0, I).Value), Val(DD.Item(1, I).Value), CStr(DD.Item(2, I).Value), CStr(DD.Item(3, I).Value), CStr(DD.Item(4, I).Value),
                                      CStr(DD.Item(5, I).Value), CStr(DD.Item(6, I).Value), CStr(DD.Item(7, I).Value), CDbl(Val(DD.Item(8, I).Value)), CStr(STr),
                                      CStr(STr2), 44, CStr(DD.Item(10, I).Value), CStr(DD.Item(11, I).Value), CByte(Val(DD.Item(12, I).Value)), CDate(DD.Item(9, I).Value),
                                      UUID, NumInv.Text, NoInv, SMoney.Text, CDbl(SolM.Text), Send.Checked, "", 0, CStr(DD.Item(14, I).Value), CByte(7))
        Next
        'ACC_D
        DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Text.Trim(), "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) &
                   "', [NumB] = " & ACC_D_NumB & ", [Code] = " & 7 &
                   ", [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Doc_Rec.Shortcut2 & "', [NumInv] = " & NumRec &
                   ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) &
                   ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [SolM] = " & Val(SolM.Text) &
                   ", [NameD] = '" & Replace(Name1.Text.Trim(), "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim(), "'", "''") &
                   "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) &
                   ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        'ACC_S
        DataUpDate("ACC_S", "[NumInv] = '" & Replace(NumInv.Text.Trim(), "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) &
                   "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [CodeInv] = " & CodeInv &
                   ", [SSendE] = '', [NoInv] = '" & NoInv & "', [NoInvE] = '" & Doc_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) &
                   ", [NDoc] = " & Val(SumNum.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [SolM] = " & Val(SolM.Text) &
                   ", [Code1] = '" & Replace(Code1.Text.Trim(), "'", "''") & "', [Name1] = '" & Replace(Name1.Text.Trim(), "'", "''") & "', [Code2] = '" & Replace(Code2.Text.Trim(), "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim(), "'", "''") &
                   "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) &
                   ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        Cursor = Cursors.Default
        ' The caption shows the shortcut, the user and the NumB read or assigned during this save.
        Text = Doc_Rec.Shortcut2 & " / " & Users_UserName & " - " & NumB
        Exit Sub
SaveFailed:
        ' A failing step is reported and leaves Ok False, so S_Save does not mark the voucher saved.
        Ok = False : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub


    ''' <summary>
    ''' Validates, then saves. Ok tells callers whether the save went through, and the connection
    ''' opened here is closed on every path after Check_Sync.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
            Return
        End If
        Open_Net()
        ' Totals are recomputed with Sam True, so only DG2 rows with an account count, and Betwen
        ' is fresh for the balance check below.
        SumNumbers(1, True)
        SumNumbers(2, True)
        If NumInv.Text = "" Then
            MsgBox(LMessage(144), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
        ElseIf NumCode1 = "" Then
            MsgBox(LMessage(141), MsgBoxStyle.Exclamation, STitle) 'NumCode1
            Ok = False
            Code1.Focus()
        ElseIf NumCode2 = "" And CodeInv <> 3 Then
            MsgBox(LMessage(145), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code2.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
        Else
            ' Ok is read right after Is_Older. When it is False, message 146 is shown and NumB is
            ' read again from the typed number.
            Is_Older()
            If Ok Then
                SS_Save()
                ' Both Close_Net and Return belong to the single-line If, so a failed SS_Save
                ' leaves Is_Save and IsChanged untouched.
                If Not Ok Then Close_Net() : Return
                Is_Save(21) = True
                NumInv.Focus()
                If IsRef Then
                    Ref(1)
                    Ref(2)
                End If
                ' IsChanged is cleared before Majed, so Majed disables the save button.
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(146), MsgBoxStyle.Exclamation, STitle)
                NumInv.Focus()
                Ok = False
                Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
            End If
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets each control's Enabled or ReadOnly state from user permissions, document settings and
    ''' the current record numbers.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        Name1.Enabled = Users_CheckL(50)
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(43) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(45) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Enabled = Users_CheckL(46)
        ' Save is available only when something changed and NewEdit is True.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        NumInv.ReadOnly = Doc_Rec.Check(7)
        ' Only users without permission 0 get Send, Audit and SDate restricted.
        If Not Users_CheckL(0) Then
            Send.Enabled = Doc_Rec.Check(5)
            Audit.Enabled = Users_CheckL(46)
            SDate.Enabled = Not Doc_Rec.Check(8)
        End If
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        ' These checks come after the permission lines so that they override them: there is no
        ' master without an ACC_D record, and no image or print without an ACC_S record.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        ' Val("Freeze") is 0, so the nested If disables New whenever Tag is "Freeze".
        If Val(Tag) = 0 Then If Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub

    ''' <summary>
    ''' Index 1 totals DG1 into Total and SumNum. Any other index totals DG2 into Maden, Daen and
    ''' Betwen. Sam True limits DG2 to rows that have an account.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        Dim I As Integer
        Dim Dd As Double
        ' dano is cleared while totalling and restored at the end, so a call made while another is
        ' running returns at once.
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            Total.Text = 0
            SumNum.Text = 0
            If DG1.RowCount > 0 Then
                For I = 0 To DG1.RowCount - 1
                    ' SumNum counts only rows with column 1 filled, while Total adds column 8 of
                    ' every row.
                    If DG1.Item(1, I).Value <> "" Then SumNum.Text = Val(SumNum.Text) + 1
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                    Total.Text = Val(Total.Text) + Val(DG1.Item(8, I).Value)
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                Ins_To_Flex2()
            End If
        Else
            Dd = 0
            ' A zero or empty document rate becomes 1, keeping the later division by SolM defined.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For I = 0 To DG2.RowCount - 1
                    If (Sam And DG2.Item(2, I).Value <> "") Or Not Sam Then
                        ' Rows in the document currency, or with no currency or account, use the
                        ' document rate SolM. Other rows use their own rate in column 8.
                        If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Then
                            Dd = Val(SolM.Text)
                        Else
                            Dd = Val(DG2.Item(8, I).Value)
                        End If
                        ' For example, with SolM 2 and a debit of 100 at rate 4, setting 33 gives
                        ' 100*4/2 = 200 and otherwise 100/4*2 = 50. A row at the document rate
                        ' stays 100 either way.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) * Dd
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) * Dd
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) / Dd
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) / Dd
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
                ' Betwen holds the absolute difference and is 0 only when both sides agree after
                ' rounding.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            ' After the insert, CurrentRow still points at the old row, so Index + 1 is the new
            ' row, and the column is kept.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_Q6(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        If Cmd_Cut_Q6(DG1, SDate) Then
            ' Passing 0 as Sam means False, so every DG2 row is totalled.
            SumNumbers(1, 0)
            SumNumbers(2, 0)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q6(DG1, True) Then
            SumNumbers(1, 0)
            SumNumbers(2, 0)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Return
        ' The current row is removed only after a Yes to the confirmation.
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, 0)
            SumNumbers(2, 0)
            DG1.Focus()
        End If
    End Sub
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim I As Integer, X As Integer
        If DG1.RowCount = 0 Then Return
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Return
        ' The search starts one cell to the right of the current cell and goes forward row by row
        ' without wrapping. When nothing is found, the selection stays where it was.
        X = DG1.CurrentCell.ColumnIndex + 1
        For I = DG1.CurrentRow.Index To DG1.RowCount - 1
            For X = X To DG1.ColumnCount - 1
                If DG1.Columns(X).Visible = False Then Continue For
                ' The match is a substring test on the displayed text, and it overwrites the
                ' shared Ok flag.
                Ok = InStr(DG1.Rows(I).Cells(X).FormattedValue, SFind) <> 0
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(I).Cells(X)
                    DG1.Rows(I).Cells(X).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            ' Rows after the first one are searched from column 0.
            X = 0
            Application.DoEvents()
        Next
    End Sub
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' T_NumRec is set before FrmFixedE opens modally over this form. PassGo tells whether to
        ' reload the grid's fields.
        T_NumRec = 123
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            ' After the reload, the first row is selected at the column chosen by CCell(DG1, -1).
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

End Class
