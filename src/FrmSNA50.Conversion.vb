' Converts the document open on this form into another document type, such as an order into an
' invoice or a transfer, and saves it under the same UUID. The old type is read from Stock_F. The
' OptionsA dialog picks the new type and number, and the old type with the chosen option fixes the
' new CodeInv and SEEC. The header, item rows and any voucher rows are then rewritten from the
' form's grids. Finally the form that matches SEEC, or the transfer form or a new FrmSNA50 when
' SEEC is 0, is opened for the converted record, and this form closes.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module08
Imports System.Security.Cryptography
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the current Stock_F record to the type chosen in OptionsA. Any run-time error jumps
    ''' to ConvertError, which restores the cursor, closes the connection and shows the error text.
    ''' </summary>
    Private Sub CmdChange_Click(sender As Object, e As EventArgs) Handles CmdChange.Click
        On Error GoTo ConvertError
        ' A True result from Check_Sync ends the handler before anything is read or changed.
        If Check_Sync(True) Then
            Return
        End If
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)

        ' The stored CodeInv arrives as text and is compared with the number 11, so only records
        ' whose code is 11 or more can be converted. If no row matches the UUID, Rows(0) raises an
        ' error that the handler catches.
        If DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString >= 11 Then
            DS.Clear()
            ' SumNumbers runs first so that NumCode and NCustomer hold values for the two checks
            ' below.
            SumNumbers(1, False)
            If NumCode = "" Then
                MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                SCode.Focus()
                Exit Sub
            End If
            If NCustomer = "" And Order_Rec.Check(16) = True Then
                MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
                Ok = False
                CCode.Focus()
                Exit Sub
            End If
            ' The OptionsA Tag is chosen from the form's CodeInv field, not from the value just
            ' read: 11→1, 12→3, 13→5, 14→2, 15→4. Any other code shows no dialog, so the checks
            ' below use whatever result OptionsA has from before.
            If CodeInv = 11 Then
                OptionsA.Tag = 1
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 12 Then
                OptionsA.Tag = 3
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 13 Then
                OptionsA.Tag = 5
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 14 Then
                OptionsA.Tag = 2
                OptionsA.ShowDialog(Me)
            ElseIf CodeInv = 15 Then
                OptionsA.Tag = 4
                OptionsA.ShowDialog(Me)
            End If

            If OptionsA.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub

            Dim sent As Boolean = False
            Dim SReason As String = ""
            Dim SEEC As Byte = 0
            Dim SENTE As String = ""
            Dim LSSendE As String
            ' Read here while Order_Rec still holds the source type's settings. Order_Rec may be
            ' read again further down, and this flag later decides whether a new Stock_F record is
            ' added or the existing one is rewritten.
            Dim LNewE As Boolean = Order_Rec.Check(1)
            Cursor = Cursors.WaitCursor
            Open_Net()
            dano = False
            ' LNoInv and OldNumInv keep the source number and document number before the
            ' conversion overwrites NoInv and NumInv.Text. OldNumInv is later stored in NumOrder.
            LNoInv = NoInv
            Dim OldNumInv As String = NumInv.Text
            IsChanged = True
            Last_UUID_History = UUID
            ' Both buttons stay disabled from here on, so the form cannot start a second
            ' conversion.
            CmdChange.Enabled = False
            CmdSave.Enabled = False
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 10, True, TPayE.Text, True)
            ' Maps the old code and the checked option to the new CodeInv and NoInv. SEEC 15, 16
            ' or 17 asks for an ACC_D voucher and selects the form opened at the end; 0 means no
            ' voucher. For example, code 12 with Option2 becomes CodeInv 1 with SEEC 15. If no
            ' option is checked, CodeInv and NoInv stay unchanged.
            If CodeInv = 11 Then
                If OptionsA.Option1.Checked Then
                    CodeInv = 12
                    NoInv = OptionsA.NoInv1.Text
                ElseIf OptionsA.Option2.Checked Then
                    CodeInv = 5
                    NoInv = OptionsA.NoInv2.Text
                    SEEC = 17
                ElseIf OptionsA.Option3.Checked Then
                    CodeInv = 1
                    NoInv = OptionsA.NoInv3.Text
                    SEEC = 15
                End If
            ElseIf CodeInv = 12 Then
                If OptionsA.Option1.Checked Then
                    CodeInv = 5
                    NoInv = OptionsA.NoInv1.Text
                    SEEC = 17
                ElseIf OptionsA.Option2.Checked Then
                    CodeInv = 1
                    NoInv = OptionsA.NoInv2.Text
                    SEEC = 15
                ElseIf OptionsA.Option3.Checked Then
                    CodeInv = 21
                    NoInv = OptionsA.NoInv3.Text

                End If
            ElseIf CodeInv = 13 Then
                If OptionsA.Option4.Checked Then
                    CodeInv = 6
                    NoInv = OptionsA.NoInv4.Text
                    SEEC = 17
                ElseIf OptionsA.Option5.Checked Then
                    CodeInv = 3
                    NoInv = OptionsA.NoInv5.Text
                    SEEC = 15
                End If
            ElseIf CodeInv = 14 Then
                If OptionsA.Option1.Checked Then
                    CodeInv = 15
                    NoInv = OptionsA.NoInv1.Text
                ElseIf OptionsA.Option2.Checked Then
                    CodeInv = 4
                    NoInv = OptionsA.NoInv2.Text
                    SEEC = 17
                ElseIf OptionsA.Option3.Checked Then
                    CodeInv = 0
                    NoInv = OptionsA.NoInv3.Text
                    SEEC = 16
                End If
            ElseIf CodeInv = 15 Then
                If OptionsA.Option4.Checked Then
                    CodeInv = 4
                    NoInv = OptionsA.NoInv4.Text
                    SEEC = 17
                ElseIf OptionsA.Option5.Checked Then
                    CodeInv = 0
                    NoInv = OptionsA.NoInv5.Text
                    SEEC = 16
                End If
            End If
            ' A stock chosen in OptionsA replaces column 0 only in rows where column 0 is already
            ' filled, so blank rows stay blank.
            If OptionsA.SStock <> "" Then
                For I As Integer = 0 To DG1.RowCount - 1
                    If DG1.Item(0, I).Value <> "" Then DG1.Item(0, I).Value = OptionsA.SStock

                Next
            End If
            If OptionsA.Check Then
                SDate.Value = Now.Date
            End If
            ' A date that Check_For_Quarter rejects is moved to today, even when the user did not
            ' ask for today's date.
            If Check_For_Quarter(SDate.Value) = True Then SDate.Value = Now.Date

            ' Code 21 takes its settings from Transfer_Rec. Its RMoney flags are fixed at ten
            ' zeros and its SENTE stays empty.
            If CodeInv = 21 Then
                Read_Transfer_Rec(0, NoInv, CodeInv, Transfer_Rec)
                Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
                LSSendE = Transfer_Rec.Shortcut2
                dano = True
                SumNumbers(1, False)
                SENTE = ""
                SReason = "0000000000"
                ContractNo.Text = ""

            ElseIf CodeInv < 11 Then
                Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
                Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
                ' Send, RMoney10 and sent are taken from the target type before the rows are
                ' saved, because every saved row receives them.
                Send = Inv_Rec.Check(26)
                RMoney10 = Inv_Rec.Check(14)
                sent = Inv_Rec.Check(21)
                LSSendE = Inv_Rec.Shortcut2
                If Inv_Rec.Check(7) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(30) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(18) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(19) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(20) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(22) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(23) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(24) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(25) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If RMoney10 = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Inv_Rec.Check(15) = True Then
                    SENTE &= "1"
                Else
                    SENTE &= "0"
                End If
                If TSaleE2.Checked = True Then
                    SENTE &= "1"
                Else
                    SENTE &= "0"
                End If
                dano = True
                SumNumbers(1, False)
                SumNumbers(2, True)
            Else
                Read_Order_Rec(0, NoInv, CodeInv, Order_Rec)
                Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
                LSSendE = Order_Rec.Shortcut2
                dano = True
                SumNumbers(1, False)
                If Order_Rec.Check(4) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If Order_Rec.Check(11) = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                SReason &= "0000000"
                If RMoney10 = True Then
                    SReason &= "1"
                Else
                    SReason &= "0"
                End If
                If TSaleE2.Checked = True Then
                    SENTE &= " 1"
                Else
                    SENTE &= " 0"
                End If
            End If
            History_Check(98, NumInv.Text, NoInv, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            ' A new record gets a fresh Stock_F row under the same UUID. Otherwise the old item
            ' rows, voucher rows and contract link for this UUID are removed, and the header gets
            ' the new NumInv and NoInv before the rows are written again.
            If LNewE = True Then
                NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            Else
                DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_D", " Where [NumInv] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                RemoveContractLink(UUID, 0)
                DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text) & "', [NoInv] = '" & SqlText(NoInv) & "'", " Where [UUID] = '" & UUID & "'", LNumInv, LNoInv, 0, False)
            End If
            Dim ANumB As Integer, ANumRec As Integer
            ' Only conversions with a voucher type take a voucher number and an empty ACC_D row.
            ' When SEEC is 0, ANumRec stays 0, and that 0 is what Stock_F's NumRec receives.
            If SEEC <> 0 Then
                Read_NumB_ACC_D(SEEC, "", "", "", ANumB, 0, "")
                ANumRec = Add_Empty_Rec(25, "ACC_D", SEEC, NumInv.Text, NoInv, UUID)
            End If

            ' An empty CoD falls back to DataName before the contract link is saved again for the
            ' new number.
            If CoD = "" Then CoD = DataName
            Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)
            Dim ItemTotal As Double
            Dim Total1 As Double = 0

            ' NumP is set to 1 before each grid's save loop, here for DG1 and again for DG2.
            NumP = 1
            ' TPayE is replaced by the user's part name before the rows and the header store it.
            TPayE.Text = Users_PartName
            With DG1
                For I As Integer = 0 To .RowCount - 1
                    ' For transfers, Transfer_Rec.FStock fills the first stock argument and column
                    ' 0 goes to a later argument. Columns 11 and 14 are each passed twice, and the
                    ' discount and tax values are zero. The result is not added up, so SolRet
                    ' stays 0 for transfers.
                    If CodeInv = 21 Then
                        Save_Items_To_Invoices(Transfer_Rec.FStock, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value,
                                               .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value),
                                               .Item(9, I).Value, 0, Val(.Item(11, I).Value), 0, 0,
                                               Val(.Item(14, I).Value),
                                               Val(.Item(14, I).Value), .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value,
                                               Val(.Item(11, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value),
                                               UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text,
                                               SolM.Text, SReason, Send, SSend.SelectedIndex, Val(Total.Text),
                                                0, 0, 0, .Item(0, I).Value, "", False)
                    Else
                        ItemTotal = Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value,
                                                              .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value),
                                                            .Item(9, I).Value, Val(.Item(10, I).Value), Val(.Item(11, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value),
                                                            Val(.Item(14, I).Value), Val(.Item(15, I).Value),
                                                            .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value, Val(.Item(22, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value),
                                                            UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text,
                                                            SolM.Text, SReason, Send, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text),
                                                Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, sent)
                        ' The sum is rounded to Users_Digits after each row, not once at the end.
                        ' It becomes the header's SolRet.
                        Total1 = Math.Round(Total1 + ItemTotal, Users_Digits)
                    End If


                Next
            End With
            If SEEC <> 0 Then
                NumP = 1
                With DG2
                    For I As Integer = 0 To .RowCount - 1
                        ' A voucher row with an account in column 2 but no date in column 9 takes
                        ' the document date. Column 11 holds this document's UUID only when column
                        ' 10 is filled, and is otherwise cleared.
                        If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                        If Trim(.Item(10, I).Value) = "" Then .Item(11, I).Value = ""
                        If Trim(.Item(10, I).Value) <> "" Then .Item(11, I).Value = UUID
                        Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value),
                                                 .Item(13, I).Value, NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10, "", 0, "", SEEC)
                    Next
                End With
            End If
            If SEEC <> 0 Then
                ' Writes the voucher header. NumInv stores the numeric Stock_F record number, and
                ' NoInvE keeps the Shortcut2 of the target type. Maden, Daen and Betwen are used
                ' as they stand after the voucher rows are saved.
                DataUpDate("ACC_D", "[NumB] = " & ANumB & ", [Code] = " & SEEC & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInv] = '" & SqlText(NoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlText(LSSendE) & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
            End If
            ' Rewrites the whole header with the new type, number, totals and flags. RMoney and
            ' TSaleE take the strings built above, and NumOrder keeps the document number that was
            ' in place before the conversion.
            DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                "[NumB] = " & NumB & ", " &
                "[NumRec] = " & ANumRec & ", " &
                "[NumOrder] = '" & SqlText(OldNumInv) & "', " &
                "[SSendE] = '', " &
                "[CodeInv] = " & CodeInv & ", " &
                "[NoInv] = '" & SqlText(NoInv) & "', " &
                "[NoInvE] = '" & SqlText(LSSendE) & "', " &
                "[Total] = " & Val(Total.Text) & ", " &
                "[SolNet] = " & Val(SolNet.Text) & ", " &
                "[SolH] = " & Val(SolH.Text) & ", " &
                "[SolOther] = " & Val(SolOther.Text) & ", " &
                "[SolRet] = " & Total1 & ", " &
                "[MVAT] = " & Val(MVAT.Text) & ", " &
                "[Discount] = " & Val(Discount.Text) & ", " &
                "[Money] = '" & SqlText(SMoney.Text) & "', " &
                "[RMoney] = '" & SReason & "', " &
                "[TSaleE] = '" & SENTE & "', " &
                "[SolM] = " & Val(SolM.Text) & ", " &
                "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', " &
                "[Name] = '" & SName.Text.Trim.Replace("'", "''") & "', " &
                "[CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', " &
                "[Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', " &
                "[TSale] = '" & TSale.Text.Trim.Replace("'", "''") & "', " &
                "[TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', " &
                "[TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', " &
                "[PayTime] = " & Val(PayTime.Text) & ", " &
                "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " &
                "[SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', " &
                "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                "[SP] = " & Change_To_String(SP.Checked) & ", " &
                "[Send] = " & Change_To_String(Send) & ", " &
                "[SSend] = '" & SSend.SelectedIndex & "', " &
                "[UserName] = '" & Users_UserName & "', " &
                "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                        " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)
            Close_Net()
            Cursor = Cursors.Default
            ' User check 10 is cleared while the next form is open and restored after it closes,
            ' so the switch is in force only during that form.
            Ok = Users_Check(10)
            Users_Check(10) = False
            ' Opens the converted record: FrmSNA11, FrmSNA12 or FrmSNA13 for voucher types 15, 16
            ' and 17, FrmSNA40 for transfers, and a new FrmSNA50 otherwise. tNoInv, tCodeInv and
            ' T_UUID give the record, one GSearch slot is cleared, and one New_Edit slot is set
            ' from a user permission before the form is shown.
            If SEEC = 15 Then
                tNoInv = NoInv
                tCodeInv = CodeInv
                GSearch(5) = ""
                T_UUID = UUID
                Dim FI1 As New FrmSNA11

                New_Edit(9) = Users_CheckL(62)
                FI1.ShowDialog(Me)
            ElseIf SEEC = 16 Then

                tNoInv = NoInv
                tCodeInv = CodeInv
                GSearch(6) = ""
                T_UUID = UUID
                Dim FI1 As New FrmSNA12
                New_Edit(8) = Users_CheckL(52)
                FI1.ShowDialog(Me)
            ElseIf SEEC = 17 Then
                tNoInv = NoInv
                tCodeInv = CodeInv
                GSearch(7) = ""
                T_UUID = UUID
                Dim FI1 As New FrmSNA13
                New_Edit(7) = Users_CheckL(72)
                FI1.ShowDialog(Me)
            ElseIf SEEC = 0 And CodeInv = 21 Then

                tNoInv = NoInv
                tCodeInv = CodeInv
                GSearch(17) = ""
                T_UUID = UUID
                Dim FI3 As New FrmSNA40
                New_Edit(16) = Users_CheckL(92)
                FI3.ShowDialog(Me)
            ElseIf SEEC = 0 And CodeInv <> 21 Then
                tNoInv = NoInv
                tCodeInv = CodeInv
                GSearch(13) = ""
                T_UUID = UUID
                Dim fi2 As New FrmSNA50
                New_Edit(17) = Users_CheckL(112)
                fi2.ShowDialog(Me)
            End If


            Users_Check(10) = Ok
            ' SExit is set before Close so the closing code can tell this close came from a
            ' finished conversion.
            SExit = True
            Me.Close()


        Else

            ' Records below code 11 are not converted. The dataset is cleared, both buttons are
            ' disabled and edit mode is turned off.
            DS.Clear()
            CmdChange.Enabled = False
            CmdSave.Enabled = False
            NewEdit = False
            Return
        End If
        Exit Sub

ConvertError:
        Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' Doubles single quotes for SQL string literals, and turns Nothing into an empty string. For
    ''' example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function




End Class
