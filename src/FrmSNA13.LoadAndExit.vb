' Handles the form's load, its conversion command, its exit and close flow, and its change
' tracking. Me_Load copies the shared tNoInv, tCodeInv and T_UUID into the form, reads Inv_Rec and
' the lookups, fills the card, then routes the edit events of each text box, combo box, check box
' and date picker that GetAllControls returns to SomethingChanged. CmdChange_Click reloads the
' Stock_F row by UUID and, when its CodeInv is 4 or more, validates the form and asks OptionsA for
' the target. It then rewrites the ACC_E, ACC_D and Stock_F rows and saves each grid line again
' under the new CodeInv and NoInv, opens FrmSNA11 or FrmSNA12, and closes. FormClosing calls
' Sub_Exit unless SExit is already True, and the close is cancelled while SExit stays False.
Partial Public Class FrmSNA13
    Inherits Form

    Private Sub CmdChange_Click(sender As Object, e As EventArgs) Handles CmdChange.Click
        ' Until the switch to Resume Next, any error, including a missing Stock_F row at Rows(0),
        ' jumps to ConvertError and is shown as a message.
        On Error GoTo ConvertError
        ' When Check_Sync(True) returns True the command stops before anything is read.
        If Check_Sync(True) Then Exit Sub

        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)

        ' CodeInv is read as text and compared with the number 4, so it is compared as a number. A
        ' row below 4 takes the Else branch, which only disables the buttons.
        If DS.Tables("Stock_F").Rows(0)("CodeInv").ToString >= 4 Then
            ' Past the header check a failing step is skipped and the rest still runs.
            On Error Resume Next
            ' The reloaded row was needed only for the check above, so DS is emptied before the
            ' work starts.
            DS.Clear()

            ' The totals are recomputed before the checks, and again after the old balances are
            ' removed further down.
            SumNumbers(1, False)
            SumNumbers(2, True)

            ' Each failed check sets Ok to False, moves focus to the field to correct, and returns
            ' before OptionsA is shown or anything is written.
            If NumCode = "" Then
                MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                SCode.Focus()
                Exit Sub
            End If
            ' A customer is required only when flag 36 of the current Inv_Rec is set.
            If NCustomer = "" And Inv_Rec.Check(36) = True Then
                MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                CCode.Focus()
                Exit Sub
            End If
            ' Val gives 0 for empty or non-numeric text, so an empty Betwen passes. Any other
            ' value blocks the conversion.
            If Val(Betwen.Text) <> 0 Then
                MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                DG2.Focus()
                Exit Sub
            End If

            ' The source type picks the OptionsA mode: CodeInv 4 uses Tag 6, 5 uses 7 and 6 uses
            ' 8.
            If CodeInv = 4 Then
                OptionsA.Tag = 6
                OptionsA.ShowDialog(Me)
            Else
                If CodeInv = 5 Then
                    OptionsA.Tag = 7
                    OptionsA.ShowDialog(Me)
                Else
                    If CodeInv = 6 Then
                        OptionsA.Tag = 8
                        OptionsA.ShowDialog(Me)
                    End If
                End If
            End If

            ' Cancelling OptionsA leaves the records untouched.
            If OptionsA.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' Answering No to LMessage(22) also returns with nothing written and the form left
            ' open.
            If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

                Dim RecordsAffected As Double
                Dim I As Integer
                Dim R As Double
                Dim SNums As String = ""
                Dim TSNums As String = ""
                Dim CodeB As Byte = 0

                ' The buttons are disabled so the command cannot start twice. IsChanged is set so
                ' that SomethingChanged will not call Majed while fields change during the writes.
                Me.Cursor = Cursors.WaitCursor
                Open_Net()
                dano = False
                IsChanged = True
                CmdChange.Enabled = False
                CmdSave.Enabled = False

                ' The new type follows from the old one. For example, 5 becomes 1 with CodeB 15,
                ' and that later opens FrmSNA11. Type 4 becomes 0 with CodeB 16 and opens
                ' FrmSNA12.
                If CodeInv = 4 Then
                    CodeInv = 0
                    CodeB = 16
                Else
                    If CodeInv = 5 Then
                        CodeInv = 1
                        CodeB = 15
                    Else
                        If CodeInv = 6 Then
                            CodeInv = 3
                            CodeB = 15
                        End If
                    End If
                End If

                NoInv = OptionsA.NoInv6.Text

                ' An empty SStock keeps each row's column 0. Otherwise each non-empty column 0
                ' takes the chosen value, and blank rows stay blank.
                If OptionsA.SStock <> "" Then
                    For I = 0 To DG1.RowCount - 1
                        If DG1.Item(0, I).Value <> "" Then
                            DG1(0, I).Value = OptionsA.SStock
                        End If
                    Next
                End If

                ' The date is reset to today when OptionsA asks for it, or when Check_For_Quarter
                ' reports the current date.
                If OptionsA.Check = True Then SDate.Value = Now.Date
                If Check_For_Quarter(SDate.Value) = True Then SDate.Value = Now.Date

                ' Inv_Rec is reread for the target type and number, so the flag checks and the
                ' NumInv and SInvQty passed below come from the target settings.
                Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)

                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)

                ' TSNums gets one character per flag, in this fixed order: Inv_Rec checks 7, 30,
                ' 18, 19, 20, 22, 23, 24 and 25, then RMoney10. If only check 7 and RMoney10 are
                ' set, the result is "1000000001". The string is saved as RMoney, so the order
                ' must not change.
                If Inv_Rec.Check(7) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(30) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(18) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(19) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(20) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(22) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(23) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(24) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If Inv_Rec.Check(25) = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                If RMoney10.Checked = True Then
                    TSNums &= "1"
                Else
                    TSNums &= "0"
                End If

                ' SNums holds two characters, one for TSaleE1 and one for TSaleE2, so for example
                ' "10". It is saved as TSaleE.
                If TSaleE1.Checked = True Then
                    SNums &= "1"
                Else
                    SNums &= "0"
                End If

                If TSaleE2.Checked = True Then
                    SNums &= "1"
                Else
                    SNums &= "0"
                End If

                ' Last_UUID_History is set before History_Check records entry 79 with the current
                ' number, shortcut, name and amount.
                Last_UUID_History = UUID
                History_Check(79, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

                ' The item and account balances of this UUID are removed, and SolPay becomes the
                ' returned value plus SolD. For example, a return of 100 with SolD 20 gives 120.
                SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
                SolPay.Text = Val(SolPay.Text) + Val(SolD.Text)

                ' The contract link is dropped here and saved again once the key fields carry the
                ' new number.
                RemoveContractLink(UUID, "")

                dano = True
                SumNumbers(1, False)
                SumNumbers(2, True)
                ' An empty CoD falls back to DataName before the link is saved.
                If CoD = "" Then CoD = DataName

                ' These updates relabel the existing rows with the new NumInv text and NoInv, with
                ' single quotes doubled. In ACC_E only rows of Type 0 whose NumDoc is this UUID
                ' change.
                DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(NumInv.Text, "'", "''") & "', [SNumInv] = '" & Replace(NoInv, "'", "''") & "', [NumInv] = " & CodeInv, " Where [Type] = 0 And NumDoc = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
                DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Text, "'", "''") & "', [NoInv] = '" & Replace(NoInv, "'", "''") & "'", " Where UUID = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
                DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text, "'", "''") & "', [NoInv] = '" & Replace(NoInv, "'", "''") & "'", " Where UUID = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

                Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

                ' R adds up the values returned for each item line, rounded to Users_Digits at
                ' each step, and is stored as SolRet. NumP starts again at 1 before each grid
                ' loop.
                R = 0
                NumP = 1
                ' The lines are saved under the user's part name, which is also written to ACC_D
                ' and Stock_F below.
                TPayE.Text = Users_PartName

                With DG1
                    For I = 0 To .RowCount - 1
                        RecordsAffected = Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(9, I).Value, Val(.Item(10, I).Value), Val(.Item(11, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), Val(.Item(14, I).Value), Val(.Item(15, I).Value), .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value, Val(.Item(22, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, CDbl(SolM.Text), TSNums, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                        R = Math.Round(R + RecordsAffected, Users_Digits)
                    Next
                End With

                NumP = 1
                With DG2
                    For I = 0 To .RowCount - 1
                        ' A voucher line that has a column 2 value but no date gets the document
                        ' date in yyyy/MM/dd form. Column 11 holds this UUID only when column 10
                        ' is non-blank, and is cleared otherwise.
                        If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                        If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                        If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID

                        ' CodeB is passed last, so the voucher lines carry the same code as the
                        ' ACC_D header written next.
                        Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, CDbl(SolM.Text), RMoney10.Checked, "", 0, "", CodeB)
                    Next
                End With

                ' The ACC_D header gets CodeB as its Code, NumRec as its NumInv, the current
                ' debit, credit and Betwen figures, and the user and today's date.
                DataUpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Code] = " & CodeB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInv] = '" & Replace(NoInv, "'", "''") & "', [SSendE] = '', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

                ' The Stock_F header is written last with the new CodeInv, R as SolRet, and the
                ' TSNums and SNums flag strings.
                DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & Replace(NumOrder.Text, "'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [SolRet] = " & R & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [RMoney] = '" & TSNums & "', [TSaleE] = '" & SNums & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & Replace(SCode.Text.Trim, "'", "''") & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', [Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', [TSale] = '" & Replace(TSale.Text.Trim, "'", "''") & "', [TPay] = '" & Replace(TPay.Text.Trim, "'", "''") & "', [TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)

                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 6, True, TPayE.Text, True)

                Close_Net()
                Me.Cursor = Cursors.Default
                ' Users_Check(10) is saved in Ok, cleared while the follow-up form is open, and
                ' restored afterwards.
                Ok = Users_Check(10)
                Users_Check(10) = False
                ' The follow-up form gets the same shared values that this form's Me_Load reads:
                ' tNoInv, tCodeInv and T_UUID, plus a cleared GSearch slot.
                If CodeB = 15 Then
                    tNoInv = NoInv
                    tCodeInv = CodeInv
                    GSearch(5) = ""
                    T_UUID = UUID
                    Dim F As New FrmSNA11
                    New_Edit(9) = Users_CheckL(62)
                    F.ShowDialog(Me)
                Else
                    If CodeB = 16 Then
                        tNoInv = NoInv
                        tCodeInv = CodeInv
                        GSearch(6) = ""
                        T_UUID = UUID
                        Dim F As New FrmSNA12
                        New_Edit(8) = Users_CheckL(52)
                        F.ShowDialog(Me)
                    End If
                End If
                Users_Check(10) = Ok

                ' SExit is set before Close so that FormClosing neither prompts through Sub_Exit
                ' nor cancels.
                SExit = True
                Close()
            End If
        Else
            ' For a row whose CodeInv is below 4, nothing is written. The buttons are disabled and
            ' NewEdit is cleared.
            DS.Clear()
            CmdChange.Enabled = False
            CmdSave.Enabled = False
            NewEdit = False
        End If
        Exit Sub

ConvertError:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' The save prompt appears only when Save is enabled and Users_Check(3) is set. Otherwise the
    ''' form closes at once.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim BtnClick As Integer
            ' The style is 1 + 2 + 32, which is 35: Yes, No and Cancel with a question icon. The
            ' result is 6 for Yes, 7 for No and 2 for Cancel.
            BtnClick = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            ' Cancel leaves SExit unchanged, so a close in progress is cancelled by FormClosing.
            If BtnClick = 2 Then
                Exit Sub
            End If
            ' Ok is set first, so No closes without saving. After Yes, S_Save runs and the form
            ' closes only if Ok is still True.
            Ok = True
            Me.Cursor = Cursors.WaitCursor

            If BtnClick = 6 Then
                S_Save(False)
            End If
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then
                Close()
            End If
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so that Sub_Exit decides whether the close goes ahead.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim F As New FrmSMA12
            ' Inv_Rec is handed to FrmSMA12 through Temp_Inv_Rec and read back after the dialog.
            ' The grid is then refilled and counted as a change.
            Temp_Inv_Rec = Inv_Rec
            F.SType = 1
            F.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
            Ins_To_Flex2()
            SomethingChanged()
        Else
            ' F10 and F9 act only while their buttons are enabled.
            If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
                CmdSave.PerformClick()
            Else
                If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
                    CmdNew.PerformClick()
                Else
                    ' F11 searches forward from the cell after the current one, skipping hidden
                    ' columns. After the first row it starts each later row at column 0, and it
                    ' does not wrap to the top. From row 2, column 3, it checks row 2 from column
                    ' 4, then row 3 from column 0. The result overwrites Ok.
                    If e.KeyCode = Keys.F11 And SFind <> "" Then
                        Dim A1, A2 As Integer
                        If DG1.CurrentCell Is Nothing Then Exit Sub
                        A1 = DG1.CurrentCell.ColumnIndex + 1
                        A2 = DG1.CurrentRow.Index
                        For I As Integer = A2 To DG1.RowCount - 1
                            For A As Integer = A1 To DG1.ColumnCount - 1
                                If DG1.Columns(A).Visible = True Then
                                    Ok = InStr(DG1.Rows(I).Cells(A).FormattedValue, SFind) <> 0
                                    If Ok = True Then
                                        DG1.ClearSelection()
                                        DG1.CurrentCell = DG1.Rows(I).Cells(A)
                                        DG1.Rows(I).Cells(A).Selected = True
                                        DG1.Focus()
                                        Exit Sub
                                    End If
                                End If
                            Next
                            A1 = 0
                        Next
                    Else
                        If e.KeyCode = Keys.F12 Then
                            CmdExit.PerformClick()
                        Else
                            ' The Menu (Alt) key underlines the listed labels, only when
                            ' Users_CheckL(0) is set.
                            If e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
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
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dano = False

        ' The record to show comes from shared values, so they must be set before the form is
        ' shown.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""

        ' Inv_Rec must be read before the lookups and the card are filled.
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)

        Auto_Size()

        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_TSale(TSale, False)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached after the card is filled, so the loading itself does not reach
        ' SomethingChanged. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then
            Sub_Exit()
        End If
        ' The close goes ahead only when SExit is True. For example, Cancel in the Sub_Exit prompt
        ' leaves it False and keeps the form open. When the close goes ahead, Check_For_Edit is
        ' called for this Stock_F record.
        e.Cancel = SExit = False
        If SExit = True Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 6, True, TPayE.Text, True)
    End Sub

    ''' <summary>
    ''' All the edit events wired in Me_Load, and the F1 path, arrive here.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            ' Majed runs only on the first change, until IsChanged is reset.
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save stays enabled only while NewEdit is set and Check_For_Quarter does not report the
        ' new date. IsChanged is set directly, so a date change alone does not call Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
End Class
