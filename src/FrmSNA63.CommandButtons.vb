Partial Public Class FrmSNA63
    Inherits Form

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Tr As New FrmExcelA
        Dim RCount As Integer, N As Integer
        If Tr.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            RCount = Tr.DG.RowCount
            For N = 0 To RCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                For K As Integer = 0 To DG1.ColumnCount - 1
                    For CI As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(CI).DisplayIndex = K And DG1.Columns(CI).Visible Then
                            DG1(CI, i).Value = Tr.DG(j, N).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            Cursor = Cursors.Default
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Sum_Rec = Sum_Rec
        FrmFixedA.Tag = "G"
        T_NumRec = 28
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Sum_Rec = Temp_Sum_Rec
            For I As Integer = 0 To Sum_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(I) & "*" & Sum_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Sum_Rec.ItemsText(I), "'", "''") & "|" & Replace(Sum_Rec.OItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & I + 114 & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            Get_Fields()
            DG_Size()
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows.Item(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim I As Integer
        DG1.Sort(DG1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        For I = 0 To DG1.RowCount - 1
            If DG1.Item(0, 0).Value = "" Or DG1.Item(0, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount += 50
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString, "")}
        If CodeInv = 27 Then
            ClassReportA.Print_Crystal(DS, 95, True)
            DS.Clear()
        ElseIf CodeInv = 28 Or CodeInv = 29 Then
            ClassReportA.Print_Crystal(DS, 96, True)
            DS.Clear()
        ElseIf CodeInv = 30 Then
            ClassReportA.Print_Crystal(DS, 98, True)
            DS.Clear()
        ElseIf CodeInv = 31 Then
            ClassReportA.Print_Crystal(DS, 99, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Sum_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdChange_Click(sender As Object, e As EventArgs) Handles CmdChange.Click
        On Error GoTo ConvertError
        If Check_Sync(True) Then Exit Sub
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        If CDbl(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString) >= 27 Then
            Dim NumA As Integer
            Dim OnlyChange As Boolean
            DS.Clear()

            SumNumbers(1, False)
            If NumCode = "" Then
                MsgBox(LMessage(150), vbExclamation + vbOKOnly + vbDefaultButton1, STitle)
                Ok = False
                SCode.Focus()
                Exit Sub
            End If
            If NCustomer = "" And Sum_Rec.Check(21) Then
                MsgBox(LMessage(134), vbExclamation + vbOKOnly + vbDefaultButton1, STitle)
                Ok = False
                CCode.Focus()
                Exit Sub
            End If

            If CodeInv = 27 Then
                OptionsA.Tag = 10
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 28 Then
                OptionsA.Tag = 11
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 29 Then
                OptionsA.Tag = 12
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 30 Then
                OptionsA.Tag = 13
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 31 Then
                OptionsA.Tag = 14
                OptionsA.ShowDialog(Me)
            End If

            If OptionsA.DialogResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
                Dim TSaleE As String = "", RMoney As String = "", RNoInvE As String
                Dim SolNetR2 As Double, NumRecN As Integer
                Dim RNumInv As String
                OnlyChange = Sum_Rec.Check(3)
                Cursor = Cursors.WaitCursor

                Open_Net()
                dano = False
                LNoInv = NoInv
                RNumInv = NumInv.Text
                IsChanged = True
                Last_UUID_History = UUID
                NumP = 1
                CmdChange.Enabled = False
                CmdSave.Enabled = False

                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)

                If CodeInv = 27 Then
                    If OptionsA.Option4.Checked Then
                        CodeInv = 28
                        NoInv = OptionsA.NoInv4.Text
                    ElseIf OptionsA.Option5.Checked Then
                        CodeInv = 24
                        NoInv = OptionsA.NoInv5.Text
                    End If
                ElseIf CodeInv = 28 Then
                    CodeInv = 24
                    NoInv = OptionsA.NoInv6.Text
                ElseIf CodeInv = 29 Then
                    CodeInv = 26
                    NoInv = OptionsA.NoInv6.Text
                ElseIf CodeInv = 30 Then
                    If OptionsA.Option4.Checked Then
                        CodeInv = 31
                        NoInv = OptionsA.NoInv4.Text
                    ElseIf OptionsA.Option5.Checked Then
                        CodeInv = 23
                        NoInv = OptionsA.NoInv5.Text
                    End If
                ElseIf CodeInv = 31 Then
                    CodeInv = 23
                    NoInv = OptionsA.NoInv6.Text
                End If

                If OptionsA.Check Then SDate.Value = Now.Date
                If Check_For_Quarter(SDate.Value) Then SDate.Value = Now.Date
                TPayE.Text = Users_PartName

                Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec)
                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)

                If CodeInv <= 26 Then
                    If Sum_Rec.Check(11) Then TSaleE &= "1" Else TSaleE &= "0"
                    If TSaleE2.Checked Then TSaleE &= "1" Else TSaleE &= "0"
                    dano = True
                    SumNumbers(1, False)
                    SumNumbers(2, True)
                    RMoney10 = Sum_Rec.Check(10)
                    RNoInvE = Sum_Rec.Shortcut2
                Else
                    If TSaleE2.Checked Then TSaleE &= " 1" Else TSaleE &= " 0"
                    dano = True
                    SumNumbers(1, False)
                    RNoInvE = Sum_Rec.Shortcut2
                End If
                If Sum_Rec.Check(6) Then RMoney &= "1" Else RMoney &= "0"
                RMoney &= "00000000"
                If RMoney10 Then RMoney &= "1" Else RMoney &= "0"
                Dim SNotes As String = SName.Text & " - " & SolNet.Text & " " & SMoney.Text
                History_Check(107, NumInv.Text, NoInv, SNotes)
                If OnlyChange Then
                    NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
                Else
                    DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                    RemoveContractLink(UUID, 0)
                    DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text & "', [NoInv] = '" & NoInv & "'", " Where [UUID] = '" & UUID & "'", LNumInv, LNoInv, 0, False)
                End If

                If CodeInv <= 26 Then
                    Read_NumB_ACC_D(14, "", "", "", NumA, 0, "")
                    NumRecN = Add_Empty_Rec(25, "ACC_D", 14, NumInv.Text, NoInv, UUID)
                End If
                If CoD = "" Then CoD = DataName
                Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
                With DG1
                    For I As Integer = 0 To .RowCount - 1
                        SolNetR2 = Save_Items_To_Invoices("", "", "", .Item(0, I).Value, "", .Item(1, I).Value, .Item(2, I).Value, "",
                                                          Val(.Item(3, I).Value), .Item(4, I).Value, 0, Val(.Item(5, I).Value),
                                                          Val(.Item(6, I).Value), Val(.Item(7, I).Value), Val(.Item(8, I).Value),
                                                          Val(.Item(9, I).Value), .Item(10, I).Value, "", "", 0, "", 0, UUID, SDate.Value,
                                               CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney,
                                               False, 0, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
                    Next
                End With

                If CodeInv <= 26 Then
                    NumP = 1
                    With DG2
                        For I As Integer = 0 To .RowCount - 1
                            If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                            If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                            If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                            Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10, "", 0, "", 14)
                        Next
                    End With
                End If

                If CodeInv <= 26 Then
                    DataUpDate("ACC_D", "[NumB] = " & NumA & ", [Code] = 14" &
                               ", [Date] = '" & Format(SDate.Value, S_Date) &
                               "', [NoInv] = '" & NoInv & "', [SSendE] = ''" &
                               ", [NoInvE] = '" & Sum_Rec.Shortcut2 & "', [NumInv] = " & NumRec &
                               ", [Maden] = " & Maden &
                               ", [Daen] = " & Daen & ", [Betwen] = " & Betwen &
                               ", [Money] = '" & SMoney.Text & "'" &
                               ", [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") &
                               "', [Note] = '" & Note.Text.Trim.Replace("'", "''") &
                               "', [SP] = " & Change_To_String(SP.Checked) &
                               ", [Send] = " & Change_To_String(RMoney10) &
                               ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                               " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
                End If
                DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) &
                           "', [NumB] = " & NumB & ", [NumRec] = " & NumRecN & ", [NumOrder] = '" & RNumInv &
                           "', [SSendE] = ''" & ", [CodeInv] = " & CodeInv &
                           ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & RNoInvE &
                           "', [Total] = " & Val(Total.Text) &
                           ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) &
                           ", [SolOther] = " & Val(SolOther.Text) &
                           ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) &
                           ", [Money] = '" & SMoney.Text & "', [RMoney] = '" & RMoney & "', [TSaleE] = '" & TSaleE & "'" &
                            ", [SolM] = " & Val(SolM.Text) &
                            ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") &
                           "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") &
                           "', [TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") &
                           "', [PayTime] = " & Val(PayTime.Text) &
                           ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") &
                           "', [Audit] = " & Change_To_String(Audit.Checked) &
                           ", [SP] = " & Change_To_String(SP.Checked) &
                           ", [Send] = " & Change_To_String(RMoney10) &
                           ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                           " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)
                Close_Net()
                Cursor = Cursors.Default
                Ok = Users_Check(10)
                Users_Check(10) = False
                If CodeInv <= 26 Then
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(18) = "" : T_UUID = UUID
                    Dim FSave As New FrmSNA61
                    New_Edit(13) = Users_CheckL(122)
                    FSave.ShowDialog(Me)
                Else
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(19) = "" : T_UUID = UUID
                    Dim FSave As New FrmSNA63
                    New_Edit(19) = Users_CheckL(122)
                    FSave.ShowDialog(Me)
                End If
                Users_Check(10) = Ok
                SExit = True
                Close()
            End If
        Else
            DS.Clear()
            CmdChange.Enabled = False
            CmdSave.Enabled = False
            NewEdit = False
        End If
        Exit Sub

ConvertError:
        Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        If NumRec <> 0 Then
            Dim Ty As New FrmSMA06
            Dim SNotes As String
            SNotes = SName.Text & " - " & SolNet.Text & " " & SMoney.Text
            History_Check(132, NumInv.Text, Sum_Rec.Shortcut1, SNotes)
            T_UUID = UUID
            tTPay = NumInv.Text
            Ty.STable = "Stock_F"
            Ty.TNew_Edit = NewEdit
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)
            Ty.ShowDialog(Me)
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim FDA As New FrmDocA
            Dim SNotes As String
            SNotes = SName.Text & " - " & SolNet.Text & " " & SMoney.Text
            History_Check(123, NumInv.Text, Sum_Rec.Shortcut1, SNotes)
            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID
            FDA.ShowDialog(Me)
        End If
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub

End Class
