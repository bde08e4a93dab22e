Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports System.IO.Ports
Imports System.Management
Imports SDKNETFrameWorkLib
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Drawing.Imaging

Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
            If Asc(KeyCode) = 0 Then
                '************************************************************************
                '                             F2 عرض محتويات العمود
                '************************************************************************
                If Col = 6 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 9 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value

                ElseIf Col = 11 Then
                    Read_Text(ACombo1, "ACC_E", "RMoney")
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
                If Col <> 12 Then SendKeys.Send("{End}")
            Else

                '************************************************************************
                '                           إخفاء وإستدعاء القوائم
                '************************************************************************
                If Col = 6 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 9 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 11 Then
                    Read_Text(ACombo1, "ACC_E", "RMoney")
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
            CodeInv = DS.Tables("ACC_D").Rows(0).Item("Code").ToString
            NumRec = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            '----------------------------------------
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString
            SP.Checked = DS.Tables("ACC_D").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            '----------------------------------------
            CodeD.Text = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString
            Me.Text = Cash_Rec.Shortcut2 & " / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_D").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Call Module02.Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
            NumB.Text = i
            Me.Text = Cash_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        DS.Clear()

        If MR = True Or Cash_Rec.Check(1) = False Then
            Call Ref()
            Call SumNumbers(False)
        End If

        NewEdit = MdlConnection.Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Me.Tag, 1, Send.Checked, NameD.Text, True)
        IsChanged = False
        Call Majed()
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
            If DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_D").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_D").Clear()
    End Sub

    Private Sub SS_Save()
        On Error Resume Next
        Dim GO As Integer = 0

        Me.Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        Call History_Check(41, SNumRec.Text, Cash_Rec.Shortcut2, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)
        NumP = 1
        Call RemoveVouchersAccountsBalance(UUID, 0, "")
        If NumRec = 0 Then
            If SNumRec.ReadOnly = False Then
                Read_NumB_ACC_D(CodeInv, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = i
            Else
                Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
                NumB.Text = i
            End If
            Call History_Check(40, SNumRec.Text, Cash_Rec.Shortcut2, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec.Text, NoInv, UUID)
        End If
        Call DataUpDate("ACC_D", "[Code] = " & CodeInv & ", [NumB] = " & Val(NumB.Text) & ", [NumCodeD] = " & NumCodeD & ", [NumRec] = '" & SNumRec.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Cash_Rec.Shortcut2 & "', [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Trim.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & CodeD.Text.Trim.Replace("'", "''") & "', [NameD] = '" & NameD.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)
        '---------------------------------------------

        Select Case True
            Case Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = False
                GO = -1
            Case Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = True
                GO = 0
            Case Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = False
                GO = 1
            Case Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = True
                GO = 2
        End Select

        With DG
            For j As Integer = 0 To .RowCount - 1
                If (.Item(12, j).Value = "" And .Item(2, j).Value <> "") = True Then
                    .Item(12, j).Value = Format(SDate.Value, "dd/MM/yyyy")
                End If
                Save_Accounts_To_Vouchers(Val(.Item(1, j).Value), Val(.Item(0, j).Value), .Item(2, j).Value, .Item(3, j).Value, .Item(4, j).Value, .Item(5, j).Value, .Item(6, j).Value, .Item(7, j).Value, Val(.Item(8, j).Value), .Item(11, j).Value, .Item(15, j).Value, Val(.Item(13, j).Value), .Item(10, j).Value, .Item(14, j).Value, Val(.Item(16, j).Value), .Item(12, j).Value, UUID, SNumRec.Text, NoInv, SMoney.Text, CDbl(SolM.Text), Send.Checked, CodeD.Text, GO, .Item(17, j).Value, CodeInv)
            Next j
        End With

        Me.Cursor = Cursors.Default
        Me.Text = Cash_Rec.Shortcut2 & " / " & Users_UserName
    End Sub

    Private Sub S_Save(ByVal Is_Ref As Boolean)
        On Error Resume Next
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        SNumRec.Text = SNumRec.Text.Trim
        '-------------------------------------
        Open_Net()
        '-------------------------------------
        Call SumNumbers(True)

        If SNumRec.Text = "" Then
            MsgBox(LMessage(127), vbExclamation, STitle)
            SNumRec.Focus()
            Ok = False
        ElseIf SNameD.Text = "" Then
            MsgBox(LMessage(121), vbExclamation, STitle)
            CodeD.Focus()
            Ok = False
        Else

            Call Is_Older()

            If Ok = True Then
                Call SS_Save()

                Is_Save(11) = True
                If Is_Ref Then Ref()

                SNumRec.Focus()
                '-------------------------------------
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(129), vbExclamation, STitle)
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
        '------------------------------------- زر البيانات
        '------------------------------------- حفظ وتحديث
        NameD.Enabled = Users_CheckL(40)
        CmdImage.Enabled = True And (Not OpenHistory)
        '------------------------------------- جديد
        CmdNew.Enabled = Users_CheckL(33) And Not OpenHistory
        '------------------------------------- طباعة
        CmdPrint.Enabled = Users_CheckL(35) And Not OpenHistory
        '------------------------------------- دفتر
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        '------------------------------------- الرصيد
        Balance.Visible = Not Users_Check(21)
        '------------------------------------- إظهار اللاصق
        SP.Enabled = Users_CheckL(36)
        '-------------------------------------
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        '------------------------------------- الرقم
        SNumRec.ReadOnly = Cash_Rec.Check(6)
        '-------------------------------------
        If Users_CheckL(0) = False Then
            '------------------------------------- الإرسال
            Send.Enabled = Cash_Rec.Check(4)
            '------------------------------------- التدقيق
            Audit.Enabled = Users_CheckL(36)
            '------------------------------------- التاريخ
            SDate.Enabled = Not Cash_Rec.Check(6)
            '------------------------------------- الكود
            CodeD.ReadOnly = Cash_Rec.Check(7)
        End If
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        '-------------------------------------
        If NumRec = 0 Then
            CmdPrint.Enabled = False
            CmdMaster.Enabled = False
            CmdImage.Enabled = False
        End If
        '-------------------------------------
        If CodeInv = 2 Then
            Daen.Visible = False
            Betwen.Visible = False
        ElseIf CodeInv = 3 Then
            Daen.Left = Maden.Left
            Maden.Visible = False
            Betwen.Visible = False
        End If
        '-------------------------------------
        If Val(Me.Tag) = 0 Then If Me.Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub

    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        '------------------------------------- حساب مجموع أعمدة مدين ودائن والرصيد
        Dim LSOL As Double = 0
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Maden.Text = 0
        Daen.Text = 0
        Betwen.Text = 0
        If DG.RowCount > 0 Then
            With DG
                For j As Integer = 0 To .RowCount - 1
                    If (Sam = True And .Item(2, j).Value <> "") Or (Not Sam) = True Then
                        If (.Item(7, j).Value = "" Or .Item(2, j).Value = "" Or .Item(7, j).Value = SMoney.Text) = True Then
                            LSOL = Val(SolM.Text)
                        Else
                            LSOL = Val(.Item(8, j).Value)
                        End If
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(.Item(0, j).Value) * LSOL
                            Daen.Text = Val(Daen.Text) + Val(.Item(1, j).Value) * LSOL
                        Else
                            If LSOL = 0 Then LSOL = Val(SolM.Text)
                            Maden.Text = Val(Maden.Text) + Val(.Item(0, j).Value) / LSOL
                            Daen.Text = Val(Daen.Text) + Val(.Item(1, j).Value) / LSOL
                        End If
                    End If
                    .Rows(j).HeaderCell.Value = (j + 1).ToString ' ترقيم فوق رقم السطر
                Next
                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End With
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
        Module08.Cmd_Copy_Q1(DG, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Module08.Cmd_Cut_Q1(DG, SDate) = True Then
            SumNumbers(False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Module08.Cmd_Past_Q1(DG, True) = True Then
            SumNumbers(False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(False)
            DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim LCol As Integer = DG.CurrentCell.ColumnIndex + 1
        Dim LRow As Integer = DG.CurrentRow.Index
        For RowIndex As Integer = LRow To DG.RowCount - 1
            For J As Integer = LCol To DG.ColumnCount - 1
                If DG.Columns.Item(J).Visible = True Then
                    Ok = InStr(DG.Rows(RowIndex).Cells(J).FormattedValue, SFind) <> 0
                    If Ok = True Then
                        DG.Rows(RowIndex).Cells(J).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                End If
            Next
            LCol = 0
            Application.DoEvents()
        Next
    End Sub

End Class
