' Saves the voucher on this form as two linked records: a header in ACC_S with document lines in
' ACC_T taken from DG1, and a journal header in ACC_D with entry lines in ACC_E taken from DG2.
' S_Save checks the accounts and totals, resolves the voucher number and whether to post (Send),
' then calls SS_Save. When an existing posted voucher is saved again, SS_Save first reverses the
' balances its stored lines produced and deletes those lines, then writes and posts the new ones.
' Form state such as NumRec, NumQ, NumB, ACC_D_NumB, Send and Ok is shared between both methods.
' DS is cleared after each lookup because Fill appends rows to a table of the same name.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both header records are written only after every line is inserted, and each update repeats
    ''' the other header's number, so ACC_S.NumRec holds NumQ and ACC_D.NumInv holds NumRec.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement, for example Rows(0) on an empty lookup table, stops the save at
        ' SaveFailed, where it is reported and Ok is set False.
        On Error GoTo SaveFailed

        ' Money1, RMoney1 and SSolM1 hold the currency and rate of the DG2 line being saved;
        ' RMoney1 is reused near the end for the posting-status text.
        Dim Money1, RMoney1, Code As String

        Dim SSolM1 As Double

        RMoney1 = "" : Money1 = ""
        Code = ""

        SSolM1 = 0

        ' NumP numbers the ACC_T lines and j numbers the ACC_E lines, both starting at 1 on each
        ' save.
        NumP = 1 : j = 1

        Cursor = Cursors.WaitCursor
        Open_Net()

        ' A nonzero NumRec means the voucher was saved before, so its earlier effects must be
        ' undone before the lines are rewritten.
        If NumRec > 0 Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")

                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "ACC_S")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, AccessConnection)
                AAdapt.Fill(DS, "ACC_D")

                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "ACC_S")
            End If

            ' The stored Send text converts to Boolean, so balances are reversed only for a
            ' voucher that was posted when it was last saved.
            If DS.Tables("ACC_S").Rows(0).Item("Send").ToString Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_T] Where [Number] = " & NumRec, GSQLConnection)
                    Adapt.Fill(DS, "ACC_T")

                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = " & NumRec, AccessConnection)
                    AAdapt.Fill(DS, "ACC_T")

                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If

                ' Each stored document line's amount is removed from its document balance under
                ' the old header's NoInv and rate, undoing Add_Doc_Balance from the earlier save.
                For k As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Remove_Doc_Balance(DS.Tables("ACC_S").Rows(0).Item("NoInv").ToString, Val(DS.Tables("ACC_S").Rows(0).Item("SolM").ToString), Val(DS.Tables("ACC_T").Rows(k).Item("NumK").ToString), Val(DS.Tables("ACC_T").Rows(k).Item("Amount").ToString))
                Next

                ' Each stored entry line is posted again with its amount negated and the same
                ' debit/credit flag, which cancels it. For example, a line saved with Maden 500 is
                ' now posted as -500 on the debit side, to both its account (Code) and CCode.
                For m As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(m).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(m).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(m).Item("SolM").ToString), DS.Tables("ACC_E").Rows(m).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(m).Item("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(m).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(m).Item("SolM").ToString), DS.Tables("ACC_E").Rows(m).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(m).Item("CCode").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(m).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(m).Item("SolM").ToString), DS.Tables("ACC_E").Rows(m).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(m).Item("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(m).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(m).Item("SolM").ToString), DS.Tables("ACC_E").Rows(m).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(m).Item("CCode").ToString)
                    End If
                Next

                DS.Tables("ACC_T").Clear()
                DS.Tables("ACC_E").Clear()
            End If

            ' A missing journal header sets NumQ to 0, so a new ACC_D record is created below;
            ' otherwise its existing NumB is kept.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
            Else
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            End If

            DS.Tables("ACC_D").Clear()
            DS.Tables("ACC_S").Clear()

            ' Old lines are deleted so that the grids are the only source of the lines written
            ' below.
            Data_Delete("ACC_E", " Where [Number] = " & NumQ)
            Data_Delete("ACC_T", " Where [Number] = " & NumRec)
        End If

        ' A new voucher gets its next NumB and an empty ACC_S record, whose number becomes NumRec.
        If NumRec = 0 Then
            Read_NumB_ACC_S(NoInv.Text, NumB)
            NumRec = Add_Rec_Empty(5, "ACC_S")
        End If

        ' The journal header is created the same way whenever none exists, including after its row
        ' was found missing above.
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, Code)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        With DG1
            For r As Integer = 0 To .RowCount - 1
                ' Rows whose column 10 (the ACC_K number) is zero or non-numeric are skipped,
                ' since Val gives 0 for them.
                If Val(.Item(10, r).Value) <> 0 Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & Val(.Item(10, r).Value), GSQLConnection)
                        Adapt.Fill(DS, "ACC_K")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & Val(.Item(10, r).Value), AccessConnection)
                        AAdapt.Fill(DS, "ACC_K")
                    End If

                    ' Document balances are added only when posting, and only when the ACC_K
                    ' record's NoInv matches one of the two fixed labels; the first label uses the
                    ' debit account (Code1/NumCode1), the second the credit account
                    ' (Code2/NumCode2).
                    If Send AndAlso DS.Tables("ACC_K").Rows.Count > 0 AndAlso DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString = "أوراق قبض" Then
                        Add_Doc_Balance(NoInv.Text, SDate.Value, Val(SolM.Text), Val(.Item(10, r).Value), Val(.Item(7, r).Value), NumQ, Code1.Text, Name1.Text, NumCode1)
                    ElseIf Send AndAlso DS.Tables("ACC_K").Rows.Count > 0 AndAlso DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString = "أوراق دفع" Then
                        Add_Doc_Balance(NoInv.Text, SDate.Value, Val(SolM.Text), Val(.Item(10, r).Value), Val(.Item(7, r).Value), NumQ, Code2.Text, Name2.Text, NumCode2)
                    End If

                    ' SqlText doubles single quotes so grid text fits inside the quoted literals.
                    Data_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", NumRec & ", " & NumP & ", " & Val(.Item(10, r).Value) & ", '" & SqlText(.Item(0, r).Value) & "', " & Val(.Item(7, r).Value) & ", '" & SqlText(.Item(9, r).Value) & "'")
                    DS.Tables("ACC_K").Clear()

                    ' NumP advances only for saved rows, so ACC_T numbers run 1..n without gaps.
                    NumP += 1
                End If
            Next
        End With

        With DG2
            For r As Integer = 0 To .RowCount - 1
                ' Only rows with an account code in column 2 are looked up.
                If .Item(2, r).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", .Item(2, r).Value.ToString)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", .Item(2, r).Value.ToString)
                        AAdapt.Fill(DS, "ACC_A")
                    End If

                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' An empty row currency, or one equal to the header's SMoney, takes the
                        ' header's rate, currency and RMoney, and that RMoney is also written back
                        ' into column 8; any other currency uses the row's own rate (column 7) and
                        ' RMoney (column 8).
                        If .Item(6, r).Value = "" Or .Item(6, r).Value = SMoney.Text Then
                            SSolM1 = CDbl(SolM.Text) : Money1 = SMoney.Text : RMoney1 = RMoney.Text : .Item(8, r).Value = RMoney1
                        Else
                            SSolM1 = .Item(7, r).Value : Money1 = .Item(6, r).Value : RMoney1 = .Item(8, r).Value
                        End If

                        ' When no RMoney is known yet, the first ACC_Y row for that currency
                        ' supplies it.
                        If RMoney1 = "" Then
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", Money1)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", Money1)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            RMoney1 = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If

                        ' The account's number, code and name come from the ACC_A row, not from
                        ' the grid. Debit and credit are read from columns 0 and 1, and the date
                        ' is formatted with S_Date.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & j & ", '" & SqlText(Money1) & "', '" & SqlText(RMoney1) & "', " & SSolM1 & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, r).Value) & ", " & Val(.Item(1, r).Value) & ", '" & SqlText(.Item(4, r).Value) & "', " & Change_To_String(False) & ", '', 0, '" & SqlText(.Item(5, r).Value) & "', " & Val(.Item(9, r).Value) & ", 2, " & Val(.Item(12, r).Value) & ", '" & SqlText(.Item(10, r).Value) & "', '" & SqlText(.Item(11, r).Value) & "', '" & Format(SDate.Value, S_Date) & "'")

                        Dim Des1, Des2 As Double

                        If Send Then
                            ' A nonzero column 12 posts the line to the account in column 10 as
                            ' well.
                            If Val(.Item(12, r).Value) <> 0 Then
                                If Val(.Item(0, r).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, r).Value), SSolM1, Money1, True, .Item(10, r).Value)
                                Else
                                    Make_HR_A(Val(.Item(1, r).Value), SSolM1, Money1, False, .Item(10, r).Value)
                                End If
                            End If

                            ' A line posts only one side: debit when column 0 is nonzero,
                            ' otherwise credit with column 1. A negative result from Make_HR only
                            ' triggers a warning, and the save continues.
                            If Val(.Item(0, r).Value) <> 0 Then
                                Des1 = Make_HR(Val(.Item(0, r).Value), SSolM1, Money1, True, .Item(2, r).Value)

                                If Des1 < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, r).Value & " - " & .Item(3, r).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                Des2 = Make_HR(Val(.Item(1, r).Value), SSolM1, Money1, False, .Item(2, r).Value)

                                If Des2 < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, r).Value & " - " & .Item(3, r).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If

                    ' j advances for every row that has a code, even when the account was not
                    ' found, so ACC_E numbers can skip values.
                    j += 1
                    ' Clearing every table in DS, ACC_A and ACC_Y included, keeps Rows(0) of the
                    ' next row's lookups from pointing at this row's data.
                    DS.Clear()
                End If
            Next
        End With

        ' RMoney1 now holds the posting-status text stored in SSend, with its converted form in
        ' SSendE.
        If Send Then
            RMoney1 = "مرحل"
        Else
            RMoney1 = "غير مرحل"
        End If

        ' The journal header stores NumRec in NumInv, a fixed Code of 4, the totals from Maden,
        ' Daen and Betwen, and the header currency.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Code] = 4" & ", [NoInv] = '" & SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(RMoney1) & "', [SSendE] = '" & SqlText(To_English(RMoney1)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' The ACC_S header stores NumQ in NumRec, the document count from SumNum, and both account
        ' sides.
        Data_UpDate("ACC_S", "[NumB] = " & NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & SqlText(NumInv.Text) & "', [NumRec] = " & NumQ & ", [CodeInv] = " & CodeInv & ", [NoInv] = '" & SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', [Total] = " & Val(Total.Text) & ", [NDoc] = " & Val(SumNum.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode1] = " & NumCode1 & ", [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Name1.Text) & "', [NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(RMoney1) & "', [SSendE] = '" & SqlText(To_English(RMoney1)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        Me.Text = "كشف حركة الأوراق المالية / " & Users_UserName & " - " & NumB
        ' Close_Net pairs with Open_Net above; the failure path also calls it.
        Close_Net() : Garsarex()

        Cursor = Cursors.Default
        Exit Sub
SaveFailed:
        ' A failing step is reported and leaves Ok False, so S_Save does not mark the voucher saved.
        Ok = False : Close_Net() : Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    Private Sub S_Save(ByVal IsRef As Boolean)
        ' With Resume Next, a failing statement is skipped and the method carries on with the next
        ' one.
        On Error Resume Next

        ' Both grids' sums are refreshed before the checks below, which read Betwen.
        SumNumbers(1, True) : SumNumbers(2, True)

        ' A debit account, a credit account and a zero difference (Betwen) are all required; the
        ' first check that fails sets Ok False and moves the focus to the field to correct.
        If NumCode1 = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب المدين", 48, STitle)
            Ok = False : Code1.Focus()
        ElseIf NumCode2 = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب الدائن", 48, STitle)
            Ok = False : Code2.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", 48, STitle)
            Ok = False : DG2.Focus()
        Else
            ' A blank voucher number is accepted directly; otherwise Is_Older decides Ok, and a
            ' False result leads to the duplicate-number branch below.
            If Trim(NumInv.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If

            If Ok Then
                ' With right 12, or when the voucher is already posted, it is posted without
                ' asking, so a posted voucher stays posted on later saves.
                If Not Users_Check(12) And Not Send Then
                    ' Style 35 is Yes/No/Cancel with a question icon: Cancel (2) aborts, Yes (6)
                    ' posts and No (7) saves unposted.
                    i = MsgBox("هل تريد ترحيل الكشف ؟", 35, STitle)

                    If i = 2 Then
                        Ok = False
                        Exit Sub
                    ElseIf i = 6 Then
                        Send = True
                    Else
                        Send = False
                    End If
                Else
                    Send = True
                End If

                If Ok Then
                    SS_Save() : Garsarex()
                    ' SS_Save sets Ok False only when it fails; otherwise Ok stays True from the
                    ' checks above.
                    If Not Ok Then Exit Sub

                    ' Is_Save(21) is set only after a successful save.
                    Is_Save(21) = True
                    NumInv.Focus()

                    If IsRef Then
                        Ref(1) : Ref(2)
                    End If
                End If
            Else
                MsgBox("رقم الكشف المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)

                ' A fresh NumB is read, and it replaces the typed number only for users with right
                ' 4.
                Read_NumB_ACC_S(NoInv.Text, NumB)

                If Users_Check(4) Then
                    NumInv.Text = NumB
                End If

                NumInv.Focus() : Ok = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b. Nothing and DBNull convert to an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Class
