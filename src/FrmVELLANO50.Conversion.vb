' Converts the document loaded in this form, whose stored CodeInv is 11 to 15, into another
' document type picked in the OptionsE dialog. The conversion rewrites the Stock_F master record,
' saves every DG1 row again under the new type, and, when a voucher code V is set, adds an ACC_D
' voucher from the DG2 rows. It then opens the follow-on form and closes this one. Network access
' is opened before the writes and closed both at the end and in the error handler. SqlText escapes
' the text that is put into the SQL strings built here.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    Private Sub CmdChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdChange.Click

        ' Any run-time error jumps to ConvertError, which resets the cursor, closes the network
        ' connection and shows the error text.
        On Error GoTo ConvertError

        Dim R, S, AccRec As Integer
        Dim P As Boolean
        Dim Bitmap As String
        Dim V As Byte

        ' When Check_Sync(True) returns True, the conversion stops before anything is read or
        ' written.
        If Check_Sync(True) = True Then Exit Sub

        ' Reads the saved master row for this UUID so the decision uses the stored CodeInv rather
        ' than the form's value. The query must return at least one row, because Rows(0) is read.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        ' The stored text is compared numerically with 11. Below 11, nothing can be converted, so
        ' both buttons are disabled, edit mode ends, and the sub exits. DS is cleared on both
        ' paths so the next read starts empty.
        If DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString >= 11 Then
            DS.Clear()
        Else
            DS.Clear()
            CmdChange.Enabled = False : CmdSave.Enabled = False : NewEdit = False
            Exit Sub
        End If
        SumNumbers(1, False)
        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Exit Sub
        End If
        ' A customer is required only when the order record's flag 16 is set.
        If NCustomer = "" And Order_Rec.Check(16) = True Then
            MsgBox(LMessage(134), vbExclamation, STitle)
            Ok = False
            CCode.Focus()
            Exit Sub
        End If

        ' Each convertible source code opens the dialog with its own Tag: 11→1, 12→3, 13→5, 14→2,
        ' 15→4.
        If CodeInv = 11 Then
            OptionsE.Tag = 1
            OptionsE.ShowDialog(Me)
        ElseIf CodeInv = 12 Then
            OptionsE.Tag = 3
            OptionsE.ShowDialog(Me)
        ElseIf CodeInv = 13 Then
            OptionsE.Tag = 5
            OptionsE.ShowDialog(Me)
        ElseIf CodeInv = 14 Then
            OptionsE.Tag = 2
            OptionsE.ShowDialog(Me)
        ElseIf CodeInv = 15 Then
            OptionsE.Tag = 4
            OptionsE.ShowDialog(Me)
        End If

        ' Continues only if the dialog was not cancelled and the user answers Yes to the
        ' confirmation.
        If OptionsE.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then


                P = False
                ' V stays 0 unless the chosen target needs a voucher. In that case it becomes 15,
                ' 16 or 17, which selects both the ACC_D voucher code and the follow-on form.
                Bitmap = "" : V = 0 : Dim Str As String = ""
                Dim D As Double
                Dim SolRet As Double
                Dim LNoInv2 As String
                ' Order_Rec.Check(1) is read now because the order branch below can read a new
                ' Order_Rec and overwrite it. L decides whether a new master record is added or
                ' the existing one is updated in place.
                Dim L As Boolean = Order_Rec.Check(1)
                Me.Cursor = Cursors.WaitCursor
                Open_Net()
                dano = False

                ' OldNumInv keeps the number shown before conversion. It is stored as NumOrder in
                ' the final Stock_F update, after NumInv.Text has been passed to Read_NumB_StockF.
                LNoInv = NoInv : Dim OldNumInv As String = NumInv.Text

                IsChanged = True
                Last_UUID_History = UUID

                CmdChange.Enabled = False : CmdSave.Enabled = False


                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 10, True, TPayE.Text, True)

                ' Maps the source code and the checked option to the target code, its NoInv text
                ' and V. Example: source 11 with Option2 gives CodeInv 5, NoInv2 and V 17. Source
                ' 11 with Option1 gives 12 with V still 0. If no option is checked, CodeInv keeps
                ' its value and V stays 0.
                If CodeInv = 11 Then

                    If OptionsE.Option1.Checked = True Then
                        CodeInv = 12
                        NoInv = OptionsE.NoInv1.Text
                    ElseIf OptionsE.Option2.Checked = True Then
                        CodeInv = 5
                        NoInv = OptionsE.NoInv2.Text
                        V = 17
                    ElseIf OptionsE.Option3.Checked = True Then
                        CodeInv = 1
                        NoInv = OptionsE.NoInv3.Text
                        V = 15
                    End If

                ElseIf CodeInv = 12 Then

                    If OptionsE.Option1.Checked = True Then
                        CodeInv = 5 : NoInv = OptionsE.NoInv1.Text : V = 17
                    ElseIf OptionsE.Option2.Checked = True Then
                        CodeInv = 1 : NoInv = OptionsE.NoInv2.Text : V = 15
                    ElseIf OptionsE.Option3.Checked = True Then
                        CodeInv = 21 : NoInv = OptionsE.NoInv3.Text
                    End If

                ElseIf CodeInv = 13 Then

                    If OptionsE.Option4.Checked = True Then
                        CodeInv = 6 : NoInv = OptionsE.NoInv4.Text : V = 17
                    ElseIf OptionsE.Option5.Checked = True Then
                        CodeInv = 3 : NoInv = OptionsE.NoInv5.Text : V = 15
                    End If

                ElseIf CodeInv = 14 Then

                    If OptionsE.Option1.Checked = True Then
                        CodeInv = 15 : NoInv = OptionsE.NoInv1.Text
                    ElseIf OptionsE.Option2.Checked = True Then
                        CodeInv = 4 : NoInv = OptionsE.NoInv2.Text : V = 17
                    ElseIf OptionsE.Option3.Checked = True Then
                        CodeInv = 0 : NoInv = OptionsE.NoInv3.Text : V = 16
                    End If

                ElseIf CodeInv = 15 Then
                    If OptionsE.Option4.Checked = True Then
                        CodeInv = 4 : NoInv = OptionsE.NoInv4.Text : V = 17
                    ElseIf OptionsE.Option5.Checked = True Then
                        CodeInv = 0 : NoInv = OptionsE.NoInv5.Text : V = 16
                    End If
                End If

                ' A stock chosen in the dialog replaces column 0 on every DG1 row whose column 0
                ' is not empty.
                If OptionsE.SStock <> "" Then
                    For R = 0 To DG1.RowCount - 1
                        If DG1.Item(0, R).Value <> "" Then DG1.Item(0, R).Value = OptionsE.SStock
                    Next
                End If

                If OptionsE.Check = True Then SDate.Value = Now.Date

                ' If Check_For_Quarter returns True for the date, the date is reset to today.
                If Check_For_Quarter(SDate.Value) = True Then SDate.Value = Now.Date

                ' Target 21 reads Transfer_Rec, targets below 11 read Inv_Rec, and the rest (12
                ' and 15) read Order_Rec. In each case NoInv becomes the record's Shortcut1 and
                ' LNoInv2 its Shortcut2, which is later stored as NoInvE.
                If CodeInv = 21 Then
                    Read_Transfer_Rec(0, NoInv, CodeInv, Transfer_Rec)
                    NoInv = Transfer_Rec.Shortcut1
                    Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
                    LNoInv2 = Transfer_Rec.Shortcut2
                    dano = True : SumNumbers(1, False)
                    ' Transfer targets store ten zeros as RMoney and an empty TSaleE, and the
                    ' contract number is cleared.
                    Str = "" : Bitmap = "0000000000" : ContractNo.Text = ""

                Else
                    If CodeInv < 11 Then
                        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
                        NoInv = Inv_Rec.Shortcut1
                        Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
                        ' Send, RMoney10 and P come from the invoice record's flags. P is passed
                        ' as the last argument of every DG1 row save.
                        Send = Inv_Rec.Check(26)
                        RMoney10 = Inv_Rec.Check(14)
                        P = Inv_Rec.Check(21)
                        LNoInv2 = Inv_Rec.Shortcut2

                        ' Bitmap gets one character per flag, in the order 7, 30, 18, 19, 20, 22,
                        ' 23, 24, 25, then RMoney10. Example: if only flag 7 and RMoney10 are
                        ' True, Bitmap is "1000000001".
                        If Inv_Rec.Check(7) = True Then
                            Bitmap = Bitmap & "1"
                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        If Inv_Rec.Check(30) = True Then
                            Bitmap = Bitmap & "1"
                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        If Inv_Rec.Check(18) = True Then
                            Bitmap = Bitmap & "1"
                        Else
                            Bitmap = Bitmap & "0"
                        End If


                        If Inv_Rec.Check(19) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"

                        End If

                        If Inv_Rec.Check(20) = True Then
                            Bitmap = Bitmap & "1"
                        Else
                            Bitmap = Bitmap & "0"
                        End If


                        If Inv_Rec.Check(22) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        If Inv_Rec.Check(23) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        If Inv_Rec.Check(24) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If


                        If Inv_Rec.Check(25) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If


                        If RMoney10 = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        ' Str has two characters: flag 15, then the TSaleE2 checkbox. Example:
                        ' "10" when only flag 15 is set.
                        If Inv_Rec.Check(15) = True Then
                            Str = Str & "1"

                        Else
                            Str = Str & "0"
                        End If

                        If TSaleE2.Checked = True Then
                            Str = Str & "1"

                        Else
                            Str = Str & "0"
                        End If

                        dano = True : SumNumbers(1, False) : SumNumbers(2, True)
                    Else
                        Read_Order_Rec(0, NoInv, CodeInv, Order_Rec)
                        NoInv = Order_Rec.Shortcut1
                        Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
                        LNoInv2 = Order_Rec.Shortcut2
                        dano = True : SumNumbers(1, False)

                        ' The order Bitmap is also ten characters: flags 4 and 11, seven zeros,
                        ' then RMoney10, which keeps the value it already had because this branch
                        ' does not read it.
                        If Order_Rec.Check(4) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        If Order_Rec.Check(11) = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If
                        Bitmap = Bitmap & "0000000"

                        If RMoney10 = True Then
                            Bitmap = Bitmap & "1"

                        Else
                            Bitmap = Bitmap & "0"
                        End If

                        ' In this branch Str gets a leading space, so it becomes " 1" or " 0".
                        If TSaleE2.Checked = True Then
                            Str = Str & " 1"

                        Else
                            Str = Str & " 0"
                        End If
                    End If
                End If

                History_Check(98, NumInv.Text, LNoInv2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

                ' Update Master Record
                If L = True Then
                    ' Add_Empty_Rec creates a fresh Stock_F record under the same UUID and returns
                    ' its number in NumRec. The old rows are kept.
                    NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
                Else

                    ' In the in-place path, the detail rows in Stock_G and Stock_D and the
                    ' contract link are removed first, so the row saves below do not add
                    ' duplicates. Then only the number and NoInv of the master are changed.
                    DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                    DataDelete("Stock_D", " Where [NumInv] = '" & UUID & "'", LNumInv, NoInv, 0, False)


                    RemoveContractLink(UUID, 0)

                    DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text) & "', [NoInv] = '" & SqlText(NoInv) & "'", " Where [UUID] = '" & UUID & "'", LNumInv, LNoInv, 0, False)
                End If

                If V <> 0 Then
                    ' S, passed to Read_NumB_ACC_D, is the value written to NumB in the ACC_D
                    ' update below. AccRec keeps 0 when V is 0, and that value is stored as NumRec
                    ' on the master.
                    Read_NumB_ACC_D(V, "", "", "", S, 0, "")
                    AccRec = Add_Empty_Rec(25, "ACC_D", V, NumInv.Text, NoInv, UUID)
                End If

                ' An empty contract database name falls back to DataName before the link is saved.
                If CoD = "" Then CoD = DataName


                Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

                SolRet = 0
                ' TPayE is set to Users_PartName before the row loop, so every item save and both
                ' record updates receive this value.
                NumP = 1 : TPayE.Text = Users_PartName
                With DG1
                    For R = 0 To .RowCount - 1
                        ' Transfer rows use Transfer_Rec.FStock as the stock, pass column 0 near
                        ' the end of the call, pass zeros for several amounts, and do not add to
                        ' SolRet.
                        If CodeInv = 21 Then

                            Save_Items_To_Invoices(Transfer_Rec.FStock, .Item(1, R).Value, .Item(2, R).Value, .Item(3, R).Value, .Item(4, R).Value, .Item(5, R).Value, .Item(6, R).Value, .Item(7, R).Value, Val(.Item(8, R).Value), .Item(9, R).Value, 0, Val(.Item(11, R).Value), 0, 0, Val(.Item(14, R).Value), Val(.Item(14, R).Value), .Item(16, R).Value, .Item(17, R).Value, .Item(18, R).Value, Val(.Item(11, R).Value), .Item(23, R).Value, Val(.Item(24, R).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, Bitmap, Send, SSend.SelectedIndex, Val(Total.Text), 0, 0, 0, .Item(0, R).Value, "", False)
                        Else
                            D = Save_Items_To_Invoices(.Item(0, R).Value, .Item(1, R).Value, .Item(2, R).Value, .Item(3, R).Value, .Item(4, R).Value, .Item(5, R).Value, .Item(6, R).Value, .Item(7, R).Value, Val(.Item(8, R).Value), .Item(9, R).Value, Val(.Item(10, R).Value), Val(.Item(11, R).Value), Val(.Item(12, R).Value), Val(.Item(13, R).Value), Val(.Item(14, R).Value), Val(.Item(15, R).Value), .Item(16, R).Value, .Item(17, R).Value, .Item(18, R).Value, Val(.Item(22, R).Value), .Item(23, R).Value, Val(.Item(24, R).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, Bitmap, Send, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, P)
                            ' The returned values are summed into SolRet and rounded to
                            ' Users_Digits after each row. Example: 1.004 then 2.003 with 2 digits
                            ' gives 1 and then 3.
                            SolRet = Math.Round(SolRet + D, Users_Digits)
                        End If

                    Next
                End With
                If V <> 0 Then
                    NumP = 1
                    With DG2
                        For R = 0 To .RowCount - 1
                            ' A row with text in column 2 but no date gets the document date as
                            ' dd/MM/yyyy, so the CDate call in the save has a value to convert.
                            If .Item(9, R).Value = "" And .Item(2, R).Value <> "" Then .Item(9, R).Value = Format(SDate.Value, "dd/MM/yyyy")
                            ' Column 11 holds the UUID only when column 10 has text. Otherwise it
                            ' is cleared.
                            If Trim(.Item(10, R).Value) = "" Then .Item(11, R).Value = ""
                            If Trim(.Item(10, R).Value) <> "" Then .Item(11, R).Value = UUID
                            Save_Accounts_To_Vouchers(Val(.Item(0, R).Value), Val(.Item(1, R).Value), .Item(2, R).Value, .Item(3, R).Value, .Item(4, R).Value, .Item(5, R).Value, .Item(6, R).Value, .Item(7, R).Value, Val(.Item(8, R).Value), .Item(13, R).Value, NoInv, CodeInv, .Item(10, R).Value, .Item(11, R).Value, 0, CDate(.Item(9, R).Value), UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10, "", 0, "", V)
                        Next
                    End With
                End If
                ' Fills the voucher added above: it links ACC_D to the master through NumRec,
                ' gives it S as its number and V as its code, and copies the money, notes and user
                ' fields.
                If V <> 0 Then DataUpDate("ACC_D", "[NumB] = " & S & ", [Code] = " & V & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInv] = '" & SqlText(NoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlText(LNoInv2) & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SqlText(TPayE.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

                ' Writes the converted header to Stock_F. The master record then carries the new
                ' CodeInv and NoInv, the old number as NumOrder, AccRec as NumRec, SolRet, Bitmap
                ' as RMoney, and Str as TSaleE.
                DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & AccRec & ", [NumOrder] = '" & SqlText(OldNumInv) & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & SqlText(NoInv) & "', [NoInvE] = '" & SqlText(LNoInv2) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolRet] = " & SolRet & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & Bitmap & "', [TSaleE] = '" & Str & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SqlText(SCode.Text.Trim) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CCode] = '" & SqlText(CCode.Text.Trim) & "', [Customer] = '" & SqlText(Customer.Text.Trim) & "', [TSale] = '" & SqlText(Convert_TSale(TSale.Text, "A")) & "', [TPay] = '" & SqlText(Convert_TPay(TPay.Text, "A")) & "', [TPayE] = '" & SqlText(TPayE.Text.Trim) & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & SqlText(Note.Text.Trim) & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)

                Close_Net()
                Me.Cursor = Cursors.Default

                ' Users_Check(10) is saved in Ok and cleared while the follow-on form is open,
                ' then restored before this form closes.
                Ok = Users_Check(10) : Users_Check(10) = False

                ' The follow-on form depends on V. A transfer without a voucher opens FrmVELLANO40.
                ' Any other target without a voucher opens a new FrmVELLANO50.
                If V = 15 Then
                    ' Every follow-on form gets the new NoInv, CodeInv and UUID through shared
                    ' variables. Its search slot is cleared, and its New_Edit slot is set from one
                    ' of the user permissions.
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(5) = ""
                    T_UUID = UUID
                    Dim F As New FrmVELLANO11
                    New_Edit(9) = Users_CheckL(62)
                    F.ShowDialog(Me)
                ElseIf V = 16 Then
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(6) = ""
                    T_UUID = UUID
                    Dim F1 As New FrmVELLANO12
                    New_Edit(8) = Users_CheckL(52)
                    F1.ShowDialog(Me)
                ElseIf V = 17 Then
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(7) = ""
                    T_UUID = UUID
                    Dim F2 As New FrmVELLANO13
                    New_Edit(7) = Users_CheckL(72)
                    F2.ShowDialog(Me)
                ElseIf V = 0 And CodeInv = 21 Then
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(17) = ""
                    T_UUID = UUID
                    Dim F3 As New FrmVELLANO40
                    New_Edit(16) = Users_CheckL(92)
                    F3.ShowDialog(Me)
                ElseIf V = 0 And CodeInv <> 21 Then
                    tNoInv = NoInv : tCodeInv = CodeInv : GSearch(13) = ""
                    T_UUID = UUID
                    Dim F4 As New FrmVELLANO50
                    New_Edit(17) = Users_CheckL(112)
                    F4.ShowDialog(Me)
                End If

                ' SExit is set before Close so that this form closes after the conversion.
                Users_Check(10) = Ok : SExit = True : Me.Close()
            End If
        End If
        Exit Sub

ConvertError:
        Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL string. For example, it's
    ''' becomes it''s. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
End Class
