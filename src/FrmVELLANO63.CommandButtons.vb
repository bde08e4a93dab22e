' Handles the form's command buttons. Grid DG1 is filled from an Excel import dialog, exported,
' printed through a Crystal report chosen by CodeInv, or converted into another document type, and
' grid DG2 holds voucher lines written only by that conversion. Handlers share form state (UUID,
' NumRec, NoInv, CodeInv, Sum_Rec, NewEdit) and hand values to child forms through fields such as
' T_UUID, tNoInv and tCodeInv set just before ShowDialog. Creating a new record and exiting both
' ask about unsaved changes first and go on only when S_Save leaves Ok True. Several handlers use
' On Error Resume Next, so a failing step is passed over and the handler continues.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Zatca.EInvoice.SDK

Partial Public Class FrmVELLANO63
    Inherits Form

    ''' <summary>
    ''' Inserts every row of the import dialog's grid into DG1, placing source columns in order onto
    ''' DG1's visible columns sorted by DisplayIndex. For example, if display positions 0, 2 and 3
    ''' are visible and 1 is hidden, source columns 0, 1 and 2 land at those three positions.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmEx As New FrmExcelE
        If FrmEx.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Insertion begins after the current row. For example, with current row 4 and three
            ' imported rows, the new rows take indexes 5, 6 and 7.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            For y As Integer = 0 To FrmEx.DG.RowCount - 1
                ' On an empty grid the first row goes to index 0 and i stays 0. On the next pass
                ' RowCount is 1, so i becomes 1 and the order is kept.
                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else i += 1 : DG1.Rows.Insert(i)
                j = 0
                ' The outer loop walks display positions. The inner loop finds the column at that
                ' position, and only a visible one consumes the next source column j.
                For t As Integer = 0 To DG1.ColumnCount - 1
                    For tt As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(tt).DisplayIndex = t And DG1.Columns(tt).Visible Then DG1.Item(tt, i).Value = FrmEx.DG.Item(j, y).Value.ToString : j += 1 : Exit For
                    Next
                Next
                ' Lets the window repaint between rows during a long import.
                Application.DoEvents()
            Next
            ' Totals are recalculated once, after all rows are in.
            SumNumbers(1, False)
            Cursor = Cursors.Default
            SomethingChanged()
        End If
        FrmEx.Dispose()
    End Sub
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG1 : ExpExcelE.ViewHide = False : ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' The fields dialog works on Temp_Sum_Rec. Sum_Rec takes those values back only when the
    ''' dialog sets PassGo.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Sum_Rec = Sum_Rec : FrmFixedE.Tag = "G" : T_NumRec = 128 : FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Sum_Rec = Temp_Sum_Rec
            ' Writes each item to the ACC_T row numbered 114 plus its index, so item 0 goes to row
            ' 114. NumDoc holds "width*serial" and Note holds "old text|new text". The bound Count
            ' - 2 leaves the last entry unwritten.
            For i As Integer = 0 To Sum_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(i) & "*" & Sum_Rec.ItemsSerial(i) & "', [Note] = '" & SqlText(Sum_Rec.OItemsText(i)) & "|" & SqlText(Sum_Rec.ItemsText(i)) & "'", " Where [T_UUID] = '0' And [Num] = " & i + 114 & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' Reloads the field layout and sizes, then puts the cursor on row 0 at the cell CCell
            ' returns.
            Get_Fields() : DG_Size() : If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub
    ''' <summary>
    ''' Sorts DG1 by column 0. The loop always tests row 0, removing it while its first cell is
    ''' empty or Nothing, and stops at the first filled one. Fifty blank rows are then appended.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        DG1.Sort(DG1.Columns(0), ListSortDirection.Ascending)
        Dim i As Integer
        For i = 0 To DG1.RowCount - 1
            If DG1.Item(0, 0).Value = "" Or DG1.Item(0, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        DG1.RowCount += 50 : SumNumbers(1, False) : SomethingChanged()
    End Sub
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' Fills DS with the ACC_A row for SCode, the ACC_B row for CCode, the Stock_F_G rows of
        ' this document and all of ACC_Y. EmailTo and NumbersTo fall back to empty strings when no
        ' ACC_A row matches.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SqlText(CCode.Text) & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("EMail").ToString(), "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString(), "")}
        ' The report number follows the document code: 27 uses 295, 28 and 29 use 296, 30 uses 298
        ' and 31 uses 299. Other codes print nothing and leave DS filled.
        If CodeInv = 27 Then
            ClassReportE.Print_Crystal(DS, 295, True) : DS.Clear()
        ElseIf CodeInv = 28 Or CodeInv = 29 Then
            ClassReportE.Print_Crystal(DS, 296, True) : DS.Clear()
        ElseIf CodeInv = 30 Then
            ClassReportE.Print_Crystal(DS, 298, True) : DS.Clear()
        ElseIf CodeInv = 31 Then
            ClassReportE.Print_Crystal(DS, 299, True) : DS.Clear()
        End If
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok is set True first, so a No answer proceeds. Only a failed S_Save clears Ok and stops
        ' the new record.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If T_NumRec = vbCancel Then Exit Sub Else Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit runs with the old NumRec and NewEdit, before they are reset for the
            ' new record.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            NewEdit = True : UUID = "" : NumInv.Focus() : Fill_Card(Sum_Rec.Check(0) = False)
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    ''' <summary>
    ''' Converts the saved document into another document type. It stops when Check_Sync returns
    ''' True, and any error jumps to ConvertError.
    ''' </summary>
    Private Sub CmdChange_Click(sender As Object, e As EventArgs) Handles CmdChange.Click
        On Error GoTo ConvertError
        If Check_Sync(True) Then Exit Sub
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        ' Only documents stored with code 27 or higher are converted. The stored text is compared
        ' numerically with 27.
        If DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString() >= 27 Then
            DS.Clear()
            SumNumbers(1, False)
            If NumCode = "" Then
                MsgBox(LMessage(150), vbExclamation + vbOKOnly, STitle) : Ok = False : SCode.Focus() : Exit Sub
            ElseIf NCustomer = "" And Sum_Rec.Check(21) Then
                MsgBox(LMessage(134), vbExclamation + vbOKOnly, STitle) : Ok = False : CCode.Focus() : Exit Sub
            Else
                ' Codes 27 to 31 open the options dialog with tags 10 to 14 in the same order.
                If CodeInv = 27 Then OptionsE.Tag = 10 : OptionsE.ShowDialog(Me)
                If CodeInv = 28 Then OptionsE.Tag = 11 : OptionsE.ShowDialog(Me)
                If CodeInv = 29 Then OptionsE.Tag = 12 : OptionsE.ShowDialog(Me)
                If CodeInv = 30 Then OptionsE.Tag = 13 : OptionsE.ShowDialog(Me)
                If CodeInv = 31 Then OptionsE.Tag = 14 : OptionsE.ShowDialog(Me)
            End If
            If OptionsE.DialogResult <> DialogResult.Cancel Then
                If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
                    Dim TSale As String = "", TRMoney As String = "", Dis As Double, TRef As String, TInvNum As String, AccountLink As Boolean
                    AccountLink = Sum_Rec.Check(3) : Cursor = Cursors.WaitCursor : Open_Net()
                    ' The old NoInv goes to LNoInv and the old number to TRef, which is later
                    ' written to NumOrder on Stock_F.
                    dano = False : LNoInv = NoInv : TRef = NumInv.Text : IsChanged = True : Last_UUID_History = UUID : NumP = 1 : CmdChange.Enabled = False : CmdSave.Enabled = False
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
                    ' Mapping: 27 becomes 28 (Option4) or 24 (Option5), 28 becomes 24, 29 becomes
                    ' 26, 30 becomes 31 (Option4) or 23 (Option5), and 31 becomes 23. If neither
                    ' option is checked for 27 or 30, the code is unchanged.
                    If CodeInv = 27 Then
                        If OptionsE.Option4.Checked = True Then
                            CodeInv = 28 : NoInv = OptionsE.NoInv4.Text
                        ElseIf OptionsE.Option5.Checked = True Then
                            CodeInv = 24 : NoInv = OptionsE.NoInv5.Text
                        End If
                    ElseIf CodeInv = 28 Then
                        CodeInv = 24 : NoInv = OptionsE.NoInv6.Text
                    ElseIf CodeInv = 29 Then
                        CodeInv = 26 : NoInv = OptionsE.NoInv6.Text
                    ElseIf CodeInv = 30 Then
                        If OptionsE.Option4.Checked = True Then
                            CodeInv = 31 : NoInv = OptionsE.NoInv4.Text
                        ElseIf OptionsE.Option5.Checked = True Then
                            CodeInv = 23 : NoInv = OptionsE.NoInv5.Text
                        End If
                    ElseIf CodeInv = 31 Then
                        CodeInv = 23 : NoInv = OptionsE.NoInv6.Text
                    End If
                    ' The date moves to today when the dialog asks for it or when
                    ' Check_For_Quarter returns True.
                    If OptionsE.Check Then SDate.Value = Now.Date
                    If Check_For_Quarter(SDate.Value) Then SDate.Value = Now.Date
                    ' Settings are reloaded for the new code. NoInv is replaced by
                    ' Sum_Rec.Shortcut1 before the new NumB and document number are read.
                    TPayE.Text = Users_PartName : Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec) : NoInv = Sum_Rec.Shortcut1 : Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
                    ' For codes up to 26, TSale is two digits such as "10" and a second SumNumbers
                    ' pass runs. Otherwise TSale is a space plus one digit.
                    If CodeInv <= 26 Then
                        If Sum_Rec.Check(11) = True Then TSale += "1" Else TSale += "0"
                        If TSaleE2.Checked = True Then TSale += "1" Else TSale += "0"
                        dano = True : SumNumbers(1, False) : SumNumbers(2, True) : RMoney10 = Sum_Rec.Check(10) : TInvNum = Sum_Rec.Shortcut2
                    Else
                        If TSaleE2.Checked = True Then TSale += " 1" Else TSale += " 0"
                        dano = True : SumNumbers(1, False) : TInvNum = Sum_Rec.Shortcut2
                    End If
                    ' TRMoney is ten characters: the Check(6) flag, eight zeros, then RMoney10.
                    ' With Check(6) True and RMoney10 False it is "1000000000". Outside the
                    ' 26-or-below branch, RMoney10 keeps its earlier value.
                    If Sum_Rec.Check(6) Then TRMoney += "1" Else TRMoney += "0"
                    TRMoney += "00000000" : If RMoney10 Then TRMoney += "1" Else TRMoney += "0"
                    History_Check(107, NumInv.Text, TInvNum, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
                    ' With account linking, a new empty Stock_F record is added for the new code.
                    ' Otherwise the existing record's Stock_G lines and contract link are removed
                    ' and its number is rewritten in place.
                    If AccountLink Then
                        NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
                    Else
                        DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False) : RemoveContractLink(UUID, 0) : DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text) & "', [NoInv] = '" & NoInv & "'", " Where [UUID] = '" & UUID & "'", LNumInv, LNoInv, 0, False)
                    End If
                    Dim o As Integer, NRec_D As Integer
                    ' Only codes up to 26 get an ACC_D record. o receives its NumB and NRec_D its
                    ' record number. Otherwise NRec_D stays 0 and that 0 is written to Stock_F's
                    ' NumRec.
                    If CodeInv <= 26 Then
                        Read_NumB_ACC_D(14, "", "", "", o, 0, "") : NRec_D = Add_Empty_Rec(25, "ACC_D", 14, NumInv.Text, NoInv, UUID)
                    End If
                    If CoD = "" Then CoD = DataName
                    Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

                    With DG1
                        For i As Integer = 0 To .RowCount - 1 : Dis = Save_Items_To_Invoices("", "", "", .Item(0, i).Value, "", .Item(1, i).Value, .Item(2, i).Value, "", Val(.Item(3, i).Value), .Item(4, i).Value, 0, Val(.Item(5, i).Value), Val(.Item(6, i).Value), Val(.Item(7, i).Value), Val(.Item(8, i).Value), Val(.Item(9, i).Value), .Item(10, i).Value, "", "", 0, "", 0, UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, TRMoney, False, 0, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False) : Next
                    End With

                    If CodeInv <= 26 Then
                        NumP = 1
                        With DG2
                            For i As Integer = 0 To .RowCount - 1
                                ' A voucher line with text in column 2 but no date gets the
                                ' document date. Column 11 receives this UUID only when column 10
                                ' is non-blank and is cleared otherwise.
                                If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then .Item(9, i).Value = Format(SDate.Value, "yyyy/MM/dd")
                                If Trim(.Item(10, i).Value) = "" Then .Item(11, i).Value = ""
                                If Trim(.Item(10, i).Value) <> "" Then .Item(11, i).Value = UUID
                                Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, NoInv, CodeInv, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10, "", 0, "", 14) : Next
                        End With
                    End If

                    If CodeInv <= 26 Then DataUpDate("ACC_D", "[NumB] = " & o & ", [Code] = 14, " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NoInv] = '" & NoInv & "', " & "[SSendE] = '', " & "[NoInvE] = '" & Sum_Rec.Shortcut2 & "', " & "[NumInv] = " & NumRec & ", " & "[Maden] = " & Maden & ", " & "[Daen] = " & Daen & ", " & "[Betwen] = " & Betwen & ", " & "[Money] = '" & SMoney.Text & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NameD] = '" & SqlText(TPayE.Text.Trim) & "', " & "[Note] = '" & SqlText(Note.Text.Trim) & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(RMoney10) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
                    ' The Stock_F header is written last, with the final code, number, totals and
                    ' user.
                    DataUpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumB] = " & NumB & ", " & "[NumRec] = " & NRec_D & ", " & "[NumOrder] = '" & SqlText(TRef) & "', " & "[SSendE] = '', " & "[CodeInv] = " & CodeInv & ", " & "[NoInv] = '" & NoInv & "', " & "[NoInvE] = '" & TInvNum & "', " & "[Total] = " & Val(Total.Text) & ", " & "[SolNet] = " & Val(SolNet.Text) & ", " & "[SolH] = " & Val(SolH.Text) & ", " & "[SolOther] = " & Val(SolOther.Text) & ", " & "[MVAT] = " & Val(MVAT.Text) & ", " & "[Discount] = " & Val(Discount.Text) & ", " & "[Money] = '" & SMoney.Text & "', " & "[RMoney] = '" & TRMoney & "', " & "[TSaleE] = '" & TSale & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[Code] = '" & SqlText(SCode.Text.Trim) & "', " & "[Name] = '" & SqlText(SName.Text.Trim) & "', " & "[CCode] = '" & SqlText(CCode.Text.Trim) & "', " & "[Customer] = '" & SqlText(Customer.Text.Trim) & "', " & "[TPay] = '" & Convert_TPay(TPay.Text, "A") & "', " & "[TPayE] = '" & SqlText(TPayE.Text.Trim) & "', " & "[PayTime] = " & Val(PayTime.Text) & ", " & "[Note] = '" & SqlText(Note.Text.Trim) & "', " & "[SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(RMoney10) & ", " & "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, CodeInv, False)
                    ' Users_Check(10) is kept in Ok and cleared while the child form is open, then
                    ' restored afterwards.
                    Close_Net() : Cursor = Cursors.Default : Ok = Users_Check(10) : Users_Check(10) = False
                    If CodeInv <= 26 Then
                        ' The converted record is handed to the next form through T_UUID, tNoInv
                        ' and tCodeInv. Codes of 26 or below open in FrmVELLANO61, the rest in
                        ' FrmVELLANO63.
                        tNoInv = NoInv : tCodeInv = CodeInv : GSearch(18) = "" : T_UUID = UUID
                        Dim FrmVELLANO As New FrmVELLANO61 : New_Edit(13) = Users_CheckL(122) : FrmVELLANO.ShowDialog(Me)
                    Else
                        tNoInv = NoInv : tCodeInv = CodeInv : GSearch(19) = "" : T_UUID = UUID
                        Dim FrmVELLANO As New FrmVELLANO63 : New_Edit(19) = Users_CheckL(122) : FrmVELLANO.ShowDialog(Me)
                    End If
                    ' SExit is set True before Close, then this form closes after the converted
                    ' document's form returns.
                    Users_Check(10) = Ok : SExit = True : Close()
                End If
            End If
        Else
            ' A document below code 27 is not converted. Saving and converting are disabled
            ' instead.
            DS.Clear() : CmdChange.Enabled = False : CmdSave.Enabled = False : NewEdit = False
        End If
        Exit Sub

