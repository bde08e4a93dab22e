Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports adodb
Imports System.Math

Imports System.Data.OleDb

Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 0 Then
                If Col = 6 Then
                    Read_Text(Me.ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 7 Then
                    Read_SMoney(Me.ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 9 Then
                    Read_SNoInv(Me.ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 11 Then
                    Read_Text(Me.ACombo1, "ACC_E", "RMoney")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 12 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If

                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                If Col <> 12 Then
                    SendKeys.Send("{End}")
                End If
            Else
                If Col = 6 Then
                    Read_Text(Me.ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 7 Then
                    Read_SMoney(Me.ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 9 Then
                    Read_SNoInv(Me.ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 11 Then
                    Read_Text(Me.ACombo1, "ACC_E", "RMoney")

                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 12 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If

    End Sub

    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            CodeD.Text = ""
            If Users_CPOSBox = "" Then
                CodeD.Text = Cash_Rec.Code1
            Else
                CodeD.Text = Users_CPOSBox
            End If
            NameD.Text = Users_PartName
            SMoney.Text = Cash_Rec.Money
        End If

        NumRec = 0
        SDate.Value = Now.Date
        NumB.Text = ""
        NoInv = Cash_Rec.Shortcut1
        SNumRec.Text = ""
        Note.Text = ""

        Send.Checked = Cash_Rec.Check(0)
        SP.Checked = Users_Check(19)
        Audit.Checked = False

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & UUID & "'", "ACC_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
        End If

        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NoInv = DS.Tables("ACC_D").Rows(0).Item("NoInv").ToString
            CodeInv = CInt(DS.Tables("ACC_D").Rows(0).Item("Code").ToString)
            NumRec = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString

            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString

            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString

            SP.Checked = CBool(DS.Tables("ACC_D").Rows(0).Item("SP").ToString)
            Audit.Checked = CBool(DS.Tables("ACC_D").Rows(0).Item("Audit").ToString)
            Send.Checked = CBool(DS.Tables("ACC_D").Rows(0).Item("Send").ToString)

            CodeD.Text = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString
            Me.Text = Cash_Rec.Shortcut1 & " / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_D").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
            NumB.Text = i
            Me.Text = Cash_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        DS.Clear()

        If MR = True Or Cash_Rec.Check(1) = False Then
            Ref()
            SumNumbers(0)
        End If
        NewEdit = Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Me.Tag, 1, Send.Checked, NameD.Text, True)
        IsChanged = False
        Majed()
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        If Cash_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_D] Where [Code] = " & CodeInv & " And [NumRec] = '" & SNumRec.Text.Replace("'", "''") & "'", "ACC_D", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_D] Where [NoInv] = '" & NoInv & "' And [NumRec] = '" & SNumRec.Text.Replace("'", "''") & "'", "ACC_D", DS)
        End If
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("ACC_D").Rows(0).Item("Number").ToString) = NumRec Then
                Ok = True
            ElseIf CDbl(DS.Tables("ACC_D").Rows(0).Item("Number").ToString) <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_D").Clear()
    End Sub
    Private Sub SS_Save()
        On Error Resume Next

        Dim Iragst As Integer = 0
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID

        History_Check(41, SNumRec.Text, Cash_Rec.Shortcut1, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)

        NumP = 1
        RemoveVouchersAccountsBalance(UUID, 0, "")
        If NumRec = 0 Then

            If SNumRec.ReadOnly = False Then
                Read_NumB_ACC_D(CodeInv, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = i
            Else
                Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
            End If

            History_Check(40, SNumRec.Text, Cash_Rec.Shortcut1, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec.Text, NoInv, UUID)
        End If

        DataUpDate("ACC_D", "[Code] = " & CodeInv & ", " &
                   "[NumB] = " & NumB.Text & ", " &
                   "[NumCodeD] = " & NumCodeD & ", " &
                   "[NumRec] = '" & SNumRec.Text.Trim.Replace("'", "''") & "', " &
                   "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                   "[NoInv] = '" & NoInv & "', " &
                   "[SSendE] = '', " &
                   "[NoInvE] = '" & Cash_Rec.Shortcut2 & "', " &
                   "[Maden] = " & Val(Maden.Text) & ", " &
                   "[Daen] = " & Val(Daen.Text) & ", " &
                   "[Betwen] = " & Val(Betwen.Text) & ", " &
                   "[Money] = '" & SMoney.Text.Trim.Replace("'", "''") & "', " &
                   "[SolM] = " & Val(SolM.Text) & ", " &
                   "[CodeD] = '" & CodeD.Text.Trim.Replace("'", "''") & "', " &
                   "[NameD] = '" & NameD.Text.Trim.Replace("'", "''") & "', " &
                   "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " &
                   "[SP] = " & Change_To_String(SP.Checked) & ", " &
                   "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                   "[Send] = " & Change_To_String(Send.Checked) & ", " &
                   "[UserName] = '" & Users_UserName & "', " &
                   "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)

        With DG
            If Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = False Then
                Iragst = -1
            ElseIf Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = True Then
                Iragst = 0
            ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = False Then
                Iragst = 1
            ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = True Then
                Iragst = 2
            End If

            For C = 0 To .RowCount - 1
                If .Item(12, C).Value = "" And .Item(2, C).Value <> "" Then
                    .Item(12, C).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If
                Save_Accounts_To_Vouchers(Val(.Item(1, C).Value), Val(.Item(0, C).Value), .Item(2, C).Value, .Item(3, C).Value, .Item(4, C).Value, .Item(5, C).Value, .Item(6, C).Value, .Item(7, C).Value, Val(.Item(8, C).Value), .Item(11, C).Value, .Item(15, C).Value, Val(.Item(13, C).Value), .Item(10, C).Value, .Item(14, C).Value, Val(.Item(16, C).Value), .Item(12, C).Value, UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, CodeD.Text, Iragst, .Item(17, C).Value, CodeInv)

            Next C
        End With
        Cursor = Cursors.Default
        Me.Text = Cash_Rec.Shortcut1 & " / " & Users_UserName
    End Sub
    Private Sub S_Save(ByVal Is_Ref As Boolean)
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        SNumRec.Text = SNumRec.Text.Trim

        Open_Net()

        SumNumbers(1)
        If SNumRec.Text = "" Then
            MsgBox(LMessage(127), MsgBoxStyle.Exclamation, STitle)
            SNumRec.Focus()
            Ok = False
        ElseIf SNameD.Text = "" Then
            MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle)
            CodeD.Focus()
            Ok = False
        Else
            Is_Older()
            If Ok = True Then
                SS_Save()
                Is_Save(11) = True

                If Is_Ref = True Then Ref()
                SNumRec.Focus()
                IsChanged = False

                Majed()
            Else
                MsgBox(LMessage(129), MsgBoxStyle.Exclamation, STitle)
                Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus()
                Ok = False
            End If
        End If

        Close_Net()

    End Sub
    Private Sub Majed()
        On Error Resume Next
        NameD.Enabled = Users_CheckL(40)
        CmdImage.Enabled = True And Not (OpenHistory)
        CmdNew.Enabled = Users_CheckL(33) And Not (OpenHistory)
        CmdPrint.Enabled = Users_CheckL(35) And Not (OpenHistory)
        CmdMaster.Enabled = Users_CheckL(21) And Not (OpenHistory)
        Balance.Visible = Not (Users_Check(21))
        SP.Enabled = Users_CheckL(36)

        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        SNumRec.ReadOnly = Cash_Rec.Check(6)

        If Users_CheckL(0) = False Then
            Send.Enabled = Cash_Rec.Check(4)
            Audit.Enabled = Users_CheckL(36)
            SDate.Enabled = Not (Cash_Rec.Check(6))
            CodeD.ReadOnly = Cash_Rec.Check(7)
        End If

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)

        If NumRec = 0 Then
            CmdPrint.Enabled = False
            CmdMaster.Enabled = False
            CmdImage.Enabled = False
        End If

        If CodeInv = 2 Then
            Daen.Visible = False
            Betwen.Visible = False
        ElseIf CodeInv = 3 Then
            Daen.Left = Maden.Left
            Maden.Visible = False
            Betwen.Visible = False
        End If

        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If
    End Sub
    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        Dim ASuM As Double = 0

        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Maden.Text = 0
        Daen.Text = 0
        Betwen.Text = 0

        If DG.RowCount > 0 Then
            For C = 0 To DG.RowCount - 1
                If (Sam = True And DG.Item(2, C).Value <> "") Or Sam = False Then
                    If DG.Item(7, C).Value = "" Or DG.Item(2, C).Value = "" Or DG.Item(7, C).Value = SMoney.Text Then
                        ASuM = Val(SolM.Text)
                    Else
                        ASuM = Val(DG.Item(8, C).Value)
                    End If
                    If Users_Check(33) = True Then
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, C).Value) * ASuM)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, C).Value) * ASuM)
                    Else
                        If ASuM = 0 Then ASuM = Val(SolM.Text)
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, C).Value) / ASuM)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, C).Value) / ASuM)
                    End If
                End If
                DG.Rows(C).HeaderCell.Value = CStr(C + 1)
            Next C

            If Users_Check(33) = True Then
                Maden.Text = System.Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = System.Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = System.Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = System.Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            Betwen.Text = System.Math.Round(System.Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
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
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_Q1(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Cmd_Cut_Q1(DG, SDate) = True Then
            SumNumbers(0)
            SomethingChanged()
        End If
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q1(DG, True) = True Then
            SumNumbers(0)

            SomethingChanged()
        End If
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(0)
            DG.Focus()
        End If
    End Sub
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click

        If DG.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then

            Dim chI As Integer = DG.CurrentCell.ColumnIndex + 1
            For X As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For C = chI To DG.ColumnCount - 1
                    If DG.Columns(C).Visible = True Then
                        Ok = CBool(InStr(DG.Rows(X).Cells(C).FormattedValue, SFind))
                        If Ok = True Then
                            DG.Rows(X).Cells(C).Selected = True
                            DG.Focus()
                            Exit Sub
                        End If
                    End If
                Next C
                chI = 0
                System.Windows.Forms.Application.DoEvents()
            Next X

        End If
    End Sub

End Class
