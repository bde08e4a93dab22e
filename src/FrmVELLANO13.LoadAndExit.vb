Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    Private Sub CmdChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdChange.Click
        On Error GoTo ConvertError

        If Check_Sync(True) Then
            Exit Sub
        End If
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString >= 4 Then '  CodeInv >= 4 ฟอร์มนี้ใช้ สำหรับ booking และ return
            ' Past the header check a failing step is skipped and the rest still runs.
            On Error Resume Next
            DS.Clear()
            SumNumbers(1, False)
            SumNumbers(2, True)
            If NumCode = "" Then
                MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                SCode.Focus()
            ElseIf NCustomer = "" And Inv_Rec.Check(36) Then
                MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                CCode.Focus()
            ElseIf Val(Betwen.Text) <> 0 Then
                MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                DG2.Focus()
            Else
                If CodeInv = 4 Then
                    OptionsE.Tag = 6
                    OptionsE.ShowDialog(Me)
                ElseIf CodeInv = 5 Then
                    OptionsE.Tag = 7
                    OptionsE.ShowDialog(Me)
                ElseIf CodeInv = 6 Then
                    OptionsE.Tag = 8
                    OptionsE.ShowDialog(Me)
                End If
                If OptionsE.DialogResult <> DialogResult.Cancel Then
                    If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
                        Dim SubNo As String = "", SubCheck As String = "", i As Byte = 0
                        Me.Cursor = Cursors.WaitCursor
                        Call Open_Net()
                        dano = False
                        IsChanged = True
                        CmdChange.Enabled = False
                        CmdSave.Enabled = False
                        If CodeInv = 4 Then
                            CodeInv = 0
                            i = 16
                        ElseIf CodeInv = 5 Then
                            CodeInv = 1
                            i = 15
                        ElseIf CodeInv = 6 Then
                            CodeInv = 3
                            i = 15
                        End If
                        NoInv = OptionsE.NoInv6.Text
                        If OptionsE.SStock <> "" Then
                            For j As Integer = 0 To DG1.RowCount - 1
                                If DG1(0, j).Value <> "" Then
                                    DG1(0, j).Value = OptionsE.SStock
                                End If
                            Next j
                        End If
                        If OptionsE.Check Then
                            SDate.Value = Now.Date
                        End If
                        If Check_For_Quarter(SDate.Value) Then
                            SDate.Value = Now.Date
                        End If
                        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
                        NoInv = Inv_Rec.Shortcut1
                        Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
                        If Inv_Rec.Check(7) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(30) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(18) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(19) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(20) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(22) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(23) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(24) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If Inv_Rec.Check(25) Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If RMoney10.Checked Then
                            SubCheck &= "1"
                        Else
                            SubCheck &= "0"
                        End If
                        If TSaleE1.Checked Then
                            SubNo &= "1"
                        Else
                            SubNo &= "0"
                        End If
                        If TSaleE2.Checked Then
                            SubNo &= "1"
                        Else
                            SubNo &= "0"
                        End If
                        Last_UUID_History = UUID
                        History_Check(79, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
                        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
                        SolPay.Text = Val(SolPay.Text) + Val(SolD.Text)
                        RemoveContractLink(UUID, "")
                        dano = True
                        SumNumbers(1, False)
                        SumNumbers(2, True)
                        If CoD = "" Then CoD = DataName
                        DataUpDate("ACC_E", "[SNumDoc] = '" & SqlText(NumInv.Text) & "', [SNumInv] = '" & SqlText(NoInv) & "', [NumInv] = " & CodeInv, " Where [Type] = 0 And NumDoc = '" & SqlText(UUID) & "'", NumInv.Text, NoInv, 0, False)
                        DataUpDate("ACC_D", "[NumRec] = '" & SqlText(NumInv.Text) & "', [NoInv] = '" & SqlText(NoInv) & "'", " Where UUID = '" & SqlText(UUID) & "'", NumInv.Text, NoInv, 0, False)
                        DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text) & "', [NoInv] = '" & SqlText(NoInv) & "'", " Where UUID = '" & SqlText(UUID) & "'", NumInv.Text, NoInv, 0, False)
                        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
                        Dim Sol_R As Double = 0, Sol_Ret As Double = 0
                        NumP = 1
                        TPayE.Text = Users_PartName
                        With DG1
                            For j As Integer = 0 To .RowCount - 1
                                Sol_Ret = Save_Items_To_Invoices(.Item(0, j).Value, .Item(1, j).Value, .Item(2, j).Value, .Item(3, j).Value _
                                                                 , .Item(4, j).Value, .Item(5, j).Value, .Item(6, j).Value, .Item(7, j).Value _
                                                                 , Val(.Item(8, j).Value), .Item(9, j).Value, Val(.Item(10, j).Value), Val(.Item(11, j).Value) _
                                                                 , Val(.Item(12, j).Value), Val(.Item(13, j).Value), Val(.Item(14, j).Value), Val(.Item(15, j).Value) _
                                                                 , .Item(16, j).Value, .Item(17, j).Value, .Item(18, j).Value, Val(.Item(22, j).Value), .Item(23, j).Value _
                                                                 , Val(.Item(24, j).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text _
                                                                 , SolM.Text, SubCheck, Send.Checked, SSend.SelectedIndex, Val(Total.Text) _
                                                                 , Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                                Sol_R = Math.Round(Sol_R + Sol_Ret, Users_Digits)
                            Next j
                        End With
                        NumP = 1
                        With DG2
                            For j As Integer = 0 To .RowCount - 1
                                If .Item(9, j).Value = "" And .Item(2, j).Value <> "" Then .Item(9, j).Value = Format(SDate.Value, "dd/MM/yyyy")
                                If Trim(.Item(10, j).Value) = "" Then .Item(11, j).Value = ""
                                If Trim(.Item(10, j).Value) <> "" Then
                                    .Item(11, j).Value = UUID
                                End If
                                Save_Accounts_To_Vouchers(Val(.Item(0, j).Value), Val(.Item(1, j).Value), .Item(2, j).Value _
                                                          , .Item(3, j).Value, .Item(4, j).Value, .Item(5, j).Value, .Item(6, j).Value _
                                                          , .Item(7, j).Value, Val(.Item(8, j).Value), .Item(13, j).Value, NoInv, CodeInv _
                                                          , .Item(10, j).Value, .Item(11, j).Value, 0, CDate(.Item(9, j).Value), UUID _
                                                          , NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", i)
                            Next j
                        End With
                        DataUpDate("ACC_D", "[NumB] = " & ACC_D_NumB _
                                   & ", [Code] = " & i _
                                   & ", [Date] = '" & Format(SDate.Value, S_Date) _
                                   & "', [NoInv] = '" & NoInv _
                                   & "', [SSendE] = '" _
                                   & "', [NoInvE] = '" & Inv_Rec.Shortcut2 _
                                   & "', [NumInv] = " & NumRec _
                                   & ", [Maden] = " & Val(Maden.Text) _
                                   & ", [Daen] = " & Val(Daen.Text) _
                                   & ", [Betwen] = " & Val(Betwen.Text) _
                                   & ", [Money] = '" & SqlText(SMoney.Text) _
                                   & "', [SolM] = " & Val(SolM.Text) _
                                   & ", [NameD] = '" & SqlText(TPayE.Text.Trim) _
                                   & "', [Note] = '" & SqlText(Note.Text.Trim) _
                                   & "', [SP] = " & Change_To_String(SP.Checked) _
                                   & ", [Send] = " & Change_To_String(RMoney10.Checked) _
                                   & ", [UserName] = '" & Users_UserName _
                                   & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'" _
                                   , " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
                        DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) _
                                   & "', [NumB] = " & NumB _
                                   & ", [NumRec] = " & NumQ _
                                   & ", [NumOrder] = '" & SqlText(NumOrder.Text) _
                                   & "', [SSendE] = '" _
                                   & "', [CodeInv] = " & CodeInv _
                                   & ", [NoInv] = '" & NoInv _
                                   & "', [NoInvE] = '" & Inv_Rec.Shortcut2 _
                                   & "', [Total] = " & Val(Total.Text) _
                                   & ", [SolNet] = " & Val(SolNet.Text) _
                                   & ", [SolH] = " & Val(SolH.Text) _
                                   & ", [SolOther] = " & Val(SolOther.Text) _
                                   & ", [SolD] = " & Val(SolD.Text) _
                                   & ", [SolRet] = " & Sol_R _
                                   & ", [MVAT] = " & Val(MVAT.Text) _
                                   & ", [Discount] = " & Val(Discount.Text) _
                                   & ", [Money] = '" & SqlText(SMoney.Text) _
                                   & "', [RMoney] = '" & SubCheck _
                                   & "', [TSaleE] = '" & SubNo _
                                   & "', [SolM] = " & Val(SolM.Text) _
                                   & ", [Code] = '" & SqlText(SCode.Text.Trim) _
                                   & "', [Name] = '" & SqlText(SName.Text.Trim) _
                                   & "', [CCode] = '" & SqlText(CCode.Text.Trim) _
                                   & "', [Customer] = '" & SqlText(Customer.Text.Trim) _
                                   & "', [TSale] = '" & Convert_TSale(TSale.Text, "A") _
                                   & "', [TPay] = '" & Convert_TPay(TPay.Text, "A") _
                                   & "', [TPayE] = '" & SqlText(TPayE.Text.Trim) _
                                   & "', [PayTime] = " & Val(PayTime.Text) _
                                   & ", [Note] = '" & SqlText(Note.Text.Trim) _
                                   & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim) _
                                   & "', [Audit] = " & Change_To_String(Audit.Checked) _
                                   & ", [SP] = " & Change_To_String(SP.Checked) _
                                   & ", [Send] = " & Change_To_String(Send.Checked) _
                                   & ", [SSend] = '" & SSend.SelectedIndex _
                                   & "', [UserName] = '" & Users_UserName _
                                   & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'" _
                                   , " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)

                        Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
                        Call Close_Net()
                        Me.Cursor = Cursors.Default
                        Ok = Users_Check(10)
                        Users_Check(10) = False
                        If i = 15 Then '  OK
                            tNoInv = NoInv
                            tCodeInv = CodeInv
                            GSearch(5) = ""
                            T_UUID = UUID
                            Dim sttn As New FrmVELLANO11
                            New_Edit(9) = Users_CheckL(62)
                            sttn.ShowDialog(Me)
                        ElseIf i = 16 Then
                            tNoInv = NoInv
                            tCodeInv = CodeInv
                            GSearch(6) = ""
                            T_UUID = UUID
                            Dim sttn2 As New FrmVELLANO12
                            New_Edit(8) = Users_CheckL(52)
                            sttn2.ShowDialog(Me)
                        End If
                        Users_Check(10) = Ok
                        SExit = True
                        Me.Close()
                    End If
                End If
            End If
        Else
            DS.Clear()
            CmdChange.Enabled = False
            CmdSave.Enabled = False
            NewEdit = False
        End If
        Exit Sub

ConvertError:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    Private Sub Sub_Exit()
        Dim i As Integer
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If i = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If i = vbYes Then Call S_Save(False)
                Me.Cursor = Cursors.Default
                SExit = Ok
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim Product As New FrmSME12
            Temp_Inv_Rec = Inv_Rec
            Product.SType = 1
            Product.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
            Ins_To_Flex2()
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim i As Integer, j As Integer
            If DG1.CurrentCell Is Nothing Then Exit Sub
            i = DG1.CurrentCell.ColumnIndex + 1
            For j = DG1.CurrentRow.Index To DG1.RowCount - 1
                For i = i To DG1.ColumnCount - 1
                    If DG1.Columns(i).Visible = False Then
                        GoTo SSS
                    End If
                    Ok = InStr(DG1.Rows(j).Cells(i).FormattedValue, SFind)
                    If Ok Then
                        DG1.ClearSelection()
                        DG1.CurrentCell = DG1.Rows(j).Cells(i)
                        DG1.Rows(j).Cells(i).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
SSS:
                Next i
                i = 0
            Next j
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_TSale(TSale, False)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler DirectCast(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler ctrl.TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler DirectCast(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler ctrl.TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler DirectCast(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler DirectCast(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit = True Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
    End Sub
    Private Function SqlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("'", "''")
    End Function
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
End Class
