' Loads, checks and saves one document that moves an amount between the accounts Code1 and Code2,
' stored as an ACC_K row with a voucher header in ACC_D. Fill_Card fills the form from the rows
' matching UUID, or from the next free number when there are none. S_Save validates the input,
' rejects duplicate document numbers through Is_Older, then calls SS_Save. SS_Save removes earlier
' voucher lines, creates missing rows, sets the status code tNumCode3, posts both sides through
' Add_Rec and rewrites both rows. The shared fields NumRec, NumQ, Q_UUID, LNumDoc, gStr and
' SAmount carry state between these calls, and Ok reports whether a step succeeded.
Partial Class FrmQNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With MR True the three account fields and the customer are cleared first, then Code2, the
    ''' customer code, the currency and the payer are seeded from Doc_Rec and the user; with MR
    ''' False those fields keep their contents unless a stored row overwrites them.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        ' A failing read or assignment, such as date text that will not convert, is skipped and
        ' the rest of the load still runs.
        On Error Resume Next
        If MR Then
            NumCode1 = ""
            Code1.Text = ""
            Name1.Text = ""
            NumCode2 = ""
            Code2.Text = ""
            Name2.Text = ""
            NumCode3 = ""
            Code3.Text = ""
            Name3.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            Code2.Text = Doc_Rec.Code1
            CCode.Text = Doc_Rec.CCode
            SMoney.Text = Doc_Rec.Money
            SPay.Text = Users_PartName
        End If

        NumRec2 = ""
        NumRec3 = ""
        NumRec4 = ""
        NumRec5 = ""
        SNumInv.Text = ""
        SPayE.Text = ""
        NumQ = 0
        NumRec = 0
        NoInv = Doc_Rec.Shortcut1
        LNumDoc = ""
        SType.Text = ""
        Send.Checked = Doc_Rec.Check(0)
        Note.Text = ""
        Q_UUID = ""
        Amount.Text = 0
        SolPay.Text = 0
        EmDate.Text = ""
        PDate.Text = ""
        EnDate.Text = ""
        RDate.Text = ""
        tNumCode3 = 0
        TDate.Value = Now.Date
        ACC_D_NumB = 0
        NumDoc.Text = ""
        SP.Checked = Users_Check(19)
        LCode = ""
        Audit.Checked = False
        NumB.Text = ""
        FDate.Value = Now.Date
        ' In history mode both tables are read whole with no UUID filter, so row 0 of each is what
        ' the form shows.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_K Where UUID = '" & UUID & "'", "ACC_K", DS)
            Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & UUID & "'", "ACC_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_K", "ACC_K", DS)
            Read_To_His_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
        End If
        ' With no ACC_D row, NumQ and ACC_D_NumB stay 0, and SS_Save later creates the header.
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NumQ = DS.Tables("ACC_D").Rows(0)("Number").ToString
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
        End If
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            NoInv = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
            NumRec = DS.Tables("ACC_K").Rows(0)("Number").ToString
            Q_UUID = DS.Tables("ACC_K").Rows(0)("NumRec1").ToString
            NumRec2 = DS.Tables("ACC_K").Rows(0)("NumRec2").ToString
            NumRec3 = DS.Tables("ACC_K").Rows(0)("NumRec3").ToString
            NumRec4 = DS.Tables("ACC_K").Rows(0)("NumRec4").ToString
            NumRec5 = DS.Tables("ACC_K").Rows(0)("NumRec5").ToString
            LNumDoc = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
            CodeInv = DS.Tables("ACC_K").Rows(0)("NCustomer").ToString
            tNumCode3 = DS.Tables("ACC_K").Rows(0)("NumCode3").ToString
            NumB.Text = DS.Tables("ACC_K").Rows(0)("NumB").ToString
            NumDoc.Text = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
            FDate.Value = DS.Tables("ACC_K").Rows(0)("FDate").ToString
            TDate.Value = DS.Tables("ACC_K").Rows(0)("TDate").ToString
            SMoney.Text = DS.Tables("ACC_K").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("ACC_K").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("ACC_K").Rows(0)("SolM").ToString
            Amount.Text = DS.Tables("ACC_K").Rows(0)("Amount").ToString
            SPay.Text = DS.Tables("ACC_K").Rows(0)("SPay").ToString
            SType.Text = DS.Tables("ACC_K").Rows(0)("Type").ToString
            SPayE.Text = DS.Tables("ACC_K").Rows(0)("SPayE").ToString
            SNumInv.Text = DS.Tables("ACC_K").Rows(0)("SNumInv").ToString
            Note.Text = DS.Tables("ACC_K").Rows(0)("Note").ToString
            SolPay.Text = DS.Tables("ACC_K").Rows(0)("SolPay").ToString
            SP.Checked = DS.Tables("ACC_K").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("ACC_K").Rows(0)("Audit").ToString
            Send.Checked = DS.Tables("ACC_K").Rows(0)("Send").ToString
            Name1.Text = DS.Tables("ACC_K").Rows(0)("Name1").ToString
            Code1.Text = DS.Tables("ACC_K").Rows(0)("Code1").ToString
            Name2.Text = DS.Tables("ACC_K").Rows(0)("Name2").ToString
            Code2.Text = DS.Tables("ACC_K").Rows(0)("Code2").ToString
            Name3.Text = DS.Tables("ACC_K").Rows(0)("Name3").ToString
            Code3.Text = DS.Tables("ACC_K").Rows(0)("Code3").ToString
            Customer.Text = DS.Tables("ACC_K").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("ACC_K").Rows(0)("CCode").ToString
            ' FindString gives -1 when no entry starts with the stored SPayE, which clears the
            ' selection; LCodeInv takes the same index, so both lists must hold matching entries
            ' at the same positions.
            ArNoInv.SelectedIndex = ArNoInv.FindString(DS.Tables("ACC_K").Rows(0)("SPayE").ToString)
            LCodeInv.SelectedIndex = ArNoInv.SelectedIndex
            EnDate.Text = DS.Tables("ACC_K").Rows(0)("EnDate").ToString
            EmDate.Text = DS.Tables("ACC_K").Rows(0)("EmDate").ToString
            PDate.Text = DS.Tables("ACC_K").Rows(0)("PDate").ToString
            RDate.Text = DS.Tables("ACC_K").Rows(0)("RDate").ToString

            Me.Text = Doc_Rec.Shortcut2 & " / " & DS.Tables("ACC_K").Rows(0)("UserName").ToString & " - " & DocumentStatus2(tNumCode3)
        Else
            ' No stored row means a new document: Read_NumB_ACCK puts the next free number into
            ' the shared i, taking the current NumDoc.Text into account.
            Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
            NumB.Text = i
            Me.Text = Doc_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' NewEdit is recomputed from the record number, document date, send flag and payer, so a
        ' freshly loaded or new record gets its own edit state.
        NewEdit = Check_For_Edit("ACC_K", NumRec, NewEdit, True, FDate.Value, Me.Tag, 2, Send.Checked, SPay.Text, True)
        ' Emptying the DataSet here means later reads into DS, such as the one in Is_Older, do not
        ' see these rows.
        DS.Clear()

        Ref()
        IsChanged = False
        Majed()
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' Without a NumInv on Doc_Rec, uniqueness is checked per direction (NCustomer = CodeInv,
        ' inserted unquoted as a number); otherwise it is checked per NoInv.
        If Doc_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_K] Where [NCustomer] = " & CodeInv & " And [NumDoc] = '" & SqlStr(NumDoc.Text) & "'", "ACC_K", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_K] Where NoInv = '" & SqlStr(NoInv) & "' And [NumDoc] = '" & SqlStr(NumDoc.Text) & "'", "ACC_K", DS)
        End If
        ' Only the first matching row is compared: no match, or a match whose Number equals NumRec
        ' (the record being edited), sets Ok True. For example, NumRec 0 and a stored row numbered
        ' 17 gives False.
        If DS.Tables("ACC_K").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_K").Rows(0)("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_K").Rows(0)("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        ' Clearing the table keeps this query's rows from mixing with the next read into ACC_K.
        DS.Tables("ACC_K").Clear()
    End Sub
    Private Function SqlStr(Value As String) As String
        ' Doubles each single quote so the value fits inside a quoted SQL literal, for example
        ' it's becomes it''s; Nothing turns into an empty string.
        Return If(Value, "").Replace("'", "''")
    End Function
    ''' <summary>
    ''' Posts one side of the document to the vouchers, using the shared gStr as the line
    ''' description. Inv marks the side that may be split over the grid rows when a paid amount
    ''' exists.
    ''' </summary>
    Private Sub Add_Rec(Maden As Double, Daen As Double, SCode As String, SName As String, Inv As Boolean)
        On Error Resume Next
        Dim Scardcode As String = ""
        Dim ScardName As String = ""
        Dim Sfrom As String = ""
        Dim M As DataGridView
        M = DG
        ' Unless the paid amount is nonzero and this is the invoice side, the whole amount goes
        ' out as one line.
        If Val(SPaid.Text) = 0 Or Inv = False Then
            ' The customer is attached as card only for the account whose Doc_Rec flag is set,
            ' flag 2 for Code1 and flag 3 for Code2.
            If SCode = Code1.Text And Doc_Rec.Check(2) = True Then
                Scardcode = CCode.Text
                ScardName = Customer.Text
            ElseIf SCode = Code2.Text And Doc_Rec.Check(3) = True Then
                Scardcode = CCode.Text
                ScardName = Customer.Text
            End If
            ' Status 3 (Code1 equal to Code3, set in SS_Save) posts the lines as a return
            ' document.
            If tNumCode3 = 3 Then
                Sfrom = "ReturnDoc"
            Else
                Sfrom = "Document"
            End If
            Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, Scardcode, ScardName, gStr, SMoney.Text, Val(SolM.Text), Sfrom, "", 0, "", "", 0, FDate.Value, UUID, NumDoc.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, "", 6)
        Else
            If Doc_Rec.Check(4) Then
                Scardcode = CCode.Text
                ScardName = Customer.Text
            End If
            ' Each grid row with a nonzero amount in column 3 becomes its own line, debit when
            ' CodeInv is 1 and credit when it is 0.
            For n As Integer = 0 To M.RowCount - 1
                If Val(M.Item(3, n).Value) <> 0 Then
                    If CodeInv = 1 Then
                        Maden = Val(M.Item(3, n).Value)
                        Daen = 0
                    ElseIf CodeInv = 0 Then
                        Daen = Val(M.Item(3, n).Value)
                        Maden = 0
                    End If
                    ' A blank row description is filled with gStr and written back into the grid,
                    ' so the grid shows what was posted.
                    If M.Item(4, n).Value = "" Then M.Item(4, n).Value = gStr
                    If tNumCode3 = 3 Then
                        Sfrom = "ReturnDoc"
                    Else
                        Sfrom = "Document"
                    End If
                    Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, Scardcode, ScardName, M.Item(4, n).Value, SMoney.Text, Val(SolM.Text), Sfrom, M.Item(7, n).Value, Val(M.Item(5, n).Value), M.Item(1, n).Value, M.Item(6, n).Value, Val(M.Item(8, n).Value), FDate.Value, UUID, NumDoc.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, M.Item(9, n).Value, 6)
                    ' SAmount collects column 1 of every posted row joined by " - ", for example
                    ' "A - B", and SS_Save stores it in ACC_K.
                    If SAmount = "" Then
                        SAmount = M.Item(1, n).Value
                    Else
                        SAmount = SAmount & " - " & M.Item(1, n).Value
                    End If
                End If
            Next
            ' The unpaid rest goes out as one more line, for example Amount 1000 and SPaid 600
            ' post 400; rounding to Users_Digits avoids a tiny leftover.
            If Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits) > 0 Then
                If CodeInv = 1 Then
                    Maden = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
                    Daen = 0
                ElseIf CodeInv = 0 Then
                    Daen = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
                    Maden = 0
                End If
                Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, Scardcode, ScardName, gStr, SMoney.Text, Val(SolM.Text), Sfrom, "", 0, "", "", 0, FDate.Value, UUID, NumDoc.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, "", 6)
            End If
        End If
        M = Nothing
    End Sub
    Private Sub SS_Save()
        On Error GoTo SaveFailed
        Dim LCase As String = ""
        ' SAmount is reset because Add_Rec only appends to it.
        Last_UUID_History = UUID
        SAmount = ""
        Me.Cursor = Cursors.WaitCursor
        NumP = 1
        History_Check(49, NumDoc.Text, Doc_Rec.Shortcut2, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
        ' The earlier voucher lines of this document are removed first, so the reposting below
        ' does not double them; the returned text is checked further down.
        LCase = RemoveVouchersAccountsBalance(Q_UUID, ACC_D_NumB, "")
        ' When the number of an already saved document changed, ACC_E rows of type 1 linked
        ' through UUID get the new number.
        If LNumDoc <> NumDoc.Text And LNumDoc <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & SqlStr(NumDoc.Text) & "'", " Where [Type] = 1 And [NumDoc] = '" & SqlStr(UUID) & "'", NumDoc.Text, NoInv, 0, False)
        End If
        ' NumRec 0 means no ACC_K row yet: the number is fetched again, passing an empty value
        ' when the user may edit NumDoc, and an empty row is created whose Number becomes NumRec.
        If NumRec = 0 Then
            If NumDoc.ReadOnly = False Then
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, "")
            Else
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
            End If
            History_Check(48, NumDoc.Text, Doc_Rec.Shortcut2, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
            NumB.Text = i
            LCase = "Add New ACC_D"
            Q_UUID = UUID
            NumRec = Add_Empty_Rec(3, "ACC_K", CodeInv, NumDoc.Text, NoInv, UUID)
        End If
        ' An ACC_D header is created only when none is loaded and LCase holds the "Add New ACC_D"
        ' marker, set above for a new record or returned by RemoveVouchersAccountsBalance.
        If NumQ = 0 And LCase = "Add New ACC_D" Then
            Q_UUID = UUID
            Read_NumB_ACC_D(6, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 6, NumDoc.Text, NoInv, Q_UUID)
        End If

        ' The order of the tests matters: SolPay 0 with EnDate set and EmDate empty gives 1 even
        ' when Code1 equals Code3. SolPay 300 of Amount 1000 with different accounts gives 2;
        ' SolPay above Amount matches no branch and keeps the loaded status.
        If Val(SolPay.Text) = 0 And EnDate.Text <> "" And EmDate.Text = "" Then
            tNumCode3 = 1
        ElseIf Code1.Text = Code3.Text Then
            tNumCode3 = 3
        ElseIf Val(SolPay.Text) = 0 Then
            tNumCode3 = 4
            PDate.Text = ""
            NumRec2 = ""
        ElseIf Val(SolPay.Text) = Val(Amount.Text) Then
            tNumCode3 = 0
        ElseIf Val(SolPay.Text) < Val(Amount.Text) Then
            tNumCode3 = 2
        End If

        ' The base description uses the type and payment reference when both are filled, else the
        ' document name and number.
        If SType.Text <> "" And SPayE.Text <> "" Then
            gStr1 = SType.Text & " " & TVoucher04(64) & " " & SPayE.Text & " " & SNumInv.Text
        Else
            gStr1 = Doc_Rec.Shortcut2 & " " & TVoucher04(64) & " " & NumDoc.Text
        End If

        ' CodeInv 1 debits Code1 (the side that may split over the grid) and credits Code2;
        ' CodeInv 0 reverses the sides. gStr is set before each call because Add_Rec reads it, and
        ' the Code2 side names the customer, or Code1 when no customer is set.
        If NumQ > 0 And CodeInv = 1 Then
            gStr = gStr1
            Add_Rec(Val(Amount.Text), 0, Code1.Text, Name1.Text, True)
            If NCustomer = "" Then
                gStr = gStr1 & " / " & Code1.Text & " " & Name1.Text
            Else
                gStr = gStr1 & " / " & CCode.Text & " " & Customer.Text
            End If
            Add_Rec(0, Val(Amount.Text), Code2.Text, Name2.Text, False)
        ElseIf NumQ > 0 And CodeInv = 0 Then
            If NCustomer = "" Then
                gStr = gStr1 & " / " & Code1.Text & " " & Name1.Text
            Else
                gStr = gStr1 & " / " & CCode.Text & " " & Customer.Text
            End If
            Add_Rec(Val(Amount.Text), 0, Code2.Text, Name2.Text, False)
            gStr = gStr1
            Add_Rec(0, Val(Amount.Text), Code1.Text, Name1.Text, True)
        End If

        ' The header stores the amount as both debit and credit and links to the ACC_K record
        ' through NumInv = NumRec.
        If NumQ > 0 Then
            DataUpDate("ACC_D", "[NumRec] = '" & SqlStr(NumDoc.Text.Trim) & "', [Date] = '" & Format(FDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 6, [NoInv] = '" & SqlStr(NoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlStr(Doc_Rec.Shortcut2) & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Amount.Text) & ", [Daen] = " & Val(Amount.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SqlStr(SPay.Text.Trim) & "', [Note] = '" & SqlStr(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlStr(UUID) & "'", NumDoc.Text, NoInv, 0, False)
        End If
        ' ACC_K is rewritten in full from the form, including the status code, NumRec1 = Q_UUID
        ' linking the header, and the SAmount built by Add_Rec.
        DataUpDate("ACC_K", "[NumB] = " & Val(NumB.Text) & ", [Type] = '" & SqlStr(SType.Text.Trim) & "', [NumDoc] = '" & SqlStr(NumDoc.Text.Trim) & "', [NoInv] = '" & SqlStr(NoInv) & "', [NoInvE] = '" & SqlStr(Doc_Rec.Shortcut2) & "', NumRec1 = '" & SqlStr(Q_UUID) & "', [FDate] = '" & Format(FDate.Value, S_Date) & "', [TDate] = '" & Format(TDate.Value, S_Date) & "', [PDate] = '" & SqlStr(PDate.Text) & "', [RDate] = '" & SqlStr(RDate.Text) & "', [EnDate] = '" & SqlStr(EnDate.Text) & "', [EmDate] = '" & SqlStr(EmDate.Text) & "', [NumRec2] = '" & SqlStr(NumRec2) & "', [Amount] = " & Val(Amount.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Code1] = '" & SqlStr(Code1.Text.Trim) & "', [Name1] = '" & SqlStr(Name1.Text.Trim) & "', [Code2] = '" & SqlStr(Code2.Text.Trim) & "', [Name2] = '" & SqlStr(Name2.Text.Trim) & "', [NumCode3] = " & tNumCode3 & ", [Code3] = '" & SqlStr(Code3.Text.Trim) & "', [Name3] = '" & SqlStr(Name3.Text.Trim) & "', [NCustomer] = " & CodeInv & ", [CCode] = '" & SqlStr(CCode.Text.Trim) & "', [Customer] = '" & SqlStr(Customer.Text.Trim) & "', [Note] = '" & SqlStr(Note.Text.Trim) & "', [SNumInv] = '" & SqlStr(SNumInv.Text.Trim) & "', [Part1] = " & Change_To_String(False) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SPay] = '" & SqlStr(SPay.Text.Trim) & "', [SPayE] = '" & SqlStr(SPayE.Text.Trim) & "', [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & SqlStr(SAmount) & "'", " Where [UUID] = '" & SqlStr(UUID) & "'", NumDoc.Text, NoInv, 0, False)
        ' LNumDoc now holds the saved number, so the next save detects a renumbering against it.
        LNumDoc = NumDoc.Text
        Me.Cursor = Cursors.Default
        Me.Text = Doc_Rec.Shortcut2 & " / " & Users_UserName & " - " & DocumentStatus2(tNumCode3)
        Exit Sub
SaveFailed:
        ' A failing step is reported and leaves Ok False, so S_Save does not mark the document saved.
        Ok = False : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' On a failed sync check both Ok = False and the exit run, before the connection is
        ' opened.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()
        ' The checks run in order and stop at the first failure, showing its message and focusing
        ' its field; the account and customer tests use the NumCode1, NumCode2 and NCustomer
        ' fields rather than the visible text.
        If NumDoc.Text = "" Then
            MsgBox(LMessage(139), MsgBoxStyle.Exclamation, STitle)
            NumDoc.Focus()
            Ok = False
        ElseIf NumCode1 = "" Then
            MsgBox(LMessage(140), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code1.Focus()
        ElseIf NumCode2 = "" Then
            MsgBox(LMessage(141), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code2.Focus()
        ElseIf NCustomer = "" And Doc_Rec.Check(9) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
        ElseIf Val(SPaid.Text) <> 0 And Val(SPaid.Text) > Val(Amount.Text) Then
            MsgBox(LMessage(142), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Amount.Focus()
        Else
            ' Is_Older leaves Ok True when the number is free, and SS_Save relies on that value,
            ' since it only ever sets Ok to False.
            Is_Older()
            If Ok = True Then
                SS_Save()
                ' On a failed save the connection is closed here because the exit skips the
                ' Close_Net at the end.
                If Not Ok Then Close_Net() : Exit Sub
                Ref()
                Is_Save(14) = True
                NumDoc.Focus()
                IsChanged = False
                Majed()
            Else
                MsgBox(LMessage(143), MsgBoxStyle.Exclamation, STitle)
                ' After a duplicate number, the next free number is shown in NumB so the user can
                ' try again.
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
                NumB.Text = i
                NumDoc.Focus()
                Ok = False
            End If
        End If
        ' Every path that opened the connection, apart from the failed save above, closes it here.
        Close_Net()
    End Sub
End Class