ConvertError:
        ' Resets the cursor and closes the connection before reporting the error text.
        Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' Requires a saved record, because NumRec is 0 until then.
        If NumRec = 0 Then Exit Sub
        Dim FrmSME As New FrmSME06 : History_Check(132, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        ' The child form reads its inputs from the shared fields set here. SolOther is refreshed
        ' from tSolOther after the form closes.
        T_UUID = UUID : tTPay = NumInv.Text : FrmSME.STable = "Stock_F" : FrmSME.TNew_Edit = NewEdit : tNoInv = NoInv : tSolOther = Val(SolOther.Text) : FrmSME.ShowDialog(Me) : SolOther.Text = tSolOther
    End Sub
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmDoc As New FrmDocE : History_Check(123, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text) : tNoInv = NoInv : tTPay = NumInv.Text : T_UUID = UUID
        FrmDoc.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Mirrors the prompt in CmdNew, gated by Users_Check(3). SExit takes Ok, so the form closes
    ''' only if the save did not clear it. With nothing unsaved, it closes at once.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim o As Integer = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If o = vbCancel Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor
            If o = vbYes Then S_Save(False)
            Cursor = Cursors.Default : SExit = Ok : If Ok Then Close()
        Else
            SExit = True : Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset first, so only the closing paths in Sub_Exit set it True.
        SExit = False : Sub_Exit()
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a single-quoted SQL literal. For example,
    ''' it's becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
End Class
