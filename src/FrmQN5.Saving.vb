' Saves the document shown in the form to an ACC_K row (the document) and an ACC_D row (its
' journal header), using SQL Server or OleDb as DatabaseType selects. S_Save checks the accounts
' and the document number, asks whether to post, then calls SS_Save. SS_Save negates the posted
' entries of an already saved document and creates any missing rows. It then writes two journal
' lines through Add_Rec, spells the amount in words, works out the payment status and updates both
' rows. The shared flag Ok carries success between the two, and NumQ and NumRec hold the ACC_D and
' ACC_K row numbers, replaced in place when new rows are created. Majed refreshes the enabled
' buttons afterwards.
Partial Public Class FrmQN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil; numbers concatenated elsewhere go through Val instead.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    Private Sub SS_Save()
        ' A failing statement stops the save at SaveFailed: it is reported and Ok is False, so
        ' S_Save does not mark the document saved.
        On Error GoTo SaveFailed

        ' SL first works as a flag, where "OK" means a new ACC_D header must be created, and is
        ' later reused for the posting-status text written to SSend.
        Dim SM, SL, SPer As String
        Dim X As Integer

        SL = ""
        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        ' Runs only for a document whose ACC_D and ACC_K rows were already saved, so their stored
        ' state can be read before it is overwritten.
        If NumQ > 0 And NumRec > 0 Then
            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, AccessConnection)
                AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            End If

            ' Rows.Item(0) needs an ACC_K row for NumRec; with none, the error jumps to
            ' SaveFailed. The entries are replayed only when the stored document was posted.
            If CBool(DS.Tables("ACC_K").Rows.Item(0)("Send").ToString) Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                ' Each ACC_E line is replayed with its amount negated: Maden when nonzero, else
                ' Daen. A line with Maden 500 gives Make_HR(-500, SolM, Money, True, Code), while
                ' Ins_To_Pay gets the opposite flag (False for Maden, True for Daen).
                For X = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows.Item(X)("Maden").ToString) <> 0 Then
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows.Item(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), DS.Tables("ACC_E").Rows.Item(X)("Money").ToString, True, DS.Tables("ACC_E").Rows.Item(X)("Code").ToString)
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows.Item(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), DS.Tables("ACC_E").Rows.Item(X)("Money").ToString, True, DS.Tables("ACC_E").Rows.Item(X)("CCode").ToString)
                        Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows.Item(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("Type").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("Number").ToString), DS.Tables("ACC_E").Rows.Item(X)("Date").ToString, DS.Tables("ACC_E").Rows.Item(X)("Code").ToString, DS.Tables("ACC_E").Rows.Item(X)("Name").ToString, Val(DS.Tables("ACC_E").Rows.Item(X)("NumCode").ToString))
                    Else
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows.Item(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), DS.Tables("ACC_E").Rows.Item(X)("Money").ToString, False, DS.Tables("ACC_E").Rows.Item(X)("Code").ToString)
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows.Item(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), DS.Tables("ACC_E").Rows.Item(X)("Money").ToString, False, DS.Tables("ACC_E").Rows.Item(X)("CCode").ToString)
                        Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows.Item(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("Type").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows.Item(X)("SolM").ToString), Val(DS.Tables("ACC_E").Rows.Item(X)("Number").ToString), DS.Tables("ACC_E").Rows.Item(X)("Date").ToString, DS.Tables("ACC_E").Rows.Item(X)("Code").ToString, DS.Tables("ACC_E").Rows.Item(X)("Name").ToString, Val(DS.Tables("ACC_E").Rows.Item(X)("NumCode").ToString))
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If

            ' A missing ACC_D row resets NumQ and sets SL to "OK", so the block below creates a
            ' fresh header instead of updating a row that does not exist.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
                ACC_D_NumB = 0
                SL = "OK"
            Else
                ACC_D_NumB = CInt(DS.Tables("ACC_D").Rows.Item(0)("NumB").ToString)
            End If
            ' DS.Clear empties every loaded table, so the later ACC_Y fill starts from an empty
            ' DataSet; the old ACC_E lines are then deleted so Add_Rec writes a complete
            ' replacement set.
            DS.Clear()
            Call Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If

        ' A new document gets its next NumB from Read_NumB_ACC_K through i and an empty ACC_K row
        ' whose number becomes NumRec; SL "OK" makes the next block create its header too.
        If NumRec = 0 Then
            Call Read_NumB_ACC_K(NoInv.Text, i)
            SL = "OK"
            NumB.Text = i
            NumRec = Add_Rec_Empty(3, "ACC_K")
        End If

        ' A header is created only when SL is "OK", that is, after a new ACC_K row or a missing
        ' ACC_D row; NumQ of 0 with an existing NumRec creates none.
        If NumQ = 0 And SL = "OK" Then
            Call Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SL)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        ' Two journal lines are written, with NumP, Inv and gStr assigned just before each Add_Rec
        ' call. For this kind the Code1 line comes first with True and the short description, and
        ' the Code2 line second with False and the long one.
        If NumQ > 0 And NoInv.Text = "أوراق دفع" Then
            NumP = 1 : Inv = True
            If SType.Text = "" Then
                gStr = NoInv.Text & " رقم " & NumDoc.Text
            Else
                gStr = SType.Text & " رقم " & NumDoc.Text
            End If
            Add_Rec(Code1.Text, Name1.Text, NumCode1, True)

            ' The prefix is SType when filled, else NoInv; the suffix names the customer when
            ' NCustomer is nonzero, else the Code1 account. E.g. SType empty, NumDoc "15",
            ' NCustomer 0, Code1 "101", Name1 "X" gives NoInv & " رقم 15 / 101 X".
            If SType.Text = "" Then
                If NCustomer = 0 Then
                    gStr = NoInv.Text & " رقم " & NumDoc.Text & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = NoInv.Text & " رقم " & NumDoc.Text & " / " & CCode.Text & " " & Customer.Text
                End If
            Else
                If NCustomer = 0 Then
                    gStr = SType.Text & " رقم " & NumDoc.Text & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = SType.Text & " رقم " & NumDoc.Text & " / " & CCode.Text & " " & Customer.Text
                End If
            End If

            NumP = 2 : Inv = False
            Add_Rec(Code2.Text, Name2.Text, NumCode2, False)

        ElseIf NumQ > 0 And NoInv.Text = "أوراق قبض" Then
            If SType.Text = "" Then
                If NCustomer = 0 Then
                    gStr = NoInv.Text & " رقم " & NumDoc.Text & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = NoInv.Text & " رقم " & NumDoc.Text & " / " & CCode.Text & " " & Customer.Text
                End If
            Else
                If NCustomer = 0 Then
                    gStr = SType.Text & " رقم " & NumDoc.Text & " / " & Code1.Text & " " & Name1.Text
                Else
                    gStr = SType.Text & " رقم " & NumDoc.Text & " / " & CCode.Text & " " & Customer.Text
                End If
            End If

            NumP = 1 : Inv = False
            Add_Rec(Code2.Text, Name2.Text, NumCode2, True)

            NumP = 2 : Inv = True
            If SType.Text = "" Then
                gStr = NoInv.Text & " رقم " & NumDoc.Text
            Else
                gStr = SType.Text & " رقم " & NumDoc.Text
            End If
            Add_Rec(Code1.Text, Name1.Text, NumCode1, False)
        End If

        SM = "" : SPer = ""
        ' The ACC_Y row for the SMoney currency supplies the unit name (Money), the fraction name
        ' (PMoney) and SolO; without such a row the Rows.Item(0) reads below raise an error that
        ' goes to SaveFailed.
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney.Text) & "'", GSQLConnection)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney.Text) & "'", AccessConnection)
            AAdapt.Fill(DS, "ACC_Y")
        End If

        ' The whole and fractional parts are spelled separately. For "125.5" with SolO 100: SM is
        ' "125", Val(".5") * 100 gives SPer 50, and the result is words(125) Money & ", " &
        ' words(50) PMoney.
        If Amount.Text.Contains(".") Then
            SM = Amount.Text.Substring(0, Amount.Text.IndexOf("."))
            SPer = Val(Amount.Text.Substring(Amount.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows.Item(0)("SolO").ToString)
            SM = NumberToArWord(Val(SM), True) & " " & DS.Tables("ACC_Y").Rows.Item(0)("Money").ToString
            SPer = NumberToArWord(Val(SPer), True) & " " & DS.Tables("ACC_Y").Rows.Item(0)("PMoney").ToString
            SM = SM & ", " & SPer
        Else
            ' With no decimal point only the whole amount is spelled, followed by the unit name.
            SM = Val(Amount.Text)
            SM = NumberToArWord(Val(SM), True) & " " & DS.Tables("ACC_Y").Rows.Item(0)("Money").ToString
        End If

        If Send Then
            SL = "مرحل"
        Else
            SL = "غير مرحل"
        End If

        ' The tests run in order, so a zero-payment note with EnDate set and EmDate empty reports
        ' "مظهر" before the return test on Code3. A paid amount above Amount matches no branch and
        ' leaves SPay unchanged.
        If Val(SolPay.Text) = 0 And EnDate.Text <> "" And EmDate.Text = "" Then
            SPay = "مظهر"
        ElseIf Val(SolPay.Text) = 0 Then
            SPay = "غير مسدد" : PDate.Text = ""
            NumRec2 = 0
        ElseIf Code1.Text = Code3.Text Then
            SPay = "مرتجع"
        ElseIf Val(SolPay.Text) = Val(Amount.Text) Then
            SPay = "مسدد"
        ElseIf Val(SolPay.Text) < Val(Amount.Text) Then
            SPay = "جزئي"
        End If

        ' The header stores Amount as both Maden and Daen with Code 3. Text fields go through
        ' SqlText, numbers through Val, and dates through S_Date.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(FDate.Value, S_Date) & "', [NumRec] = '" & SqlText(NumDoc.Text) & "', [NumInv] = " & NumRec & ", [NoInv] = '" & SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', [Maden] = " & Val(Amount.Text) & ", [Daen] = " & Val(Amount.Text) & ", [Betwen] = 0, [Code] = 3, [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SL & "', [SSendE] = '" & To_English(SL) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' NumRec1 = NumQ links the document to its header, and SAmount keeps the amount in words
        ' built above.
        Data_UpDate("ACC_K", "[NumB] = " & Val(NumB.Text) & ", [NumDoc] = '" & SqlText(NumDoc.Text) & "', [Type] = '" & SqlText(SType.Text) & "', [NoInv] = '" & SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', [FDate] = '" & Format(FDate.Value, S_Date) & "', [TDate] = '" & Format(TDate.Value, S_Date) & "', [PDate] = '" & SqlText(PDate.Text) & "', [RDate] = '" & SqlText(RDate.Text) & "', [EnDate] = '" & SqlText(EnDate.Text) & "', [EmDate] = '" & SqlText(EmDate.Text) & "', [NumRec1] = " & NumQ & ", [NumRec2] = " & NumRec2 & ", [NumRec3] = " & NumRec3 & ", [NumRec4] = " & NumRec4 & ", [NumRec5] = " & NumRec5 & ", [Amount] = " & Val(Amount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode1] = " & NumCode1 & ", [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Name1.Text) & "', [NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [NumCode3] = " & NumCode3 & ", [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', [NCustomer] = " & NCustomer & ", [CCode] = '" & SqlText(CCode.Text) & "', [Customer] = '" & SqlText(Customer.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [NumInv] = " & NumInv & ", [SNumInv] = '" & SqlText(SNumInv.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SL & "', [SSendE] = '" & To_English(SL) & "', [SPay] = '" & SPay & "', [SPayE] = '" & To_English(SPay) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & SqlText(SM) & "'", " Where [Number] = " & NumRec)

        Me.Text = "مستند مالي / " & Users_UserName & " - " & SPay

        Close_Net()
        Call Majed()
        Me.Cursor = Cursors.Default
        Exit Sub
' Any failing statement lands here: Ok is cleared so S_Save skips marking the document saved, and
' the connection and cursor are restored before the error is shown.
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, vbExclamation, STitle)
    End Sub

    ''' <summary>
    ''' Both account numbers must be set before saving. Ok then carries the duplicate check and the
    ''' save result, and Send records whether the document is posted.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        If NumCode1 = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب العميل", vbExclamation, STitle)
            Ok = False : Code1.Focus() : Exit Sub
        End If

        If NumCode2 = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب الأوراق", vbExclamation, STitle)
            Ok = False : Code2.Focus() : Exit Sub
        End If

        ' A blank document number skips the duplicate check. Otherwise Ok is read after Is_Older,
        ' and False leads to the renumbering branch below.
        If Trim(NumDoc.Text) = "" Then
            Ok = True
        Else
            Call Is_Older()
        End If

        If Ok Then
            ' The user is asked only when Users_Check(12) is False and the document is not yet
            ' posted; in every other case it is posted.
            If Not Users_Check(12) And Not Send Then
                i = MsgBox("هل تريد ترحيل المستند ؟", vbQuestion + vbYesNoCancel, STitle)
                ' 2 is Cancel, which aborts; 6 is Yes, which posts; No saves without posting.
                If i = 2 Then Ok = False : Exit Sub
                If i = 6 Then Send = True Else Send = False
            Else
                Send = True
            End If

            If Ok Then
                ' In a single-line If both Majed and Is_Save(14) depend on Ok after SS_Save, while
                ' focus moves to NumDoc either way.
                Call SS_Save() : If Ok Then Call Majed() : Is_Save(14) = True
                NumDoc.Focus()
            End If

        Else
            MsgBox("رقم المستند المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", vbExclamation, STitle)
            ' NumB is refreshed from Read_NumB_ACC_K and Ok stays False, so nothing is written
            ' until the user saves again.
            Call Read_NumB_ACC_K(NoInv.Text, i)
            NumB.Text = i
            NumDoc.Focus()

            Ok = False
        End If
    End Sub

    ''' <summary>
    ''' Each button follows its permission check; with On Error Resume Next, a failing check leaves
    ''' that button as it was and the rest still run.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdNew.Enabled = Users_CheckL(43)
        CmdPrint.Enabled = Users_CheckL(45)
        CmdMaster.Enabled = Users_CheckL(0)
        CmdSave.Enabled = New_Edit(14)
        Cmd2.Enabled = Users_CheckL(0)
        Cmd3.Enabled = Users_CheckL(0)
        Cmd4.Enabled = Users_CheckL(0)
        Cmd5.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        MoveCustomer.Enabled = Users_CheckL(153)

        ' Overrides the permission result, because with no saved ACC_K row there is nothing for
        ' CmdMaster to act on.
        If NumRec = 0 Then CmdMaster.Enabled = False
    End Sub

End Class
