Imports System.ComponentModel
Imports System.Data.SQLite
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports ZXing
Imports Analog
Imports Newtonsoft.Json
Imports UblLarsen.Ubl2
Imports System.Drawing.Printing

Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form


    Private Sub SS_Save()
        On Error Resume Next

        Dim Tax As Integer = 0, Cred As Double, Deb As Double
        Cursor = Cursors.WaitCursor


        Last_UUID_History = UUID
        History_Check(45, SNumRec.Text, Cash_Rec.Shortcut2, SName.Text & " - " & Amount.Text & " " & SMoney.Text)
        '=======
        NumP = 1 :
        RemoveVouchersAccountsBalance(UUID, 0, "")
        '=======
        If NumRec <> 0 Then DataDelete("Stock_D", " Where [CodeA] = 'AA' And NumInv = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)
        '=======
        If NumRec = 0 Then
            If Not SNumRec.ReadOnly Then
                Read_NumB_ACC_D(CodeInv, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = i
            Else
                Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
            End If

            History_Check(44, SNumRec.Text, Cash_Rec.Shortcut2, SName.Text & " - " & Amount.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(12, "ACC_D", CodeInv, SNumRec.Text, NoInv, UUID)
        End If

        If CodeInv = 4 Then
            Cred = Val(Amount.Text)
            Deb = 0
        ElseIf CodeInv = 5 Then
            Deb = Val(Amount.Text)
            Cred = 0
        End If

        DataUpDate("ACC_D", "[Code] = " & CodeInv &
                            ", [NumB] = " & NumB.Text &
                            ", [NumCodeD] = " & NumCodeD &
                            ", [NumRec] = '" & SNumRec.Text.Trim.Replace("'", "''") &
                            "', [Date] = '" & Format(SDate.Value, S_Date) &
                            "', [NoInv] = '" & NoInv &
                            "', [SSendE] = ''" &
                            ", [NoInvE] = '" & Cash_Rec.Shortcut2 &
                            "', [Maden] = " & Cred &
                            ", [Daen] = " & Deb &
                            ", [Betwen] = " & Cred - Deb &
                            ", [Money] = '" & SMoney.Text.Trim.Replace("'", "''") &
                            "', [SolM] = " & Val(SolM.Text) &
                            ", [CodeD] = '" & CodeD.Text.Trim.Replace("'", "''") &
                            "', [NameD] = '" & NameD.Text.Trim.Replace("'", "''") &
                            "', [Note] = '" & Notes.Text.Trim.Replace("'", "''") &
                            "', [SP] = " & Change_To_String(SP.Checked) &
                            ", [Audit] = " & Change_To_String(Audit.Checked) &
                            ", [Send] = " & Change_To_String(Send.Checked) &
                            ", [UserName] = '" & Users_UserName &
                            "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                            " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)


        If Not Cash_Rec.Check(2) And Not Cash_Rec.Check(3) Then
            Tax = -1
        ElseIf Not Cash_Rec.Check(2) And Cash_Rec.Check(3) Then
            Tax = 0
        ElseIf Cash_Rec.Check(2) And Not Cash_Rec.Check(3) Then
            Tax = 1
        ElseIf Cash_Rec.Check(2) And Cash_Rec.Check(3) Then
            Tax = 2
        End If


        With DG
            If Val(SPaid.Text) = 0 Then
                Save_Accounts_To_Vouchers(Deb, Cred, SCode.Text, SName.Text, CCode.Text, Customer.Text, Note.Text.Trim,
                                          SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                          0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                          Send.Checked, CodeD.Text, Tax, "", CodeInv)
            Else
                For n As Integer = 0 To .RowCount - 1
                    If Val(.Item(3, n).Value) <> 0 Then
                        If CodeInv = 4 Then
                            Cred = Val(.Item(3, n).Value) : Deb = 0
                        ElseIf CodeInv = 5 Then
                            Deb = Val(.Item(3, n).Value) : Cred = 0
                        End If

                        If .Item(4, n).Value = "" And Note.Text.Trim <> "" Then
                            .Item(4, n).Value = Note.Text
                        ElseIf .Item(4, n).Value = "" Then
                            .Item(4, n).Value = .Item(0, n).Value & " - " & .Item(1, n).Value
                        End If

                        Save_Accounts_To_Vouchers(Deb, Cred, SCode.Text, SName.Text, CCode.Text, Customer.Text, .Item(4, n).Value,
                                          SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, .Item(7, n).Value, Val(.Item(5, n).Value), .Item(1, n).Value, .Item(6, n).Value,
                                          Val(.Item(8, n).Value), SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                          Send.Checked, CodeD.Text, Tax, .Item(9, n).Value, CodeInv)
                    End If
                Next

                If Val(Advance.Text) <> 0 Then
                    If CodeInv = 4 Then
                        Cred = Val(Advance.Text) : Deb = 0
                    ElseIf CodeInv = 5 Then
                        Deb = Val(Advance.Text) : Cred = 0
                    End If

                    Save_Accounts_To_Vouchers(Deb, Cred, SCode.Text, SName.Text, CCode.Text, Customer.Text, TVoucher03(54),
                                              SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                              0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                              Send.Checked, CodeD.Text, Tax, "", CodeInv)
                End If
            End If
        End With


        If Val(Discount.Text) <> 0 Then

            Dim CCode1 = "", Customer1 = ""

            If CodeInv = 4 Then
                If Tax = 1 Or Tax = 2 Then
                    CCode1 = CCode.Text : Customer1 = Customer.Text
                Else
                    CCode1 = "" : Customer1 = ""
                End If

                Save_Accounts_To_Vouchers(Val(Discount.Text), 0, CodeH.Text, NameH.Text, CCode1, Customer1, TVoucher03(55),
                                      SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                      0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                      Send.Checked, "", Tax, "", CodeInv)

                If Tax = 0 Or Tax = 2 Then
                    CCode1 = CCode.Text : Customer1 = Customer.Text
                Else
                    CCode1 = "" : Customer1 = ""
                End If

                Save_Accounts_To_Vouchers(0, Val(Discount.Text), SCode.Text, SName.Text, CCode1, Customer1, TVoucher03(55),
                                          SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                          0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                          Send.Checked, "", Tax, "", CodeInv)


            ElseIf CodeInv = 5 Then
                If Tax = 0 Or Tax = 2 Then
                    CCode1 = CCode.Text : Customer1 = Customer.Text
                Else
                    CCode1 = "" : Customer1 = ""
                End If

                Save_Accounts_To_Vouchers(Val(Discount.Text), 0, SCode.Text, SName.Text, CCode1, Customer1, TVoucher03(55),
                                          SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                          0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                          Send.Checked, "", Tax, "", CodeInv)

                If Tax = 1 Or Tax = 2 Then
                    CCode1 = CCode.Text : Customer1 = Customer.Text
                Else
                    CCode1 = "" : Customer1 = ""
                End If

                Save_Accounts_To_Vouchers(0, Val(Discount.Text), CodeH.Text, NameH.Text, CCode1, Customer1, TVoucher03(55),
                                      SMoney.Text, Val(SolM.Text), RMoney.Text.Trim, "", 0, "", "",
                                      0, SDate.Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text,
                                      Send.Checked, "", Tax, "", CodeInv)
            End If
        End If


        '=======
        DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]",
                   "'" & UUID & "', 'AA', '" & D_CodeB.Text.Trim.Replace("'", "''") & "', '" & Format(D_Date.Value, S_Date) & "', 0, " &
                          "'" & D_Money.Text.Replace("'", "''") & "', " & D_SolM.SelectedIndex & ", ''",
                   SNumRec.Text, NoInv, 0, False)
        '=======
        Cursor = Cursors.Default
        Text = Cash_Rec.Shortcut2 & " / " & Users_UserName

    End Sub

    Private Sub S_Save()
        On Error Resume Next

        If Check_Sync(True) Then Ok = False : Exit Sub

        Open_Net()

        If SNumRec.Text = "" Then
            MsgBox(LMessage(132), MsgBoxStyle.Exclamation, STitle)
            SNumRec.Focus() : Ok = False
        ElseIf SNameD.Text = "" Then
            MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle)
            CodeD.Focus() : Ok = False
        ElseIf NumCode = "" Then
            MsgBox(LMessage(133), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False
        ElseIf NCustomer = "" And Cash_Rec.Check(8) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle) : Ok = False
            CCode.Focus()
        ElseIf Val(SPaid.Text) <> 0 And (Val(SPaid.Text) > Val(Amount.Text) + Val(Discount.Text)) Then
            MsgBox(LMessage(135), MsgBoxStyle.Exclamation, STitle) : Ok = False
            Amount.Focus()
        ElseIf Val(Discount.Text) <> 0 And (NameH.Text = "") Then
            MsgBox(LMessage(237), MsgBoxStyle.Exclamation, STitle) : Ok = False
            CodeH.Focus()
        Else
            '=======
            Is_Older()
            '= = = = = 
            If Ok Then
                SS_Save() : Ref() : Is_Save(12) = True : SNumRec.Focus() : IsChanged = False : Majed()
            Else
                MsgBox(LMessage(136), MsgBoxStyle.Exclamation, STitle)
                Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus() : Ok = False
            End If
        End If

        Close_Net()

    End Sub

    Private Sub Majed()
        On Error Resume Next
        NameD.Enabled = Users_CheckL(40)
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(33) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(35) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        Label12.Visible = Not Users_Check(21)
        Label26.Visible = Not Users_Check(21)
        Label14.Visible = Not Users_Check(21)
        Label13.Visible = Not Users_Check(21)

        SP.Enabled = Users_CheckL(36)

        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        '======================================= 
        '===========Lock Only Check Box ========= 
        SNumRec.ReadOnly = Cash_Rec.Check(6)
        If Not Users_CheckL(0) Then
            Send.Enabled = Cash_Rec.Check(4)
            Audit.Enabled = Users_CheckL(36)
            SDate.Enabled = Not Cash_Rec.Check(6)
            CodeD.ReadOnly = Cash_Rec.Check(7)
        End If
        MoveAC.Enabled = Users_CheckL(153)
        '=======================================
        If NumRec = 0 Then
            CmdMaster.Enabled = False : CmdImage.Enabled = False
        End If

        If Cash_Rec.TableType = 0 Then
            Label10.Text = TVoucher03(50) & " : "
        ElseIf Cash_Rec.TableType = 1 Then
            Label10.Text = TVoucher03(51) & " : "
        ElseIf Cash_Rec.TableType = 2 Then
            Label10.Text = TVoucher03(52) & " : "
        End If

        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then CmdNew.Enabled = False
        End If
    End Sub


    Private Sub SumNumbers()
        On Error Resume Next
        SPaid.Text = 0
        If DG.RowCount > 0 Then
            For n As Integer = 0 To DG.RowCount - 1
                DG.Rows(n).HeaderCell.Value = (n + 1).ToString()
                SPaid.Text = Math.Round(Val(SPaid.Text) + Val(DG.Item(3, n).Value), Users_Digits)
            Next

            If Val(SPaid.Text) <> 0 And Val(Amount.Text) - Val(SPaid.Text) > 0 Then
                Advance.Text = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
            Else
                Advance.Text = 0
            End If

        End If
    End Sub


    '=================================== 
    '============Command Insert========= 
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next

        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If

        SomethingChanged()
    End Sub


    '============= Fun.Command ========= 
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_Q3(DG, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        If Cmd_Cut_Q3(DG, SDate) Then SumNumbers() : SomethingChanged()
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q3(DG, True) Then SumNumbers() : SomethingChanged()
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)

            SomethingChanged() : SumNumbers() : DG.Focus()
        End If
    End Sub

End Class
