' Loads one document into the form, checks it and saves it. Fill_Card resets the form state and
' reads the ACC_K header row and ACC_D row for the current UUID, or the history tables, into DS.
' It then copies the stored values into the controls, or gives a fresh document its next number.
' S_Save checks the required fields and calls Is_Older to confirm the document number is not held
' by another record. SS_Save then creates any missing rows, works out the status code, posts both
' sides through Add_Rec and updates both rows. Form fields such as NumRec, NumQ, Q_UUID,
' tNumCode3, gStr and Ok carry state between these methods, so their call order matters.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module02
Imports ACCOUNT.Module01
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With MR True, the account and customer fields and their NumCode values are cleared first,
    ''' then seeded from Doc_Rec defaults and the user's part name. With MR False, those fields keep
    ''' whatever they already hold.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Under Resume Next a failing statement is skipped. For example, CDate on an empty date
        ' column leaves the control at the default assigned earlier in this method.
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
        ' NumRec and NumQ set to 0 stand for "no header row" and "no ACC_D row". SS_Save tests
        ' both values to decide whether to insert new rows or update existing ones.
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
        ' Send and SP start from Doc_Rec and user defaults, and are replaced by the stored flags
        ' when a header row is found.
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

        ' The history reads have no UUID filter, so only the first row each table returns is used
        ' below.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_K Where UUID = '" & Replace(UUID, "'", "''") & "'", "ACC_K", DS)
            Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_K", "ACC_K", DS)
            Read_To_His_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
        End If

        ' NumQ and ACC_D_NumB from the ACC_D row are later passed to
        ' RemoveVouchersAccountsBalance. A nonzero NumQ also makes SS_Save post and update instead
        ' of skipping those steps.
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
        End If

        If DS.Tables("ACC_K").Rows.Count > 0 Then
            NoInv = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
            ' The header's NumRec1 column holds the key of the linked ACC_D row, and SS_Save
            ' writes Q_UUID back into that column.
            Q_UUID = DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString
            NumRec2 = DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString
            NumRec3 = DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString
            NumRec4 = DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString
            NumRec5 = DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString

            LNumDoc = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
            ' CodeInv comes from the NCustomer column. Its value, 1 or 0, decides in SS_Save and
            ' Add_Rec which account receives the amount as Maden and which as Daen.
            CodeInv = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
            ' tNumCode3 is the status code that SS_Save recomputes. DocumentStatus1 turns it into
            ' the text shown in the title bar.
            tNumCode3 = DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString

            NumB.Text = DS.Tables("ACC_K").Rows(0).Item("NumB").ToString
            NumDoc.Text = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
            ' CDate parses the stored text. An empty or unparsable value raises an error, which is
            ' skipped, so the picker keeps today's date.
            FDate.Value = CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString)
            TDate.Value = CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString)
            SMoney.Text = DS.Tables("ACC_K").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_K").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_K").Rows(0).Item("SolM").ToString

            Amount.Text = DS.Tables("ACC_K").Rows(0).Item("Amount").ToString
            SPay.Text = DS.Tables("ACC_K").Rows(0).Item("SPay").ToString
            SType.Text = DS.Tables("ACC_K").Rows(0).Item("Type").ToString
            SPayE.Text = DS.Tables("ACC_K").Rows(0).Item("SPayE").ToString
            SNumInv.Text = DS.Tables("ACC_K").Rows(0).Item("SNumInv").ToString

            Note.Text = DS.Tables("ACC_K").Rows(0).Item("Note").ToString

            SolPay.Text = DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString

            ' CBool works on the column's string form, for example "True" or "False".
            SP.Checked = CBool(DS.Tables("ACC_K").Rows(0).Item("SP").ToString)
            Audit.Checked = CBool(DS.Tables("ACC_K").Rows(0).Item("Audit").ToString)
            Send.Checked = CBool(DS.Tables("ACC_K").Rows(0).Item("Send").ToString)

            Name1.Text = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
            Code1.Text = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString
            Name2.Text = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
            Code2.Text = DS.Tables("ACC_K").Rows(0).Item("Code2").ToString
            Name3.Text = DS.Tables("ACC_K").Rows(0).Item("Name3").ToString
            Code3.Text = DS.Tables("ACC_K").Rows(0).Item("Code3").ToString
            Customer.Text = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString

            ' FindString selects the first list item that starts with the stored SPayE text, or -1
            ' (no selection) when none matches. LCodeInv is moved to the same index so the two
            ' lists stay aligned.
            ArNoInv.SelectedIndex = ArNoInv.FindString(DS.Tables("ACC_K").Rows(0).Item("SPayE").ToString)
            LCodeInv.SelectedIndex = ArNoInv.SelectedIndex
            EnDate.Text = DS.Tables("ACC_K").Rows(0).Item("EnDate").ToString
            EmDate.Text = DS.Tables("ACC_K").Rows(0).Item("EmDate").ToString

            PDate.Text = DS.Tables("ACC_K").Rows(0).Item("PDate").ToString
            RDate.Text = DS.Tables("ACC_K").Rows(0).Item("RDate").ToString
            Me.Text = Doc_Rec.Shortcut1 & " / " & DS.Tables("ACC_K").Rows(0).Item("UserName").ToString & " - " & DocumentStatus1(tNumCode3)

        Else
            ' With no header row this is a new document. NumB shows the value left in i after
            ' Read_NumB_ACCK, and the title shows the current user rather than a stored one.
            Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
            NumB.Text = i
            Me.Text = Doc_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' NumRec is 0 for a new document at this point, so Check_For_Edit sees whether an existing
        ' record or a new one is open.
        NewEdit = Check_For_Edit("ACC_K", NumRec, NewEdit, True, FDate.Value, Me.Tag, 2, Send.Checked, SPay.Text, True)

        ' Clearing DS removes the rows of every table it holds, so later reads into DS, such as
        ' the one in Is_Older, do not find rows from this load.
        DS.Clear()
        Ref()

        ' Filling the controls counts as a change, so the flag is reset only after all of them are
        ' set.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok True when no other ACC_K row uses NumDoc within the same scope. The scope is the
    ''' CodeInv kind when Doc_Rec.NumInv is empty, and the NoInv book otherwise. For example, if
    ''' NumDoc "15" is found on row Number 7, NumRec 7 gives True because it is the record itself,
    ''' while NumRec 0 gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Doc_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_K] Where [NCustomer] = " & CodeInv & " And [NumDoc] = '" & Replace(NumDoc.Text, "'", "''") & "'", "ACC_K", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_K] Where NoInv = '" & Replace(NoInv, "'", "''") & "' And [NumDoc] = '" & Replace(NumDoc.Text, "'", "''") & "'", "ACC_K", DS)
        End If

        ' Only the first matching row is compared, and an empty result means the number is free.
        If DS.Tables("ACC_K").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("ACC_K").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("ACC_K").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If
        ' The ACC_K rows are cleared so they do not remain in DS when later code reads that table
        ' again.
        DS.Tables("ACC_K").Clear()
    End Sub

    ''' <summary>
    ''' Posts one side of the document through Save_Accounts_To_Vouchers, using gStr as the
    ''' description. Inv marks the Code1 side. That side is split into one line per paid grid row,
    ''' plus the unpaid rest, when SPaid is nonzero.
    ''' </summary>
    Private Sub Add_Rec(ByVal Maden As Double,
                        ByVal Daen As Double,
                        ByVal SCode As String,
                        ByVal SName As String,
                        ByVal Inv As Boolean)
        On Error Resume Next
        Dim tCCode As String
        Dim tCustomer As String
        Dim DType As String
        Dim DG As DataGridView

        tCCode = ""
        tCustomer = ""
        DType = ""
        DG = Me.DG

        ' Val of an empty SPaid is 0, so a document with no payment rows posts a single line here.
        If Val(SPaid.Text) = 0 Or Not Inv Then

            ' The customer code and name are attached only when the account is Code1 or Code2 and
            ' the matching Doc_Rec flag is set. Otherwise both are passed as empty strings.
            If SCode = Code1.Text And Doc_Rec.Check(2) Then
                tCCode = CCode.Text
                tCustomer = Customer.Text
            ElseIf SCode = Code2.Text And Doc_Rec.Check(3) Then
                tCCode = CCode.Text
                tCustomer = Customer.Text
            End If

            ' tNumCode3 3 is set by SS_Save when Code1 equals Code3, and it makes the posting type
            ' "ReturnDoc".
            If tNumCode3 = 3 Then
                DType = "ReturnDoc"
            Else
                DType = "Document"
            End If

            Save_Accounts_To_Vouchers(Maden,
                                  Daen,
                                  SCode,
                                  SName,
                                  tCCode,
                                  tCustomer,
                                  gStr,
                                  SMoney.Text,
                                  Val(SolM.Text),
                                  DType,
                                  "",
                                  0,
                                  "",
                                  "",
                                  0,
                                  FDate.Value,
                                  UUID,
                                  NumDoc.Text,
                                  NoInv,
                                  SMoney.Text,
                                  SolM.Text,
                                  Send.Checked,
                                  "",
                                  0,
                                  "",
                                  6)
        Else
            If Doc_Rec.Check(4) Then
                tCCode = CCode.Text
                tCustomer = Customer.Text
            End If
            ' Each grid row whose column 3 amount is nonzero becomes its own line. CodeInv 1 puts
            ' the amount in Maden and CodeInv 0 puts it in Daen. Rows with a zero amount are
            ' skipped.
            For J As Integer = 0 To DG.RowCount - 1
                If Val(DG.Item(3, J).Value) <> 0 Then
                    If CodeInv = 1 Then
                        Maden = Val(DG.Item(3, J).Value)
                        Daen = 0
                    ElseIf CodeInv = 0 Then
                        Daen = Val(DG.Item(3, J).Value)
                        Maden = 0
                    End If

                    ' An empty description in column 4 falls back to gStr. The fallback is also
                    ' written back into the grid cell.
                    If DG.Item(4, J).Value = "" Then DG.Item(4, J).Value = gStr

                    If tNumCode3 = 3 Then
                        DType = "ReturnDoc"
                    Else
                        DType = "Document"
                    End If
                    Save_Accounts_To_Vouchers(Maden,
                                      Daen,
                                      SCode,
                                      SName,
                                      tCCode,
                                      tCustomer,
                                      DG.Item(4, J).Value,
                                      SMoney.Text,
                                      Val(SolM.Text),
                                      DType,
                                      DG.Item(7, J).Value,
                                      Val(DG.Item(5, J).Value),
                                      DG.Item(1, J).Value,
                                      DG.Item(6, J).Value,
                                      Val(DG.Item(8, J).Value),
                                      FDate.Value,
                                      UUID,
                                      NumDoc.Text,
                                      NoInv,
                                      SMoney.Text,
                                      SolM.Text,
                                      Send.Checked,
                                      "",
                                      0,
                                      DG.Item(9, J).Value,
                                        6)
                    ' SAmount joins the column 1 values of the posted rows with " - ", for example
                    ' "A12 - B7". SS_Save empties it before posting and stores it in the ACC_K
                    ' SAmount column.
                    If SAmount = "" Then
                        SAmount = DG.Item(1, J).Value
                    Else
                        SAmount = SAmount & " - " & DG.Item(1, J).Value
                    End If
                End If
            Next
            ' The part of Amount not covered by SPaid is posted as one more line, rounded to
            ' Users_Digits. For example, Amount 1000 and SPaid 750 give a 250 line with the gStr
            ' description, while a fully covered amount adds nothing.
            If Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits) > 0 Then
                If CodeInv = 1 Then
                    Maden = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
                    Daen = 0
                ElseIf CodeInv = 0 Then
                    Daen = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
                    Maden = 0
                End If
                Save_Accounts_To_Vouchers(Maden,
                                          Daen,
                                          SCode,
                                          SName,
                                          tCCode,
                                          tCustomer,
                                          gStr,
                                          SMoney.Text,
                                          Val(SolM.Text),
                                          DType,
                                          "",
                                          0,
                                          "",
                                          "",
                                          0,
                                          FDate.Value,
                                          UUID,
                                          NumDoc.Text,
                                          NoInv,
                                          SMoney.Text,
                                          SolM.Text,
                                          Send.Checked,
                                          "",
                                          0,
                                          "",
                                          6)
            End If
        End If
    End Sub

    Private Sub SS_Save()
        On Error GoTo SaveFailed
        Dim ST As String
        ST = ""
        ' ST marks whether a new header is created below. The ACC_D insert further down runs only
        ' when that marker was set during this call.
        Last_UUID_History = UUID
        SAmount = ""
        Cursor = Cursors.WaitCursor
        NumP = 1
        History_Check(49, NumDoc.Text, Doc_Rec.Shortcut1, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
        ' Earlier postings tied to Q_UUID and ACC_D_NumB are passed for removal before Add_Rec
        ' posts the current amounts.
        ST = RemoveVouchersAccountsBalance(Q_UUID, ACC_D_NumB, "")

        ' When a loaded document's number was edited, the Type 1 ACC_E rows linked by this UUID
        ' get the new number as SNumDoc. On a first save LNumDoc is empty, so this step is
        ' skipped.
        If LNumDoc <> NumDoc.Text And LNumDoc <> "" Then
            DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(NumDoc.Text, "'", "''") & "'", " Where [Type] = 1 And [NumDoc] = '" & Replace(UUID, "'", "''") & "'", NumDoc.Text, NoInv, 0, False)
        End If

        ' A NumRec of 0 means no header exists yet. The document is numbered, passing NumDoc only
        ' when it is read-only, and Add_Empty_Rec returns the new header's Number.
        If NumRec = 0 Then
            If Not NumDoc.ReadOnly Then
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, "")
            Else
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
            End If

            History_Check(48, NumDoc.Text, Doc_Rec.Shortcut1, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
            NumB.Text = i
            ST = "Add New ACC_D"
            ' The ACC_D row shares the document's UUID, and the header stores that key in NumRec1.
            Q_UUID = UUID
            NumRec = Add_Empty_Rec(3, "ACC_K", CodeInv, NumDoc.Text, NoInv, UUID)
        End If

        ' An ACC_D row is added only together with a new header. If a loaded header has no ACC_D
        ' row, NumQ stays 0, and the postings and ACC_D update below are skipped.
        If NumQ = 0 And ST = "Add New ACC_D" Then
            Q_UUID = UUID
            Read_NumB_ACC_D(6, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 6, NumDoc.Text, NoInv, Q_UUID)
        End If

        ' Status is worked out in order. No payment with EnDate set and EmDate empty gives 1.
        ' Code1 equal to Code3 gives 3. No payment gives 4 and clears PDate and NumRec2. Full
        ' payment gives 0, and partial payment gives 2; for example, Amount 500 and SolPay 200
        ' give 2. When SolPay exceeds Amount, the status stays as it was.
        If Val(SolPay.Text) = 0 And EnDate.Text <> "" And EmDate.Text = "" Then
            tNumCode3 = 1
        Else
            If Code1.Text = Code3.Text Then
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
        End If

        ' gStr1 is the base description, built from the type, payer and invoice fields when SType
        ' and SPayE are both filled, and from the shortcut and document number otherwise.
        If SType.Text <> "" And SPayE.Text <> "" Then
            gStr1 = SType.Text & " " & TVoucher04(64) & " " & SPayE.Text & " " & SNumInv.Text
        Else
            gStr1 = Doc_Rec.Shortcut1 & " " & TVoucher04(64) & " " & NumDoc.Text
        End If

        ' Add_Rec reads gStr, so gStr is set before each call. The Code2 side's description also
        ' names Code1, or the customer once NCustomer is set. With CodeInv 1 and Amount 1000,
        ' Code1 gets Maden 1000 and Code2 gets Daen 1000. CodeInv 0 swaps the two.
        If NumQ > 0 Then
            If CodeInv = 1 Then
                gStr = gStr1
                Add_Rec(Val(Amount.Text),
                        0,
                        Code1.Text,
                        Name1.Text,
                        True)
                If NCustomer = "" Then
                    gStr = gStr1 & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = gStr1 & " / " & CCode.Text & " " & Customer.Text
                End If

                Add_Rec(0,
                        Val(Amount.Text),
                        Code2.Text,
                        Name2.Text,
                        False)


            ElseIf CodeInv = 0 Then
                If NCustomer = "" Then
                    gStr = gStr1 & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = gStr1 & " / " & CCode.Text & " " & Customer.Text
                End If
                Add_Rec(Val(Amount.Text),
                        0,
                        Code2.Text,
                        Name2.Text,
                        False)
                gStr = gStr1

                Add_Rec(0,
                        Val(Amount.Text),
                        Code1.Text,
                        Name1.Text,
                        True)


            End If
        End If

        If NumQ > 0 Then

            ' The ACC_D row records the full Amount as both Maden and Daen, and Code 6, the same
            ' as the Add_Empty_Rec call and the last argument of Add_Rec. NumInv links the row
            ' back to the header's NumRec.
            Dim Temp As String = "[NumRec] = '" & Replace(NumDoc.Text.Trim, "'", "''") & "', " & "[Date] = '" & Format(FDate.Value, S_Date) & "', " & "[NumB] = " & ACC_D_NumB & ", " & "[Code] = 6, " & "[NoInv] = '" & Replace(NoInv, "'", "''") & "', " & "[SSendE] = '', " & "[NoInvE] = '" & Replace(Doc_Rec.Shortcut2, "'", "''") & "', " & "[NumInv] = " & NumRec & ", " & "[Maden] = " & Val(Amount.Text) & ", " & "[Daen] = " & Val(Amount.Text) & ", " & "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NameD] = '" & Replace(SPay.Text.Trim, "'", "''") & "', " & "[Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[Send] = " & Change_To_String(Send.Checked) & ", " & "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'"
            DataUpDate("ACC_D", Temp & "", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumDoc.Text, NoInv, 0, False)

        End If

        ' The header update writes every form field, along with the status code, the ACC_D key as
        ' NumRec1, and SAmount built during posting.
        DataUpDate("ACC_K", "[NumB] = " & Val(NumB.Text) & ", " & "[Type] = '" & Replace(SType.Text.Trim, "'", "''") & "', " & "[NumDoc] = '" & Replace(NumDoc.Text.Trim, "'", "''") & "', " & "[NoInv] = '" & Replace(NoInv, "'", "''") & "', " & "[NoInvE] = '" & Replace(Doc_Rec.Shortcut2, "'", "''") & "', " & "NumRec1 = '" & Replace(Q_UUID, "'", "''") & "', " & "[FDate] = '" & Format(FDate.Value, S_Date) & "', " & "[TDate] = '" & Format(TDate.Value, S_Date) & "', " & "[PDate] = '" & Replace(PDate.Text, "'", "''") & "', " & "[RDate] = '" & Replace(RDate.Text, "'", "''") & "', " & "[EnDate] = '" & Replace(EnDate.Text, "'", "''") & "', " & "[EmDate] = '" & Replace(EmDate.Text, "'", "''") & "', " & "[NumRec2] = '" & Replace(NumRec2, "'", "''") & "', " & "[Amount] = " & Val(Amount.Text) & ", " & "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[Code1] = '" & Replace(Code1.Text.Trim, "'", "''") & "', " & "[Name1] = '" & Replace(Name1.Text.Trim, "'", "''") & "', " & "[Code2] = '" & Replace(Code2.Text.Trim, "'", "''") & "', " & "[Name2] = '" & Replace(Name2.Text.Trim, "'", "''") & "', " & "[NumCode3] = " & tNumCode3 & ", " & "[Code3] = '" & Replace(Code3.Text.Trim, "'", "''") & "', " & "[Name3] = '" & Replace(Name3.Text.Trim, "'", "''") & "', " & "[NCustomer] = " & CodeInv & ", " & "[CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', " & "[Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', " & "[Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', " & "[SNumInv] = '" & Replace(SNumInv.Text.Trim, "'", "''") & "', " & "[Part1] = " & Change_To_String(False) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(Send.Checked) & ", " & "[SPay] = '" & Replace(SPay.Text.Trim, "'", "''") & "', " & "[SPayE] = '" & Replace(SPayE.Text.Trim, "'", "''") & "', " & "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "', " & "[SAmount] = '" & Replace(SAmount, "'", "''") & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumDoc.Text, NoInv, 0, False)

        ' LNumDoc now holds the saved number, so the next save detects a renumbering against this
        ' value.
        LNumDoc = NumDoc.Text

        Cursor = Cursors.Default
        Me.Text = Doc_Rec.Shortcut1 & " / " & Users_UserName & " - " & DocumentStatus1(tNumCode3)
        Exit Sub
SaveFailed:
        ' A failing step is reported and leaves Ok False, so S_Save does not mark the document saved.
        Ok = False : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' The entry point for saving. The first check that fails shows its message, focuses the field
    ''' concerned and leaves Ok False. Open_Net and Close_Net bracket the whole attempt.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync returns True the save stops before Open_Net, so no Close_Net is needed
        ' on this path.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        Open_Net()

        If NumDoc.Text = "" Then
            MsgBox(LMessage(139), vbExclamation, STitle)
            NumDoc.Focus()
            Ok = False
        ElseIf NumCode1 = "" Then
            MsgBox(LMessage(140), vbExclamation, STitle)
            Ok = False
            Code1.Focus()
        ElseIf NumCode2 = "" Then
            MsgBox(LMessage(141), vbExclamation, STitle)
            Ok = False
            Code2.Focus()
        ElseIf NCustomer = "" And Doc_Rec.Check(9) Then
            MsgBox(LMessage(134), vbExclamation, STitle)
            Ok = False
            CCode.Focus()
        ElseIf Val(SPaid.Text) <> 0 And Val(SPaid.Text) > Val(Amount.Text) Then
            MsgBox(LMessage(142), vbExclamation, STitle)
            Ok = False
            Amount.Focus()
        Else
            ' Ok is set by Is_Older, and SS_Save sets it False only on failure, so Ok stays True
            ' when the save completes.
            Is_Older()
            If Ok Then
                SS_Save()
                ' Close_Net is called here because Exit Sub skips the Close_Net at the end of the
                ' method.
                If Not Ok Then Close_Net() : Exit Sub
                Ref()
                Is_Save(14) = True
                NumDoc.Focus()
                IsChanged = False
                Majed()
            Else
                ' The number is taken, so the user is told and NumB is refreshed with the value
                ' Read_NumB_ACCK leaves in i for the current NumDoc.
                MsgBox(LMessage(143), vbExclamation, STitle)
                Read_NumB_ACCK(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, i, NumDoc.Text)
                NumB.Text = i
                NumDoc.Focus()
                Ok = False
            End If
        End If

        Close_Net()
    End Sub

End Class
